// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: the grid behind the diagram, the anchor marks where arrows meet their nodes, the fill colour of new boxes.
using System;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	/// <summary>The shape of anchor marks.</summary>
	public enum MarkStyle { Circle, Rectangle, Cross }

	public partial class FlowChart
	{
		private bool showGrid, showAnchors;
		private Color anchorColor = Color.Black;
		private MarkStyle anchorStyle = MarkStyle.Circle;

		public bool ShowGrid { get { return showGrid; } set { showGrid = value; Invalidate(); } }
		public bool ShowAnchors { get { return showAnchors; } set { showAnchors = value; Invalidate(); } }
		public Color AnchorColor { get { return anchorColor; } set { anchorColor = value; Invalidate(); } }
		public MarkStyle AnchorStyle { get { return anchorStyle; } set { anchorStyle = value; Invalidate(); } }
		/// <summary>The fill colour of new boxes (BoxBrush as a solid colour).</summary>
		public Color BoxFillColor { get { return BoxBrush.MainColor; } set { BoxBrush = new SolidBrush(value); } }

		/// <summary>Grid lines about every 5 mm over the background, a little darker (or lighter) than it.</summary>
		internal void DrawGrid(Graphics g, RectangleF back)
		{
			if (!showGrid) return;
			float step = dpi / 5 / UnitPixels;
			Color b = BackColor, to = b.R * 3 + b.G * 6 + b.B > 1280 ? Color.Black : Color.White;
			Color c = Color.FromArgb((b.R * 4 + to.R) / 5, (b.G * 4 + to.G) / 5, (b.B * 4 + to.B) / 5);
			using (var pen = new System.Drawing.Pen(c, 0))
			{
				for (float x = (float)Math.Ceiling(back.Left / step) * step; x <= back.Right; x += step)
					g.DrawLine(pen, x, back.Top, x, back.Bottom);
				for (float y = (float)Math.Ceiling(back.Top / step) * step; y <= back.Bottom; y += step)
					g.DrawLine(pen, back.Left, y, back.Right, y);
			}
		}

		/// <summary>A mark in AnchorColor and AnchorStyle at each end of each shown arrow, where it meets its node, and one at
		/// each anchor point of the shown nodes and their rows in the point's colour and MarkStyle (0 circle, 1 rectangle, else cross).</summary>
		internal void DrawAnchors(Graphics g)
		{
			if (!showAnchors) return;
			float s = PixDoc(4);
			using (var pen = new System.Drawing.Pen(anchorColor, PixDoc(2)))
				foreach (Arrow a in arrows)
				{
					if (!a.Shown || a.ControlPoints.Count < 2) continue;
					foreach (PointF p in new[] { a.ControlPoints[0], a.ControlPoints[a.ControlPoints.Count - 1] }) DrawMark(g, pen, p, s, anchorStyle);
				}
			foreach (ChartObject o in objects)
				if (o is Node n && n.Shown)
					foreach (var m in n.AnchorMarks())
						using (var pen = new System.Drawing.Pen(m.Value.Color, PixDoc(2))) DrawMark(g, pen, m.Key, s, (MarkStyle)m.Value.MarkStyle);
		}

		private static void DrawMark(Graphics g, System.Drawing.Pen pen, PointF p, float s, MarkStyle style)
		{
			if (style == MarkStyle.Circle) g.DrawEllipse(pen, p.X - s, p.Y - s, 2 * s, 2 * s);
			else if (style == MarkStyle.Rectangle) g.DrawRectangle(pen, p.X - s, p.Y - s, 2 * s, 2 * s);
			else { g.DrawLine(pen, p.X - s, p.Y - s, p.X + s, p.Y + s); g.DrawLine(pen, p.X - s, p.Y + s, p.X + s, p.Y - s); }
		}
	}
}
