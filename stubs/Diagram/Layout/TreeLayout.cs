// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Tree layout.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.FlowChartX.LayoutSystem
{
	public delegate void LayoutProgress(int current, int total);

	public class TreeLayout
	{
		public TreeLayout() { }

		public TreeLayout(Node root, TreeLayoutType type, bool reversedArrows, TreeLayoutArrowType arrowStyle, TreeLayoutDirection direction,
			float levelDistance, float nodeDistance, bool keepRootPosition, float xGap, float yGap)
		{
			Root = root; Type = type; ReversedArrows = reversedArrows; ArrowStyle = arrowStyle; Direction = direction;
			LevelDistance = levelDistance; NodeDistance = nodeDistance; KeepRootPosition = keepRootPosition; XGap = xGap; YGap = yGap;
		}

		public TreeLayout(Node root, TreeLayoutType type, bool reversedArrows, TreeLayoutArrowType arrowStyle, TreeLayoutDirection direction,
			float levelDistance, float nodeDistance, bool keepRootPosition, float xGap, float yGap, bool stretchFactor)
			: this(root, type, reversedArrows, arrowStyle, direction, levelDistance, nodeDistance, keepRootPosition, xGap, yGap)
		{
		}

		/// <summary>The root node; null lets the layout find it (a node with no incoming arrows).</summary>
		public Node Root { get; set; }
		public TreeLayoutType Type { get; set; } = TreeLayoutType.Balanced;
		public TreeLayoutDirection Direction { get; set; } = TreeLayoutDirection.TopToBottom;
		public TreeLayoutArrowType ArrowStyle { get; set; } = TreeLayoutArrowType.Straight;
		/// <summary>The space between levels.</summary>
		public float LevelDistance { get; set; } = 10;
		/// <summary>The space between nodes of one level.</summary>
		public float NodeDistance { get; set; } = 5;
		public bool KeepRootPosition { get; set; }
		/// <summary>Follow arrows from destination to origin.</summary>
		public bool ReversedArrows { get; set; }
		/// <summary>The margins from the document's top-left corner when the root does not keep its place.</summary>
		public float XGap { get; set; } = 10;
		public float YGap { get; set; } = 10;
		public LayoutProgress Progress { get; set; }

		private class T
		{
			public Node N; public List<T> Kids = new List<T>(); public int Level, Leaves;
			public float B, D, Pos; // breadth size, depth size, breadth centre
			public PointF C;         // radial centre
		}

		private bool Vertical { get { return Direction == TreeLayoutDirection.TopToBottom || Direction == TreeLayoutDirection.BottomToTop; } }

		/// <summary>Places the nodes reachable from the root (or from every node without incoming arrows) in levels, and restyles their arrows.</summary>
		public bool Arrange(FlowChart chart)
		{
			if (chart == null) return false;
			var roots = new List<Node>();
			if (Root != null) roots.Add(Root);
			else
				foreach (ChartObject o in chart.Objects)
					if (o is Node n && n.Shown && Count(ReversedArrows ? n.OutgoingArrows : n.IncomingArrows) == 0 &&
						Count(ReversedArrows ? n.IncomingArrows : n.OutgoingArrows) > 0) roots.Add(n);
			if (roots.Count == 0) return false;
			var seen = new HashSet<Node>();
			var trees = new List<T>();
			foreach (Node r in roots) if (!seen.Contains(r)) trees.Add(Build(r, 0, seen));
			int total = seen.Count, done = 0;
			RectangleF oldRoot = roots[0].BoundingRect;

			// Level bands (depth sizes) shared by all trees.
			var depth = new List<float>();
			foreach (T t in trees) Bands(t, depth);
			float gap = LevelDistance;
			var placed = new Dictionary<Node, RectangleF>();
			float cursor = 0;
			foreach (T t in trees)
			{
				if (Type == TreeLayoutType.Branch) Radial(t, gap);
				else Place(t, 0);
				var rects = new Dictionary<Node, RectangleF>();
				Emit(t, depth, gap, rects);
				RectangleF bb = Bounds(rects.Values);
				// Trees of a forest go side by side along the breadth axis.
				float shift = cursor - (Vertical ? bb.Left : bb.Top);
				foreach (var kv in rects)
				{
					RectangleF r = kv.Value;
					if (Vertical) r.X += shift; else r.Y += shift;
					placed[kv.Key] = r;
				}
				cursor += (Vertical ? bb.Width : bb.Height) + 2 * NodeDistance;
			}
			// Where the whole drawing goes: the root keeps its place, or the top-left sits at the gaps.
			RectangleF all = Bounds(placed.Values), root0 = placed[roots[0]];
			float dx = KeepRootPosition ? oldRoot.X - root0.X : chart.DocExtents.Left + XGap - all.Left;
			float dy = KeepRootPosition ? oldRoot.Y - root0.Y : chart.DocExtents.Top + YGap - all.Top;
			foreach (var kv in placed)
			{
				RectangleF r = kv.Value; r.Offset(dx, dy);
				kv.Key.BoundingRect = r;
				Progress?.Invoke(++done, total);
			}
			foreach (Node n in placed.Keys)
				foreach (Arrow a in n.OutgoingArrows)
					if (placed.ContainsKey(a.Destination)) Restyle(a);
			chart.Invalidate();
			return true;
		}

		private static int Count(ArrowCollection c) { int k = 0; foreach (Arrow a in c) if (a.Origin != a.Destination) k++; return k; }

		private T Build(Node n, int level, HashSet<Node> seen)
		{
			seen.Add(n);
			RectangleF r = n.BoundingRect;
			var t = new T { N = n, Level = level, B = Vertical ? r.Width : r.Height, D = Vertical ? r.Height : r.Width };
			foreach (Arrow a in ReversedArrows ? n.IncomingArrows : n.OutgoingArrows)
			{
				Node c = ReversedArrows ? a.Origin : a.Destination;
				if (c.Shown && !seen.Contains(c) && n.Expanded) t.Kids.Add(Build(c, level + 1, seen));
			}
			t.Leaves = 0;
			foreach (T k in t.Kids) t.Leaves += k.Leaves;
			if (t.Leaves == 0) t.Leaves = 1;
			return t;
		}

		private static void Bands(T t, List<float> depth)
		{
			while (depth.Count <= t.Level) depth.Add(0);
			depth[t.Level] = Math.Max(depth[t.Level], t.D);
			foreach (T k in t.Kids) Bands(k, depth);
		}

		/// <summary>Places a subtree from 'start' along the breadth axis; returns where it ends. Balanced centres parents over their children, Cascading puts them at the near border.</summary>
		private float Place(T t, float start)
		{
			if (t.Kids.Count == 0) { t.Pos = start + t.B / 2; return start + t.B; }
			float cur = start;
			foreach (T k in t.Kids) cur = Place(k, cur) + NodeDistance;
			float end = cur - NodeDistance, width = end - start;
			if (Type == TreeLayoutType.Cascading)
			{
				t.Pos = start + t.B / 2;
				return Math.Max(end, start + t.B);
			}
			if (t.B > width)
			{
				foreach (T k in t.Kids) Shift(k, (t.B - width) / 2);
				t.Pos = start + t.B / 2;
				return start + t.B;
			}
			t.Pos = (t.Kids[0].Pos + t.Kids[t.Kids.Count - 1].Pos) / 2;
			return end;
		}

		private static void Shift(T t, float d) { t.Pos += d; foreach (T k in t.Kids) Shift(k, d); }

		/// <summary>Radial: the root in the middle, each level on a ring, each node towards the middle of a wedge as wide as its
		/// share of leaves. A ring is far enough out to hold its nodes, which move apart along it where they would touch.</summary>
		private void Radial(T root, float gap)
		{
			var all = new List<T>();
			Collect(root, all);
			float size = 0;
			foreach (T t in all) size = Math.Max(size, Math.Max(t.B, t.D));
			double need = size + NodeDistance, r = 0;
			var angle = new Dictionary<T, double>();
			Wedge(root, 0, 2 * Math.PI, angle);
			root.C = PointF.Empty;
			for (int l = 1; ; l++)
			{
				var ring = all.FindAll(t => t.Level == l);
				if (ring.Count == 0) break;
				ring.Sort((p, q) => angle[p].CompareTo(angle[q]));
				var want = new double[ring.Count];
				// Unrolled from the widest gap between wanted angles, so the ring is cut where there is room.
				int cut = 0; double widest = -1;
				for (int i = 0; i < ring.Count; i++)
				{
					double gapAngle = angle[ring[i]] - (i > 0 ? angle[ring[i - 1]] : angle[ring[ring.Count - 1]] - 2 * Math.PI);
					if (gapAngle > widest) { widest = gapAngle; cut = i; }
				}
				for (int i = 0; i < ring.Count; i++)
				{
					int k = (cut + i) % ring.Count;
					want[i] = angle[ring[k]] + (k < cut ? 2 * Math.PI : 0);
				}
				r = Math.Max(r + size + gap, ring.Count * need / (2 * Math.PI));
				double[] at;
				while (true)
				{
					double step = need >= 2 * r ? Math.PI : 2 * Math.Asin(need / (2 * r));
					var off = new double[ring.Count];
					for (int i = 1; i < ring.Count; i++) off[i] = off[i - 1] + step;
					at = LayoutGraph.Spread(want, off);
					if (ring.Count == 1 || at[ring.Count - 1] - at[0] <= 2 * Math.PI - step + 1e-9) break;
					r *= 1.1;
				}
				for (int i = 0; i < ring.Count; i++)
					ring[(cut + i) % ring.Count].C = new PointF((float)(r * Math.Cos(at[i])), (float)(r * Math.Sin(at[i])));
			}
		}

		private static void Collect(T t, List<T> all) { all.Add(t); foreach (T k in t.Kids) Collect(k, all); }

		/// <summary>Records the middle angle of each node's wedge.</summary>
		private static void Wedge(T t, double a0, double a1, Dictionary<T, double> angle)
		{
			angle[t] = (a0 + a1) / 2;
			double cur = a0;
			foreach (T k in t.Kids)
			{
				double w = (a1 - a0) * k.Leaves / t.Leaves;
				Wedge(k, cur, cur + w, angle);
				cur += w;
			}
		}

		/// <summary>Turns breadth/level places into document rectangles for the direction.</summary>
		private void Emit(T t, List<float> depth, float gap, Dictionary<Node, RectangleF> rects)
		{
			RectangleF r = t.N.BoundingRect;
			if (Type == TreeLayoutType.Branch)
				rects[t.N] = new RectangleF(t.C.X - r.Width / 2, t.C.Y - r.Height / 2, r.Width, r.Height);
			else
			{
				float lv = 0;
				// Nodes line up at the side of their band that faces the root, so perpendicular arrows bend in free space.
				for (int i = 0; i < t.Level; i++) lv += depth[i] + gap;
				float b0 = t.Pos - t.B / 2;
				switch (Direction)
				{
					case TreeLayoutDirection.TopToBottom: rects[t.N] = new RectangleF(b0, lv, r.Width, r.Height); break;
					case TreeLayoutDirection.BottomToTop: rects[t.N] = new RectangleF(b0, -lv - r.Height, r.Width, r.Height); break;
					case TreeLayoutDirection.LeftToRight: rects[t.N] = new RectangleF(lv, b0, r.Width, r.Height); break;
					default: rects[t.N] = new RectangleF(-lv - r.Width, b0, r.Width, r.Height); break;
				}
			}
			foreach (T k in t.Kids) Emit(k, depth, gap, rects);
		}

		private static RectangleF Bounds(IEnumerable<RectangleF> rects)
		{
			RectangleF b = RectangleF.Empty; bool first = true;
			foreach (RectangleF r in rects) { b = first ? r : RectangleF.Union(b, r); first = false; }
			return b;
		}

		/// <summary>Gives a tree arrow the layout's arrow style.</summary>
		private void Restyle(Arrow a)
		{
			var o = Type == TreeLayoutType.Branch ? MindFusion.FlowChartX.Orientation.Auto :
				Vertical ? MindFusion.FlowChartX.Orientation.Vertical : MindFusion.FlowChartX.Orientation.Horizontal;
			switch (ArrowStyle)
			{
				case TreeLayoutArrowType.Straight: a.CascadeOrientation = o; a.SegmentCount = 1; a.Style = MindFusion.FlowChartX.ArrowStyle.Polyline; break;
				case TreeLayoutArrowType.Cascading2:
					a.CascadeOrientation = o; a.SegmentCount = 2; a.Style = MindFusion.FlowChartX.ArrowStyle.Cascading;
					if (Type != TreeLayoutType.Branch) Perpendicular2(a);
					break;
				case TreeLayoutArrowType.Cascading3: a.CascadeOrientation = o; a.SegmentCount = 3; a.Style = MindFusion.FlowChartX.ArrowStyle.Cascading; break;
				case TreeLayoutArrowType.Rounded: a.CascadeOrientation = o; a.SegmentCount = 1; a.Style = MindFusion.FlowChartX.ArrowStyle.Bezier; break;
				default: a.Route(); break;
			}
		}

		/// <summary>Two segments that keep clear of other nodes: straight along the levels where parent and child overlap
		/// across them, otherwise out of the parent's side across to the child, then into the child's near side.</summary>
		private void Perpendicular2(Arrow a)
		{
			bool v = Vertical;
			// Worked out as if the tree grew downwards: x across the levels, y along them.
			Func<RectangleF, RectangleF> flip = r => v ? r : new RectangleF(r.Y, r.X, r.Height, r.Width);
			RectangleF p = flip(a.Origin.BoundingRect), c = flip(a.Destination.BoundingRect);
			bool down = c.Top > p.Top;
			float pc = p.X + p.Width / 2, cc = c.X + c.Width / 2, py = p.Y + p.Height / 2;
			float lo = Math.Max(p.Left, c.Left), hi = Math.Min(p.Right, c.Right);
			var pts = new PointF[3];
			if (lo <= hi)
			{
				float x = (lo + hi) / 2, y0 = down ? p.Bottom : p.Top, y1 = down ? c.Top : c.Bottom;
				pts[0] = new PointF(x, y0); pts[1] = new PointF(x, (y0 + y1) / 2); pts[2] = new PointF(x, y1);
			}
			else
			{
				pts[0] = new PointF(cc > pc ? p.Right : p.Left, py); pts[1] = new PointF(cc, py); pts[2] = new PointF(cc, down ? c.Top : c.Bottom);
			}
			a.ControlPoints.Clear();
			foreach (PointF q in pts) a.ControlPoints.Add(v ? q : new PointF(q.Y, q.X));
			a.UpdateFromPoints();
		}
	}
}
