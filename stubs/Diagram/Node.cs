// Stand-in for the commercial diagram control that the samples call, written from their calls.
// ChartObject (the base of everything on the chart) and Node (the base of boxes, tables and control hosts).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.FlowChartX
{
	public abstract class ChartObject
	{
		internal FlowChart fc;
		private bool visible = true;

		/// <summary>The chart the object belongs to, or null before it is added.</summary>
		public FlowChart FlowChart { get { return fc; } }
		private object tag;
		/// <summary>Repaints when set, as custom drawing may show it.</summary>
		public object Tag { get { return tag; } set { tag = value; Repaint(); } }
		/// <summary>Locked objects can be selected but not moved, resized or edited.</summary>
		public bool Locked { get; set; }
		public string ToolTip { get; set; }
		/// <summary>The group this object is the main object of, or null.</summary>
		public Group SubordinateGroup { get; internal set; }
		/// <summary>The group this object is attached to, or null.</summary>
		public Group MasterGroup { get; internal set; }

		public bool Visible
		{
			get { return visible; }
			set { if (visible == value) return; visible = value; OnVisibleChanged(); Repaint(); }
		}

		public bool Selected
		{
			get { return fc != null && fc.Selection.Objects.Contains(this); }
			set
			{
				if (fc == null || value == Selected) return;
				if (value) fc.Selection.AddObject(this); else fc.Selection.RemoveObject(this);
			}
		}

		internal void Repaint() { if (fc != null) fc.Invalidate(); }
		/// <summary>A change made from code: marks the chart changed, as a change by mouse does, and repaints.</summary>
		internal void Changed() { if (fc != null) fc.Dirty = true; Repaint(); }
		internal virtual void OnVisibleChanged() { }
		/// <summary>Visible and not hidden by a collapsed branch.</summary>
		internal virtual bool Shown { get { return visible; } }

		internal abstract RectangleF Bounds { get; }
		internal abstract bool HitTest(PointF p, float tolerance);
		internal abstract void Draw(Graphics g, bool shadow);
		internal abstract void Offset(float dx, float dy);
		internal virtual void OnAdded() { }
		internal virtual void OnRemoved() { }
	}

	public abstract class Node : ChartObject
	{
		internal RectangleF rect;
		internal ArrowCollection incoming = new ArrowCollection(), outgoing = new ArrowCollection();
		private bool expanded = true;
		internal bool hiddenByCollapse;

		public virtual RectangleF BoundingRect
		{
			get { return rect; }
			set { SetRect(value); Changed(); }
		}

		public ArrowCollection IncomingArrows { get { return incoming; } }
		public ArrowCollection OutgoingArrows { get { return outgoing; } }
		public AnchorPattern AnchorPattern { get; set; }
		public Handles EnabledHandles { get; set; } = Handles.All;
		public HandlesStyle HandlesStyle { get; set; } = HandlesStyle.SquareHandles;

		/// <summary>Whether the tree below the node is shown (see FlowChart.BoxesExpandable).</summary>
		public bool Expanded
		{
			get { return expanded; }
			set { if (expanded != value) { if (value) Expand(); else Collapse(); } }
		}

		internal void Collapse() { expanded = false; fc?.UpdateCollapsed(); Repaint(); }
		internal void Expand() { expanded = true; fc?.UpdateCollapsed(); Repaint(); }

		internal override bool Shown { get { return Visible && !hiddenByCollapse; } }
		internal override RectangleF Bounds { get { return rect; } }

		internal override void OnVisibleChanged() { UpdateArrows(rect); }

		/// <summary>Moves or resizes the node; its arrows and the objects attached to it follow.</summary>
		internal void SetRect(RectangleF r)
		{
			RectangleF old = rect;
			rect = Helper.Normalize(r);
			OnRectChanged();
			UpdateArrows(old);
			if (SubordinateGroup != null) SubordinateGroup.MainMoved(old, rect);
			if (MasterGroup != null) MasterGroup.AttachedMoved(this);
			Repaint();
		}

		internal virtual void OnRectChanged() { }

		/// <summary>Lets the node's arrows follow it from its old rectangle (see Arrow.NodeMoved).</summary>
		internal void UpdateArrows(RectangleF old)
		{
			foreach (Arrow a in incoming) a.NodeMoved(this, old);
			foreach (Arrow a in outgoing) if (a.Destination != this) a.NodeMoved(this, old);
		}

		/// <summary>The rectangle that anchor points of an arrow end on the node (or on one of its table rows) are placed in, and their pattern.</summary>
		internal virtual RectangleF EndArea(int row, out AnchorPattern pattern) { pattern = AnchorPattern; return rect; }

		/// <summary>Where an arrow end on the node (or on a row) goes: the nearest anchor point to 'toward' that allows the
		/// direction, else on a row the side facing 'toward', else null (the outline decides).</summary>
		internal PointF? AnchorEnd(int row, bool outgoing, PointF toward)
		{
			AnchorPattern pattern;
			RectangleF r = EndArea(row, out pattern);
			PointF? best = null;
			if (pattern != null)
				foreach (AnchorPoint p in pattern.Points)
				{
					PointF q = p.At(r);
					if ((outgoing ? p.AllowOutgoing : p.AllowIncoming) && (best == null || Helper.Dist(q, toward) < Helper.Dist(best.Value, toward))) best = q;
				}
			if (best == null && r != rect) best = new PointF(toward.X < r.X + r.Width / 2 ? r.Left : r.Right, r.Y + r.Height / 2);
			return best;
		}

		/// <summary>The anchor points of the node and of its rows, with their places.</summary>
		internal IEnumerable<KeyValuePair<PointF, AnchorPoint>> AnchorMarks()
		{
			int rowCount = this is Table t ? t.RowCount : 0;
			for (int row = -1; row < rowCount; row++)
			{
				AnchorPattern pattern;
				RectangleF r = EndArea(row, out pattern);
				if (pattern != null && (row < 0 || r != rect))
					foreach (AnchorPoint p in pattern.Points) yield return new KeyValuePair<PointF, AnchorPoint>(p.At(r), p);
			}
		}

		internal override void Offset(float dx, float dy)
		{
			var r = rect; r.Offset(dx, dy); SetRect(r);
		}

		internal override bool HitTest(PointF p, float tolerance)
		{
			var r = rect; r.Inflate(tolerance, tolerance); return r.Contains(p);
		}

		/// <summary>The outline used for clipping arrow ends; the bounding rectangle unless a shape says more.</summary>
		internal virtual GraphicsPath GetOutline()
		{
			var p = new GraphicsPath(); p.AddRectangle(rect); return p;
		}

		/// <summary>The point where the line from the centre towards 'toward' leaves the node's outline.</summary>
		internal PointF EdgePoint(PointF toward)
		{
			PointF c = Helper.Center(rect);
			if (Helper.Dist(c, toward) < 0.001f) return c;
			PointF best = c;
			using (var path = GetOutline())
			{
				path.Flatten();
				PointF[] pts = path.PathPoints;
				if (pts.Length < 2) return c;
				float bestT = 0;
				for (int i = 0; i < pts.Length; i++)
				{
					PointF a = pts[i], b = pts[(i + 1) % pts.Length];
					float t;
					if (Intersect(c, toward, a, b, out t) && t > bestT) { bestT = t; best = new PointF(c.X + t * (toward.X - c.X), c.Y + t * (toward.Y - c.Y)); }
				}
				if (bestT == 0) return c;
			}
			return best;
		}

		private static bool Intersect(PointF p, PointF q, PointF a, PointF b, out float t)
		{
			t = 0;
			float rx = q.X - p.X, ry = q.Y - p.Y, sx = b.X - a.X, sy = b.Y - a.Y;
			float den = rx * sy - ry * sx;
			if (Math.Abs(den) < 1e-9) return false;
			t = ((a.X - p.X) * sy - (a.Y - p.Y) * sx) / den;
			float u = ((a.X - p.X) * ry - (a.Y - p.Y) * rx) / den;
			return t >= 0 && t <= 1 && u >= 0 && u <= 1;
		}

		/// <summary>Draws selection handles over the node, and the frame of its handles style: hatched for the hatch
		/// styles (their move handle), dashed for the other frame styles and wherever no resize handle is drawn.</summary>
		internal void DrawHandles(Graphics g, float size, Color color)
		{
			RectangleF r = rect;
			using (var pen = new System.Drawing.Pen(Color.Black, 0))
			using (var br = new System.Drawing.SolidBrush(Locked ? Color.Gray : color))
			{
				if (HandlesStyle == HandlesStyle.HatchFrame || HandlesStyle == HandlesStyle.HatchHandles ||
					HandlesStyle == HandlesStyle.HatchHandles2 || HandlesStyle == HandlesStyle.HatchHandles3)
					using (var hb = new System.Drawing.Drawing2D.HatchBrush(HatchStyle.Percent50, Color.Black, Color.Transparent))
					using (var hpen = new System.Drawing.Pen(hb, size / 2)) g.DrawRectangle(hpen, r.X, r.Y, r.Width, r.Height);
				else if (HandlesStyle == HandlesStyle.DashFrame || HandlesStyle == HandlesStyle.Thick ||
					((EnabledHandles & (Handles)0xFF) == 0 && !fc.ShowDisabledHandles))
				{
					// Just outside the node, so that its own frame does not hide it.
					pen.DashStyle = DashStyle.Dash;
					g.DrawRectangle(pen, r.X - size / 2, r.Y - size / 2, r.Width + size, r.Height + size);
				}
				PointF[] hp = HandlePoints();
				for (int i = 0; i < hp.Length; i++)
				{
					if ((EnabledHandles & (Handles)(1 << i)) == 0 && !fc.ShowDisabledHandles) continue;
					PointF p = hp[i];
					var hr = new RectangleF(p.X - size / 2, p.Y - size / 2, size, size);
					g.FillRectangle(br, hr);
					g.DrawRectangle(pen, hr.X, hr.Y, hr.Width, hr.Height);
				}
			}
		}

		/// <summary>The eight resize handles: corners clockwise from top-left, then the side middles (top, right, bottom, left).</summary>
		internal PointF[] HandlePoints()
		{
			RectangleF r = rect;
			float cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2;
			return new[] { new PointF(r.Left, r.Top), new PointF(r.Right, r.Top), new PointF(r.Right, r.Bottom), new PointF(r.Left, r.Bottom),
				new PointF(cx, r.Top), new PointF(r.Right, cy), new PointF(cx, r.Bottom), new PointF(r.Left, cy) };
		}

		/// <summary>The expander mark's rectangle (below the node's bottom-right corner... inside it).</summary>
		internal RectangleF ExpanderRect(float size)
		{
			return new RectangleF(rect.Right - size - size / 4, rect.Bottom - size - size / 4, size, size);
		}

		internal void DrawExpander(Graphics g, float size)
		{
			RectangleF r = ExpanderRect(size);
			using (var pen = new System.Drawing.Pen(Color.Black, 0))
			{
				g.FillRectangle(Brushes.White, r);
				g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
				float m = size / 4, cy = r.Y + r.Height / 2, cx = r.X + r.Width / 2;
				g.DrawLine(pen, r.X + m, cy, r.Right - m, cy);
				if (!expanded) g.DrawLine(pen, cx, r.Y + m, cx, r.Bottom - m);
			}
		}
	}
}
