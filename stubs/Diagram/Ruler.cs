// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Ruler: a container control that shows scales along a chart placed inside it.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	/// <summary>
	/// Holds a chart (added to Controls) and draws a horizontal scale above it and a vertical one at its
	/// left, in Unit, following the chart's scroll position and zoom.
	/// </summary>
	public class Ruler : Control
	{
		private bool hVisible = true, vVisible = true;
		private RulerUnit unit = RulerUnit.Millimeter;
		private FlowChart chart;
		private (PointF, float, RectangleF) shown; // the chart's scroll position, scale and extents when last drawn

		public Ruler()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint |
				ControlStyles.ResizeRedraw, true);
		}

		public bool HorizontalScaleVisible
		{
			get { return hVisible; }
			set { hVisible = value; PerformLayout(); Invalidate(); }
		}

		public bool VerticalScaleVisible
		{
			get { return vVisible; }
			set { vVisible = value; PerformLayout(); Invalidate(); }
		}

		public RulerUnit Unit
		{
			get { return unit; }
			set { unit = value; Invalidate(); }
		}

		/// <summary>The width of a scale in pixels.</summary>
		private int Thickness { get { return Font.Height + 8; } }

		/// <summary>Docked children (the chart) fill the area that the scales leave.</summary>
		public override Rectangle DisplayRectangle
		{
			get
			{
				Rectangle r = ClientRectangle;
				int l = vVisible ? Thickness : 0, t = hVisible ? Thickness : 0;
				return new Rectangle(l, t, Math.Max(0, r.Width - l), Math.Max(0, r.Height - t));
			}
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			if (chart == null && e.Control is FlowChart fc)
			{
				chart = fc;
				chart.Paint += OnChartPaint;
				chart.Move += OnChartMoved;
			}
		}

		protected override void OnControlRemoved(ControlEventArgs e)
		{
			base.OnControlRemoved(e);
			if (e.Control != chart) return;
			chart.Paint -= OnChartPaint;
			chart.Move -= OnChartMoved;
			chart = null;
			Invalidate();
		}

		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			PerformLayout();
			Invalidate();
		}

		private void OnChartMoved(object sender, EventArgs e) { Invalidate(); }

		/// <summary>The chart repaints after every scroll and zoom: redraw the scales when its view moved.</summary>
		private void OnChartPaint(object sender, PaintEventArgs e)
		{
			if (View() != shown) Invalidate();
		}

		private (PointF, float, RectangleF) View() { return (chart.ClientToDoc(Point.Empty), chart.Scale, chart.DocExtents); }

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (chart == null) return;
			shown = View();
			Graphics g = e.Graphics;
			int t = Thickness;
			using (var pen = new System.Drawing.Pen(ForeColor))
			using (var brush = new System.Drawing.SolidBrush(ForeColor))
			{
				if (hVisible) DrawScale(g, pen, brush, true, new Rectangle(vVisible ? t : 0, 0, Width, t));
				if (vVisible) DrawScale(g, pen, brush, false, new Rectangle(0, hVisible ? t : 0, t, Height));
			}
		}

		/// <summary>Pixels per ruler unit and the pixel (in this control) where the scale reads 0.</summary>
		private void Measure(bool horizontal, float dpi, out float perUnit, out float zero)
		{
			float scale = chart.Scale, zoom = chart.ZoomFactor / 100;
			RectangleF ext = chart.DocExtents;
			float docZero = 0;
			switch (unit)
			{
				case RulerUnit.Inch: perUnit = dpi * zoom; break;
				case RulerUnit.Point: perUnit = dpi / 72 * zoom; break;
				case RulerUnit.Pixel: perUnit = zoom; break;
				case RulerUnit.Percent:
					perUnit = (horizontal ? ext.Width : ext.Height) * scale / 100;
					docZero = horizontal ? ext.Left : ext.Top;
					break;
				default: perUnit = dpi / 25.4f * zoom; break;
			}
			PointF scroll = chart.ClientToDoc(Point.Empty);
			zero = horizontal ? chart.Left + (docZero - scroll.X) * scale : chart.Top + (docZero - scroll.Y) * scale;
		}

		/// <summary>Draws one scale: long ticks with numbers at round steps at least a label apart, short ticks between.</summary>
		private void DrawScale(Graphics g, System.Drawing.Pen pen, System.Drawing.Brush brush, bool horizontal, Rectangle band)
		{
			float perUnit, zero;
			Measure(horizontal, g.DpiX, out perUnit, out zero);
			if (perUnit <= 0) return;
			float minGap = g.MeasureString("0000", Font).Width + 4;
			// The smallest of 0.001, 0.002, 0.005, 0.01 ... whose labels don't overlap.
			float step = 0.001f;
			for (int j = 0; step * perUnit < minGap && step < 1e9f; j++) step *= j % 3 == 1 ? 2.5f : 2;
			int parts = step * perUnit / 10 >= 4 ? 10 : step * perUnit / 5 >= 4 ? 5 : 2;

			var state = g.Save();
			g.SetClip(band);
			int t = horizontal ? band.Height : band.Width;
			int from = horizontal ? band.Left : band.Top, to = horizontal ? band.Right : band.Bottom;
			long first = (long)Math.Floor((from - zero) / (perUnit * step / parts));
			for (long i = first; ; i++)
			{
				float v = i * step / parts;
				float p = zero + v * perUnit;
				if (p > to) break;
				int len = i % parts == 0 ? t : parts == 10 && i % 5 == 0 ? t / 2 : t / 4;
				if (horizontal) g.DrawLine(pen, p, t - len, p, t);
				else g.DrawLine(pen, t - len, p, t, p);
				if (i % parts != 0) continue;
				string label = Math.Round(v, 3).ToString(CultureInfo.InvariantCulture);
				if (horizontal) g.DrawString(label, Font, brush, p + 2, 1);
				else
				{
					var s = g.Save();
					g.TranslateTransform(1, p - 2);
					g.RotateTransform(-90);
					g.DrawString(label, Font, brush, 0, 0);
					g.Restore(s);
				}
			}
			if (horizontal) g.DrawLine(pen, band.Left, t - 1, band.Right, t - 1);
			else g.DrawLine(pen, t - 1, band.Top, t - 1, band.Bottom);
			g.Restore(state);
		}
	}
}
