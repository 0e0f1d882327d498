// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Overview: a control that shows a whole chart scaled down.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	/// <summary>
	/// Draws the Document's diagram scaled down with a frame around the part the chart shows, repaints
	/// whenever the chart does, and scrolls the chart to the place clicked or dragged over.
	/// </summary>
	public class Overview : Control
	{
		private FlowChart doc;
		private bool fitAll;

		public Overview()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint |
				ControlStyles.ResizeRedraw, true);
			BackColor = Color.Gray;
		}

		public FlowChart Document
		{
			get { return doc; }
			set
			{
				if (doc != null) doc.Paint -= OnDocPaint;
				doc = value;
				if (doc != null) doc.Paint += OnDocPaint;
				Invalidate();
			}
		}

		/// <summary>Scales the whole document extents into the control (otherwise it is shown at a quarter of its size).</summary>
		public bool FitAll
		{
			get { return fitAll; }
			set { fitAll = value; Invalidate(); }
		}

		private void OnDocPaint(object sender, PaintEventArgs e) { Invalidate(); }

		/// <summary>Maps document coordinates to this control's pixels.</summary>
		private Matrix Transform()
		{
			RectangleF ext = doc.DocExtents;
			float s = doc.UnitPixels / 4, dx = 0, dy = 0;
			if (fitAll && ext.Width > 0 && ext.Height > 0)
			{
				s = Math.Min(ClientSize.Width / ext.Width, ClientSize.Height / ext.Height);
				dx = (ClientSize.Width - ext.Width * s) / 2;
				dy = (ClientSize.Height - ext.Height * s) / 2;
			}
			var m = new Matrix();
			m.Translate(dx, dy);
			m.Scale(s, s);
			m.Translate(-ext.Left, -ext.Top);
			return m;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (doc == null || ClientSize.Width <= 0 || ClientSize.Height <= 0) return;
			Graphics g = e.Graphics;
			RectangleF ext = doc.DocExtents;
			using (Matrix m = Transform())
			{
				var state = g.Save();
				g.SmoothingMode = SmoothingMode.AntiAlias;
				g.MultiplyTransform(m);
				g.SetClip(ext, CombineMode.Intersect);
				using (var br = doc.BackBrush.CreateGdiBrush(ext)) g.FillRectangle(br, ext);
				doc.DrawObjects(g, RectangleF.Empty);
				g.Restore(state);

				// The part of the document the chart shows.
				Size v = doc.ViewSize;
				PointF[] pts = { doc.ClientToDoc(Point.Empty), doc.ClientToDoc(new Point(v.Width, v.Height)) };
				m.TransformPoints(pts);
				using (var pen = new System.Drawing.Pen(Color.Red, 2))
					g.DrawRectangle(pen, pts[0].X, pts[0].Y, pts[1].X - pts[0].X, pts[1].Y - pts[0].Y);
			}
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (e.Button == MouseButtons.Left) ScrollChart(e.Location);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (e.Button == MouseButtons.Left) ScrollChart(e.Location);
		}

		/// <summary>Scrolls the chart so that the document point under p is in the middle of its view.</summary>
		private void ScrollChart(Point p)
		{
			if (doc == null) return;
			PointF[] pt = { p };
			using (Matrix m = Transform()) { m.Invert(); m.TransformPoints(pt); }
			Size v = doc.ViewSize;
			doc.ScrollTo(pt[0].X - v.Width / doc.Scale / 2, pt[0].Y - v.Height / doc.Scale / 2);
		}
	}
}
