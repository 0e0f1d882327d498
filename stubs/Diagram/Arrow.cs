// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Arrow: a link from an origin node to a destination node, drawn as a polyline, perpendicular segments or a curve.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.FlowChartX
{
	public class PointCollection : Collection<PointF>
	{
		public PointF[] ToArray() { var a = new PointF[Count]; CopyTo(a, 0); return a; }
	}

	public class Arrow : ChartObject
	{
		private readonly PointCollection points = new PointCollection();
		private short segments = 1;
		private ArrowStyle style;

		internal Arrow(FlowChart chart, Node origin, Node destination)
		{
			fc = chart;
			Origin = origin; Destination = destination;
			Pen = (Pen)chart.ArrowPen.Clone(); HeadPen = (Pen)chart.ArrowPen.Clone();
			Brush = chart.ArrowBrush; ArrowHead = chart.ArrowHead; ArrowBase = chart.ArrowBase; HeadSize = chart.ArrowHeadSize;
			style = chart.ArrowStyle; segments = chart.ArrowSegments; CascadeOrientation = chart.PrpArrowStartOrnt;
			CustomDraw = chart.ArrowCustomDraw;
			if (chart.ArrowColor != Color.Empty) { Pen.Color = chart.ArrowColor; HeadPen.Color = chart.ArrowColor; }
			if (chart.ArrowFillColor != Color.Empty) Brush = new SolidBrush(chart.ArrowFillColor);
			fc = null;
		}

		/// <summary>A copy of another arrow between the given nodes, not yet on any chart.</summary>
		public Arrow(Arrow a, Node origin, Node destination)
		{
			Origin = origin; Destination = destination;
			Pen = (Pen)a.Pen.Clone(); HeadPen = (Pen)a.HeadPen.Clone(); Brush = a.Brush; ArrowHead = a.ArrowHead; ArrowBase = a.ArrowBase;
			HeadSize = a.HeadSize; style = a.style; segments = a.segments; CascadeOrientation = a.CascadeOrientation;
			CustomDraw = a.CustomDraw; Tag = a.Tag; Locked = a.Locked; ToolTip = a.ToolTip; Visible = a.Visible;
			OrgRow = a.OrgRow; DstRow = a.DstRow;
			foreach (PointF p in a.points) points.Add(p);
		}

		/// <summary>The table rows the ends were drawn from and to, or -1 for the whole node.</summary>
		internal int OrgRow = -1, DstRow = -1;
		public Node Origin { get; internal set; }
		public Node Destination { get; internal set; }
		/// <summary>The points of the arrow, from its start to its end.</summary>
		public PointCollection ControlPoints { get { return points; } }
		public ArrowHead ArrowHead { get; set; }
		public ArrowHead ArrowBase { get; set; }
		public float HeadSize { get; set; }
		public Pen Pen { get; set; }
		public Pen HeadPen { get; set; }
		public Brush Brush { get; set; }
		public CustomDraw CustomDraw { get; set; }
		/// <summary>Which way the first segment of a Cascading arrow goes.</summary>
		public Orientation CascadeOrientation { get; set; }

		public ArrowStyle Style { get { return style; } set { style = value; Route(); } }
		public short SegmentCount { get { return segments; } set { segments = Math.Max((short)1, value); Route(); } }

		public Color PenColor { get { return Pen.Color; } set { Pen = (Pen)Pen.Clone(); Pen.Color = value; Pen.Brush = null; Repaint(); } }
		public float PenWidth { get { return Pen.Width; } set { Pen = (Pen)Pen.Clone(); Pen.Width = value; Repaint(); } }
		public Color FrameColor
		{
			get { return Pen.Color; }
			set { PenColor = value; HeadPen = (Pen)HeadPen.Clone(); HeadPen.Color = value; HeadPen.Brush = null; }
		}
		public Color FillColor
		{
			get { return Brush == null ? Color.Empty : Brush.MainColor; }
			set { Brush = new SolidBrush(value); Repaint(); }
		}

		/// <summary>Takes the current control points as the arrow's shape (after they were edited directly).</summary>
		public void UpdateFromPoints()
		{
			if (points.Count >= 2)
			{
				int n = style == ArrowStyle.Bezier ? (points.Count - 1) / 3 : points.Count - 1;
				segments = (short)Math.Max(1, n);
			}
			if (SubordinateGroup != null) SubordinateGroup.Update();
			Repaint();
		}

		internal override bool Shown { get { return Visible && Origin != null && Destination != null && Origin.Shown && Destination.Shown; } }

		/// <summary>Recomputes the points from the two nodes' positions (or their anchor points), the style and the segment count (around the other nodes while the chart's RouteArrows is on).</summary>
		internal void Route()
		{
			if (Origin == null || Destination == null || (fc != null && fc.RouteArrows && Router.Route(this))) return;
			RectangleF ro = Origin.rect, rd = Destination.rect;
			PointF co = Helper.Center(ro), cd = Helper.Center(rd);
			// Ends on anchor points (or rows) are worked out as ends on nodes of no size there.
			PointF? sa = null, sb = null;
			if (Origin != Destination) { sa = Origin.AnchorEnd(OrgRow, true, cd); sb = Destination.AnchorEnd(DstRow, false, sa ?? co); }
			if (sa != null) { co = sa.Value; ro = new RectangleF(co, SizeF.Empty); }
			if (sb != null) { cd = sb.Value; rd = new RectangleF(cd, SizeF.Empty); }
			points.Clear();
			if (Origin == Destination)
			{
				float s = Math.Max(ro.Height / 2, 4);
				points.Add(new PointF(ro.Right - ro.Width / 4, ro.Top)); points.Add(new PointF(ro.Right - ro.Width / 4, ro.Top - s));
				points.Add(new PointF(ro.Right + s, ro.Top - s)); points.Add(new PointF(ro.Right + s, ro.Top + ro.Height / 4));
				points.Add(new PointF(ro.Right, ro.Top + ro.Height / 4));
				segments = 4;
			}
			else if (style == ArrowStyle.Cascading) Cascade(ro, rd, co, cd);
			else
			{
				PointF a = sa ?? Origin.EdgePoint(cd), b = sb ?? Destination.EdgePoint(co);
				if (style == ArrowStyle.Bezier)
				{
					bool vert = CascadeOrientation == Orientation.Vertical || (CascadeOrientation == Orientation.Auto && Math.Abs(b.Y - a.Y) > Math.Abs(b.X - a.X));
					for (int s = 0; s < segments; s++)
					{
						PointF p = Lerp(a, b, (float)s / segments), q = Lerp(a, b, (float)(s + 1) / segments);
						if (s == 0) points.Add(p);
						points.Add(vert ? new PointF(p.X, (p.Y + q.Y) / 2) : new PointF((p.X + q.X) / 2, p.Y));
						points.Add(vert ? new PointF(q.X, (p.Y + q.Y) / 2) : new PointF((p.X + q.X) / 2, q.Y));
						points.Add(q);
					}
				}
				else
					for (int i = 0; i <= segments; i++) points.Add(Lerp(a, b, (float)i / segments));
			}
			if (SubordinateGroup != null) SubordinateGroup.Update();
			Repaint();
		}

		/// <summary>The node moved or resized from 'from': while the chart re-routes arrows (RouteArrows, DynamicArrows), and for
		/// loops and perpendicular arrows, the arrow is routed again; otherwise its ends on the node follow it and the other points stay.
		/// An arrow that a drag moves whole is left to the drag.</summary>
		internal void NodeMoved(Node n, RectangleF from)
		{
			if (fc?.movingArrows != null && fc.movingArrows.ContainsKey(this)) return;
			if (fc == null || fc.RouteArrows || fc.DynamicArrows || Origin == Destination || style == ArrowStyle.Cascading || points.Count < 2) { Route(); return; }
			if (Origin == n) points[0] = Follow(points[0], from, n.rect);
			if (Destination == n) points[points.Count - 1] = Follow(points[points.Count - 1], from, n.rect);
			if (SubordinateGroup != null) SubordinateGroup.Update();
			Repaint();
		}

		/// <summary>A point at the same place relative to rectangle 'to' as p is to 'from'.</summary>
		private static PointF Follow(PointF p, RectangleF from, RectangleF to)
		{
			return new PointF(to.X + (p.X - from.X) * (from.Width > 0 ? to.Width / from.Width : 1), to.Y + (p.Y - from.Y) * (from.Height > 0 ? to.Height / from.Height : 1));
		}

		private static PointF Lerp(PointF a, PointF b, float t) { return new PointF(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t); }

		/// <summary>Perpendicular segments: two segments go out of one side and into the other node's side, three meet halfway.</summary>
		private void Cascade(RectangleF ro, RectangleF rd, PointF co, PointF cd)
		{
			bool vert = CascadeOrientation == Orientation.Vertical ||
				(CascadeOrientation == Orientation.Auto && Math.Abs(cd.Y - co.Y) >= Math.Abs(cd.X - co.X));
			if (!vert) { ro = Swap(ro); rd = Swap(rd); co = Swap(co); cd = Swap(cd); }
			// Worked out as if the first segment is vertical; swapped back at the end.
			var pts = new System.Collections.Generic.List<PointF>();
			bool down = cd.Y >= co.Y;
			float startY = down ? ro.Bottom : ro.Top;
			if (segments == 1 || (cd.X >= ro.Left && cd.X <= ro.Right && co.X >= rd.Left && co.X <= rd.Right && segments == 2))
			{
				float x = segments == 1 ? co.X : (Math.Max(ro.Left, rd.Left) + Math.Min(ro.Right, rd.Right)) / 2;
				pts.Add(new PointF(x, startY)); pts.Add(new PointF(x, down ? rd.Top : rd.Bottom));
				if (segments == 2) pts.Insert(1, new PointF(x, (pts[0].Y + pts[1].Y) / 2));
			}
			else if (segments == 2)
			{
				bool inside = cd.Y > ro.Top && cd.Y < ro.Bottom;
				pts.Add(new PointF(co.X, inside ? (down ? ro.Bottom : ro.Top) : startY));
				pts.Add(new PointF(co.X, cd.Y));
				pts.Add(new PointF(cd.X > co.X ? rd.Left : rd.Right, cd.Y));
			}
			else
			{
				float endY = down ? rd.Top : rd.Bottom, mid = (startY + endY) / 2;
				pts.Add(new PointF(co.X, startY)); pts.Add(new PointF(co.X, mid));
				for (int i = 3; i < segments; i++) pts.Add(new PointF(co.X + (cd.X - co.X) * (i - 2) / (segments - 2), mid));
				pts.Add(new PointF(cd.X, mid)); pts.Add(new PointF(cd.X, endY));
			}
			foreach (PointF p in pts) points.Add(vert ? p : Swap(p));
		}

		private static PointF Swap(PointF p) { return new PointF(p.Y, p.X); }
		private static RectangleF Swap(RectangleF r) { return new RectangleF(r.Y, r.X, r.Height, r.Width); }

		internal override RectangleF Bounds
		{
			get
			{
				if (points.Count == 0) return RectangleF.Empty;
				float x0 = float.MaxValue, y0 = float.MaxValue, x1 = float.MinValue, y1 = float.MinValue;
				foreach (PointF p in points) { x0 = Math.Min(x0, p.X); y0 = Math.Min(y0, p.Y); x1 = Math.Max(x1, p.X); y1 = Math.Max(y1, p.Y); }
				return RectangleF.FromLTRB(x0, y0, x1, y1);
			}
		}

		internal override bool HitTest(PointF p, float tolerance)
		{
			for (int i = 0; i + 1 < points.Count; i++)
				if (Helper.SegDist(p, points[i], points[i + 1]) <= tolerance) return true;
			return false;
		}

		internal override void Offset(float dx, float dy)
		{
			for (int i = 0; i < points.Count; i++) points[i] = new PointF(points[i].X + dx, points[i].Y + dy);
			if (SubordinateGroup != null) SubordinateGroup.Update();
		}

		internal override void Draw(Graphics g, bool shadow)
		{
			if (points.Count < 2) return;
			if (CustomDraw == CustomDraw.Full && fc.RaiseDrawArrow(this, g)) return;
			PointF[] pts = points.ToArray();
			var b = Bounds;
			using (var pen = Pen.CreateGdiPen(b))
			{
				if (shadow)
				{
					pen.Color = fc.ShadowColor;
					var st = g.Save(); g.TranslateTransform(fc.ShadowOffset, fc.ShadowOffset);
					DrawLine(g, pen, pts); g.Restore(st);
					return;
				}
				DrawLine(g, pen, pts);
			}
			DrawHead(g, ArrowHead, pts[pts.Length - 2], pts[pts.Length - 1]);
			DrawHead(g, ArrowBase, pts[1], pts[0]);
			if (CustomDraw == CustomDraw.Additional) fc.RaiseDrawArrow(this, g);
		}

		private void DrawLine(Graphics g, System.Drawing.Pen pen, PointF[] pts)
		{
			if (style == ArrowStyle.Bezier && pts.Length >= 4 && (pts.Length - 1) % 3 == 0) g.DrawBeziers(pen, pts);
			else g.DrawLines(pen, pts);
		}

		/// <summary>Draws a head at 'tip', pointing from 'from'.</summary>
		private void DrawHead(Graphics g, ArrowHead head, PointF from, PointF tip)
		{
			if (head == ArrowHead.None) return;
			float dx = tip.X - from.X, dy = tip.Y - from.Y, len = (float)Math.Sqrt(dx * dx + dy * dy);
			if (len < 1e-4f) return;
			float s = HeadSize > 0 ? HeadSize : 5;
			float ux = dx / len, uy = dy / len, nx = -uy, ny = ux;
			Func<float, float, PointF> P = (along, side) => new PointF(tip.X - ux * along * s + nx * side * s, tip.Y - uy * along * s + ny * side * s);
			// Hollow heads are filled white; solid ones with the arrow's fill, or with the head's pen colour when that fill is white.
			Color solid = Brush == null || Brush.MainColor.A == 0 || Brush.MainColor.ToArgb() == Color.White.ToArgb() ? HeadPen.Color : Brush.MainColor;
			PointF[] shape = null; bool open = false; Color fillColor = solid;
			RectangleF? ellipse = null;
			switch (head)
			{
				case ArrowHead.Arrow: shape = new[] { P(1, 0.4f), tip, P(1, -0.4f) }; open = true; break;
				case ArrowHead.SmallArrow: s *= 0.6f; shape = new[] { tip, P(1, 0.35f), P(1, -0.35f) }; fillColor = HeadPen.Color; break;
				case ArrowHead.Triangle: shape = new[] { tip, P(1, 0.45f), P(1, -0.45f) }; fillColor = Color.White; break;
				case ArrowHead.InheritanceArrow: s *= 1.4f; shape = new[] { tip, P(1, 0.6f), P(1, -0.6f) }; fillColor = Color.White; break;
				case ArrowHead.Diamond: case ArrowHead.DiamondFill:
					shape = new[] { tip, P(0.7f, 0.35f), P(1.4f, 0), P(0.7f, -0.35f) };
					if (head == ArrowHead.Diamond) fillColor = Color.White; break;
				case ArrowHead.Circle: case ArrowHead.CircleSolid:
					PointF c = P(0.4f, 0); ellipse = new RectangleF(c.X - 0.4f * s, c.Y - 0.4f * s, 0.8f * s, 0.8f * s);
					if (head == ArrowHead.Circle) fillColor = Color.White; break;
				case ArrowHead.Closed: shape = new[] { tip, P(1.1f, 0.4f), P(0.7f, 0), P(1.1f, -0.4f) }; break;
				default: shape = new[] { tip, P(1, 0.45f), P(1, -0.45f) }; break; // TriangleSolid
			}
			using (var pen = HeadPen.CreateGdiPen(Bounds))
			using (var br = new System.Drawing.SolidBrush(fillColor))
			{
				if (ellipse != null) { g.FillEllipse(br, ellipse.Value); g.DrawEllipse(pen, ellipse.Value); }
				else if (open) g.DrawLines(pen, shape);
				else { g.FillPolygon(br, shape); g.DrawPolygon(pen, shape); }
			}
		}

		internal void DrawHandles(Graphics g, float size, Color color)
		{
			using (var pen = new System.Drawing.Pen(Color.Black, 0))
			using (var br = new System.Drawing.SolidBrush(Locked ? Color.Gray : color))
				foreach (PointF p in points)
				{
					g.FillRectangle(br, p.X - size / 2, p.Y - size / 2, size, size);
					g.DrawRectangle(pen, p.X - size / 2, p.Y - size / 2, size, size);
				}
		}
	}
}
