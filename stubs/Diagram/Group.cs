// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Groups (objects attached to a main object follow it) and anchor points.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	public class Group
	{
		internal FlowChart fc;
		private readonly ChartObjectCollection attached = new ChartObjectCollection();
		// Per attached node: kind (0..3 corner, 10+ AttachToNode side, 100 arrow point), index, offset from the reference point.
		internal readonly Dictionary<ChartObject, Attachment> info = new Dictionary<ChartObject, Attachment>();
		private bool visible = true;

		internal struct Attachment { public int Kind; public int Index; public float Dx, Dy; }

		internal Group(FlowChart chart, ChartObject main) { fc = chart; MainObject = main; }

		public ChartObject MainObject { get; private set; }
		public ChartObjectCollection AttachedObjects { get { return attached; } }
		public object Tag { get; set; }

		/// <summary>Shows or hides the main object and everything attached to it.</summary>
		public bool Visible
		{
			get { return visible; }
			set { visible = value; MainObject.Visible = value; foreach (ChartObject o in attached) o.Visible = value; }
		}

		/// <summary>Attaches a node at its current place relative to a corner of the main node: 0 top-left, 1 top-right, 2 bottom-right, 3 bottom-left.</summary>
		public bool AttachToCorner(Node node, int corner) { return Attach(node, corner & 3, 0); }

		/// <summary>Attaches a node at its current place relative to a point of the main arrow.</summary>
		public bool AttachToArrowPoint(Node node, int pointIndex) { return Attach(node, 100, pointIndex); }

		internal bool Attach(Node node, int kind, int index)
		{
			if (node == null || node == MainObject) return false;
			if (node.MasterGroup != null) node.MasterGroup.Detach(node);
			PointF r = RefPoint(kind, index);
			info[node] = new Attachment { Kind = kind, Index = index, Dx = node.rect.X - r.X, Dy = node.rect.Y - r.Y };
			attached.Add(node);
			node.MasterGroup = this;
			return true;
		}

		public void Detach(Node node)
		{
			if (!info.Remove(node)) return;
			attached.Remove(node);
			node.MasterGroup = null;
		}

		internal void DetachAll()
		{
			foreach (ChartObject o in attached) o.MasterGroup = null;
			attached.Clear(); info.Clear();
		}

		private PointF RefPoint(int kind, int index)
		{
			if (MainObject is Arrow a)
			{
				if (a.ControlPoints.Count == 0) return PointF.Empty;
				return a.ControlPoints[Math.Max(0, Math.Min(index, a.ControlPoints.Count - 1))];
			}
			RectangleF r = ((Node)MainObject).rect;
			switch (kind)
			{
				case 1: return new PointF(r.Right, r.Top);
				case 2: return new PointF(r.Right, r.Bottom);
				case 3: return new PointF(r.Left, r.Bottom);
				case 10 + (int)AttachToNode.Top: return new PointF(r.X + r.Width / 2, r.Top);
				case 10 + (int)AttachToNode.Bottom: return new PointF(r.X + r.Width / 2, r.Bottom);
				case 10 + (int)AttachToNode.Left: return new PointF(r.Left, r.Y + r.Height / 2);
				case 10 + (int)AttachToNode.Right: return new PointF(r.Right, r.Y + r.Height / 2);
				case 10 + (int)AttachToNode.Center: return Helper.Center(r);
				default: return r.Location;
			}
		}

		internal void MainMoved(RectangleF oldRect, RectangleF newRect) { Update(); }

		private bool updating;

		/// <summary>An attached node moved by itself (by the user or a layout) keeps its new place relative to the main object.</summary>
		internal void AttachedMoved(Node n)
		{
			Attachment a;
			if (updating || !info.TryGetValue(n, out a)) return;
			PointF r = RefPoint(a.Kind, a.Index);
			a.Dx = n.rect.X - r.X; a.Dy = n.rect.Y - r.Y;
			info[n] = a;
		}

		/// <summary>Moves every attached node to its place relative to the main object.</summary>
		internal void Update()
		{
			updating = true;
			foreach (var kv in new List<KeyValuePair<ChartObject, Attachment>>(info))
			{
				var n = (Node)kv.Key;
				PointF r = RefPoint(kv.Value.Kind, kv.Value.Index);
				var nr = new RectangleF(r.X + kv.Value.Dx, r.Y + kv.Value.Dy, n.rect.Width, n.rect.Height);
				if (nr != n.rect) n.SetRect(nr);
			}
			updating = false;
		}
	}

	public class AnchorPoint : ICloneable
	{
		/// <summary>x and y are percentages of the node's width and height.</summary>
		public AnchorPoint(short x, short y, bool allowIncoming, bool allowOutgoing, Color color, int markStyle)
		{ X = x; Y = y; AllowIncoming = allowIncoming; AllowOutgoing = allowOutgoing; Color = color; MarkStyle = markStyle; }
		public AnchorPoint(short x, short y, bool allowIncoming, bool allowOutgoing) : this(x, y, allowIncoming, allowOutgoing, Color.Black, 0) { }
		public short X { get; set; }
		public short Y { get; set; }
		public bool AllowIncoming { get; set; }
		public bool AllowOutgoing { get; set; }
		public Color Color { get; set; }
		public int MarkStyle { get; set; }
		public object Tag { get; set; }
		public object Clone() { return MemberwiseClone(); }
		internal PointF At(RectangleF r) { return new PointF(r.X + r.Width * X / 100, r.Y + r.Height * Y / 100); }
	}

	public class AnchorPattern
	{
		public AnchorPattern(AnchorPoint[] points) { Points = points ?? new AnchorPoint[0]; }
		public AnchorPoint[] Points { get; private set; }

		/// <summary>One incoming point at the top middle and one outgoing point at the bottom middle.</summary>
		public static AnchorPattern TopInBottomOut { get; } = new AnchorPattern(new[]
		{
			new AnchorPoint(50, 0, true, false), new AnchorPoint(50, 100, false, true)
		});
	}
}
