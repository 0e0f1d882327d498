// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: painting. The graphics is set up so that objects draw in document units.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		private readonly Dictionary<Font, Font> docFonts = new Dictionary<Font, Font>();

		/// <summary>A font sized in document units for drawing under the document transform (World fonts are already).</summary>
		internal Font DocFont(Font f)
		{
			if (f == null) f = font;
			if (f.Unit == GraphicsUnit.World) return f;
			Font d;
			if (!docFonts.TryGetValue(f, out d))
			{
				if (docFonts.Count > 200) docFonts.Clear();
				d = new Font(f.FontFamily, f.SizeInPoints * dpi / 72 / UnitPixels, f.Style, GraphicsUnit.World);
				docFonts[f] = d;
			}
			return d;
		}

		/// <summary>Sets the graphics to draw in document units at the current zoom and scroll position.</summary>
		internal void SetDocTransform(Graphics g)
		{
			g.PageUnit = GraphicsUnit.Pixel;
			g.ResetTransform();
			g.ScaleTransform(Scale, Scale);
			g.TranslateTransform(-scrollX, -scrollY);
			g.SmoothingMode = AntiAlias;
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
		}

		/// <summary>A length of the given number of pixels in document units.</summary>
		internal float PixDoc(float pixels) { return pixels / Scale; }

		protected override void OnPaintBackground(PaintEventArgs e) { }

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			Size v = ViewSize;
			if (hScroll.Visible && vScroll.Visible)
				using (var br = new System.Drawing.SolidBrush(SystemColors.Control)) g.FillRectangle(br, v.Width, v.Height, ClientSize.Width - v.Width, ClientSize.Height - v.Height);
			SetDocTransform(g);
			var view = new RectangleF(scrollX, scrollY, v.Width / Scale, v.Height / Scale);
			g.SetClip(view);
			if (ExteriorBrush != null)
				using (var br = ExteriorBrush.CreateGdiBrush(view)) g.FillRectangle(br, view);
			RectangleF back = ExteriorBrush != null ? RectangleF.Intersect(view, docExtents) : view;
			using (var br = BackBrush.CreateGdiBrush(docExtents)) g.FillRectangle(br, back);
			DrawGrid(g, back);
			DrawObjects(g, view);
			DrawAnchors(g);
			// Selection handles, expanders and the drag feedback.
			float hs = PixDoc(7);
			foreach (ChartObject o in selection.Objects)
			{
				if (!o.Shown) continue;
				Color c = o == active ? ActiveMnpColor : SelMnpColor;
				if (o is Node n) n.DrawHandles(g, hs, c);
				else if (o is Arrow a) a.DrawHandles(g, hs, c);
			}
			if (BoxesExpandable)
				foreach (ChartObject o in objects)
					if (o is Node n && n.Shown && n.outgoing.Count > 0) n.DrawExpander(g, PixDoc(9));
			DrawDragFeedback(g);
			base.OnPaint(e);
		}

		/// <summary>Draws the shown objects in z-order, shadows first.</summary>
		internal void DrawObjects(Graphics g, RectangleF view, bool shadows = true)
		{
			if (shadows && ShadowsStyle != ShadowsStyle.None)
				foreach (ChartObject o in objects)
					if (o.Shown && !(o is Arrow) && Visible(o, view)) Draw(o, g, true);
			foreach (ChartObject o in objects)
				if (o.Shown && Visible(o, view)) Draw(o, g, false);
		}

		private static bool Visible(ChartObject o, RectangleF view)
		{
			RectangleF b = o.Bounds;
			b.Inflate(5, 5);
			return view.IsEmpty || b.IntersectsWith(view);
		}

		private void Draw(ChartObject o, Graphics g, bool shadow)
		{
			try { o.Draw(g, shadow); }
			catch (Exception ex) { System.Diagnostics.Debug.WriteLine("draw: " + ex.Message); }
		}
	}
}
