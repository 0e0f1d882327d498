// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: the control that holds the diagram. This part: settings, the object model and coordinates.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart : Control
	{
		private readonly ChartObjectCollection objects = new ChartObjectCollection(); // z-order
		private readonly BoxCollection boxes = new BoxCollection();
		private readonly ArrowCollection arrows = new ArrowCollection();
		private readonly TableCollection tables = new TableCollection();
		private readonly ControlHostCollection hosts = new ControlHostCollection();
		private readonly GroupCollection groups = new GroupCollection();
		private readonly Selection selection;
		private readonly System.Windows.Forms.HScrollBar hScroll = new System.Windows.Forms.HScrollBar();
		private readonly VBar vScroll = new VBar();
		private RectangleF docExtents = new RectangleF(0, 0, 210, 297);
		private float zoom = 100, scrollX, scrollY, dpi = 96;
		private GraphicsUnit unit = GraphicsUnit.Millimeter;
		private Font font = new Font("Microsoft Sans Serif", 8.25f);
		private Pen boxPen = new Pen(Color.Black, 0), tablePen = new Pen(Color.Black, 0), arrowPen = new Pen(Color.Black, 0);
		private ChartObject active;

		public FlowChart()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint |
				ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
			// Click is raised by the chart itself on mouse-up, before the diagram's click events.
			SetStyle(ControlStyles.StandardClick | ControlStyles.StandardDoubleClick, false);
			selection = new Selection(this);
			TextFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
			hScroll.Visible = vScroll.Visible = false;
			hScroll.Scroll += (s, e) => { SetScroll(docExtents.Left + e.NewValue / Scale, scrollY, false); };
			vScroll.Scroll += (s, e) => { SetScroll(scrollX, docExtents.Top + e.NewValue / Scale, false); };
			hScroll.Cursor = vScroll.Cursor = Cursors.Default;
			Controls.Add(hScroll); Controls.Add(vScroll);
			try { using (Graphics g = CreateGraphics()) dpi = g.DpiX; } catch { }
		}

		// ---- Appearance and defaults for new objects -------------------------------------------------
		public Color ActiveMnpColor { get; set; } = Color.White;
		public Color SelMnpColor { get; set; } = Color.FromArgb(170, 170, 170);
		public bool AllowInplaceEdit { get; set; }
		public bool AllowLinksRepeat { get; set; } = true;
		public bool AllowRefLinks { get; set; } = true;
		public SmoothingMode AntiAlias { get; set; } = SmoothingMode.None;
		public Brush ArrowBrush { get; set; } = new SolidBrush(Color.White);
		public Color ArrowColor { get; set; } = Color.Empty;
		public bool ArrowEndsMovable { get; set; } = true;
		public Color ArrowFillColor { get; set; } = Color.Empty;
		public ArrowHead ArrowHead { get; set; } = ArrowHead.Arrow;
		public ArrowHead ArrowBase { get; set; } = ArrowHead.None;
		public float ArrowHeadSize { get; set; } = 5;
		public Pen ArrowPen { get { return arrowPen; } set { arrowPen = value ?? new Pen(Color.Black, 0); } }
		public short ArrowSegments { get; set; } = 1;
		public ArrowStyle ArrowStyle { get; set; } = ArrowStyle.Polyline;
		public CustomDraw ArrowCustomDraw { get; set; }
		public bool ArrowsSplittable { get; set; }
		public Brush BackBrush { get; set; } = new SolidBrush(Color.FromArgb(224, 224, 224));
		public new Color BackColor { get { return BackBrush.MainColor; } set { BackBrush = new SolidBrush(value); Invalidate(); } }
		public BehaviorType Behavior { get; set; } = BehaviorType.FlowChart;
		public Brush BoxBrush { get; set; } = new SolidBrush(Color.FromArgb(220, 220, 255));
		public CustomDraw BoxCustomDraw { get; set; }
		public Color BoxFrameColor { get { return boxPen.Color; } set { boxPen = (Pen)boxPen.Clone(); boxPen.Color = value; boxPen.Brush = null; } }
		public HandlesStyle BoxHandlesStyle { get; set; } = HandlesStyle.SquareHandles;
		public Pen BoxPen { get { return boxPen; } set { boxPen = value ?? new Pen(Color.Black, 0); } }
		public BoxStyle BoxStyle { get; set; } = BoxStyle.RoundedRectangle;
		/// <summary>Shows expanders on nodes with outgoing arrows; clicking one collapses or expands the tree below.</summary>
		public bool BoxesExpandable { get; set; }
		public CellFrameStyle CellFrameStyle { get; set; } = CellFrameStyle.System3D;
		public Cursor CurArrowCannotCreate { get; set; } = Cursors.No;
		public Cursor CurArrowEnd { get; set; } = Cursors.Hand;
		public Cursor CurArrowStart { get; set; } = Cursors.Hand;
		public Cursor CurCannotCreate { get; set; } = Cursors.No;
		public Cursor CurHorzResize { get; set; } = Cursors.SizeWE;
		public Cursor CurMainDgnlResize { get; set; } = Cursors.SizeNWSE;
		public Cursor CurModify { get; set; } = Cursors.SizeAll;
		public Cursor CurPointer { get; set; } = Cursors.Arrow;
		public Cursor CurSecDgnlResize { get; set; } = Cursors.SizeNESW;
		public Cursor CurVertResize { get; set; } = Cursors.SizeNS;
		/// <summary>The type of control that new control hosts get (null: none).</summary>
		public Type DefaultControlType { get; set; } = typeof(Button);
		public ShapeTemplate DefaultShape { get; set; } = ShapeTemplate.FromId("Rectangle");
		/// <summary>Whether the diagram changed since it was created, loaded or saved.</summary>
		public bool Dirty { get { return dirty; } set { dirty = value; if (value) undo?.Changed(); } }
		public bool DynamicArrows { get; set; }
		public Brush ExteriorBrush { get; set; }
		/// <summary>The default font of new objects (not the font of the control's own child controls).</summary>
		public new Font Font { get { return font; } set { font = value ?? font; Invalidate(); } }
		public HostMouseAction HostedCtrlMouseAction { get; set; } = HostMouseAction.Ignore;
		public Font InplaceEditFont { get; set; }
		public bool IsTrialVersion { get { return true; } }
		public ModificationStyle ModificationStart { get; set; } = ModificationStyle.SelectedOnly;
		/// <summary>Which way the first segment of new Cascading arrows goes.</summary>
		public Orientation PrpArrowStartOrnt { get; set; } = Orientation.Auto;
		/// <summary>Expanding a node expands its whole subtree.</summary>
		public bool RecursiveExpand { get; set; }
		public bool RouteArrows { get; set; }
		public bool SelectAfterCreate { get; set; } = true;
		public Color ShadowColor { get; set; } = Color.FromArgb(110, 110, 140);
		public ShadowsStyle ShadowsStyle { get; set; } = ShadowsStyle.OneLevel;
		public float ShadowOffset { get; set; } = 1;
		public bool ShowDisabledHandles { get; set; } = true;
		public bool ShowHandlesOnDrag { get; set; } = true;
		public bool ShowToolTips { get; set; } = true;
		public Brush TableBrush { get; set; } = new SolidBrush(Color.FromArgb(180, 160, 160));
		public string TableCaption { get; set; } = "Table";
		public float TableCaptionHeight { get; set; } = 5;
		public int TableColumnCount { get; set; } = 2;
		public int TableRowCount { get; set; } = 4;
		public float TableColumnWidth { get; set; } = 18;
		public Color TableFrameColor { get { return tablePen.Color; } set { tablePen = (Pen)tablePen.Clone(); tablePen.Color = value; tablePen.Brush = null; } }
		public Pen TablePen { get { return tablePen; } set { tablePen = value ?? new Pen(Color.Black, 0); } }
		public float TableRowHeight { get; set; } = 5;
		public TableStyle TableStyle { get; set; } = TableStyle.Rectangle;
		public bool TablesScrollable { get; set; }
		/// <summary>The text layout of new boxes and table cells (a live instance).</summary>
		public StringFormat TextFormat { get; set; }

		// ---- Contents -------------------------------------------------------------------------------
		public ChartObjectCollection Objects { get { return objects; } }
		public BoxCollection Boxes { get { return boxes; } }
		public ArrowCollection Arrows { get { return arrows; } }
		public TableCollection Tables { get { return tables; } }
		public ControlHostCollection ControlHosts { get { return hosts; } }
		public GroupCollection Groups { get { return groups; } }
		public Selection Selection { get { return selection; } }

		/// <summary>The selected object that receives the user's actions (the last one selected).</summary>
		public ChartObject ActiveObject
		{
			get { return active; }
			set { if (value == null) selection.Clear(); else selection.Change(value); }
		}

		public Box CreateBox(float x, float y, float width, float height)
		{
			var b = new Box(this) { rect = Helper.Normalize(new RectangleF(x, y, width, height)) };
			Add(b);
			return b;
		}

		public Table CreateTable(float x, float y, float width, float height)
		{
			var t = new Table(this, TableColumnCount, TableRowCount) { rect = Helper.Normalize(new RectangleF(x, y, width, height)) };
			Add(t);
			return t;
		}

		public ControlHost CreateControlHost(float x, float y, float width, float height)
		{
			Control c = null;
			if (DefaultControlType != null) try { c = (Control)Activator.CreateInstance(DefaultControlType); } catch { }
			var h = new ControlHost(this, c) { rect = Helper.Normalize(new RectangleF(x, y, width, height)) };
			Add(h);
			return h;
		}

		public Arrow CreateArrow(Node origin, Node destination)
		{
			var a = new Arrow(this, origin, destination);
			Add(a);
			return a;
		}

		/// <summary>Adds an object made outside the chart (a copy); arrows need their nodes added first.</summary>
		public void Add(ChartObject obj)
		{
			if (obj == null || obj.fc == this) return;
			obj.fc = this;
			objects.Add(obj);
			if (obj is Box b) boxes.Add(b);
			else if (obj is Table t) tables.Add(t);
			else if (obj is ControlHost h) hosts.Add(h);
			else if (obj is Arrow a)
			{
				arrows.Add(a);
				a.Origin.outgoing.Add(a);
				a.Destination.incoming.Add(a);
				if (a.ControlPoints.Count < 2) a.Route();
				if (a.Origin.hiddenByCollapse || !a.Origin.Expanded) UpdateCollapsed();
			}
			obj.OnAdded();
			Dirty = true;
			Invalidate();
		}

		/// <summary>Removes an object (and a node's arrows, and the objects attached to it) from the chart and the selection, raising *Deleted.</summary>
		public void DeleteObject(ChartObject obj) { Remove(obj, true); }

		internal void Remove(ChartObject obj, bool raise)
		{
			if (obj == null || obj.fc != this) return;
			if (obj is Node n)
			{
				foreach (Arrow a in new List<Arrow>(n.incoming)) Remove(a, raise);
				foreach (Arrow a in new List<Arrow>(n.outgoing)) Remove(a, raise);
			}
			if (obj.SubordinateGroup != null)
			{
				var g = obj.SubordinateGroup;
				var att = new List<ChartObject>(g.AttachedObjects);
				DestroyGroup(g);
				foreach (ChartObject o in att) Remove(o, raise);
			}
			if (obj.MasterGroup != null && obj is Node an) obj.MasterGroup.Detach(an);
			if (selection.Objects.Contains(obj)) selection.RemoveObject(obj);
			objects.Remove(obj);
			if (obj is Box b) boxes.Remove(b);
			else if (obj is Table t) tables.Remove(t);
			else if (obj is ControlHost h) hosts.Remove(h);
			else if (obj is Arrow a)
			{
				arrows.Remove(a);
				a.Origin.outgoing.Remove(a);
				a.Destination.incoming.Remove(a);
			}
			obj.OnRemoved();
			obj.fc = null;
			Dirty = true;
			if (raise)
			{
				if (obj is Table rt) TableDeleted?.Invoke(this, new TableEventArgs(rt));
				else if (obj is Arrow ra) ArrowDeleted?.Invoke(this, new ArrowEventArgs(ra));
			}
			Invalidate();
		}

		public void ClearAll()
		{
			selection.Objects.Clear();
			SetActive(null);
			foreach (ChartObject o in new List<ChartObject>(objects)) { o.OnRemoved(); o.fc = null; o.SubordinateGroup = null; o.MasterGroup = null; }
			objects.Clear(); boxes.Clear(); arrows.Clear(); tables.Clear(); hosts.Clear(); groups.Clear();
			undo?.Reset();
			Invalidate();
		}

		public Group CreateGroup(ChartObject mainObject)
		{
			if (mainObject == null || mainObject.SubordinateGroup != null) return null;
			var g = new Group(this, mainObject);
			mainObject.SubordinateGroup = g;
			groups.Add(g);
			return g;
		}

		public void DestroyGroup(Group group)
		{
			if (group == null || !groups.Remove(group)) return;
			group.DetachAll();
			group.MainObject.SubordinateGroup = null;
		}

		public Box FindBox(object tag) { foreach (Box b in boxes) if (Equals(b.Tag, tag)) return b; return null; }
		public ControlHost FindControlHost(object tag) { foreach (ControlHost h in hosts) if (Equals(h.Tag, tag)) return h; return null; }
		public Group FindGroup(object tag) { foreach (Group g in groups) if (Equals(g.Tag, tag)) return g; return null; }

		/// <summary>The topmost shown box at a document point, or null.</summary>
		public Box GetBoxAt(PointF p) { return TopNodeAt<Box>(p); }

		private T TopNodeAt<T>(PointF p) where T : Node
		{
			for (int i = objects.Count - 1; i >= 0; i--)
				if (objects[i] is T n && n.Shown && n.HitTest(p, 0)) return n;
			return null;
		}

		/// <summary>Routes every arrow around the other nodes (see Routing.cs); one with no way round goes straight.</summary>
		public void RouteAllArrows() { foreach (Arrow a in arrows) if (!Router.Route(a)) a.Route(); Invalidate(); }

		// ---- Collapsing and expanding trees ----------------------------------------------------------
		/// <summary>Hides the nodes below collapsed nodes and shows the rest.</summary>
		internal void UpdateCollapsed()
		{
			var hidden = new HashSet<Node>();
			foreach (ChartObject o in objects)
				if (o is Node n && !n.Expanded) HideBelow(n, n, hidden);
			foreach (ChartObject o in objects)
				if (o is Node n)
				{
					bool h = hidden.Contains(n);
					if (n.hiddenByCollapse != h)
					{
						n.hiddenByCollapse = h;
						if (h && selection.Objects.Contains(n)) selection.RemoveObject(n);
						if (n is ControlHost ch) ch.Place();
					}
				}
			foreach (Arrow a in arrows) if (!a.Shown && selection.Objects.Contains(a)) selection.RemoveObject(a);
			Invalidate();
		}

		private static void HideBelow(Node n, Node start, HashSet<Node> hidden)
		{
			foreach (Arrow a in n.outgoing)
			{
				Node d = a.Destination;
				if (d != start && hidden.Add(d)) HideBelow(d, start, hidden);
			}
		}

		/// <summary>Expands or collapses a node as the user's click on its expander does, raising TreeExpanded or TreeCollapsed.</summary>
		internal void ToggleExpand(Node n)
		{
			if (n.Expanded) { n.Collapse(); TreeCollapsed?.Invoke(this, new NodeEventArgs(n)); }
			else
			{
				if (RecursiveExpand) ExpandAll(n, new HashSet<Node>());
				n.Expand();
				TreeExpanded?.Invoke(this, new NodeEventArgs(n));
			}
		}

		private static void ExpandAll(Node n, HashSet<Node> seen)
		{
			if (!seen.Add(n)) return;
			foreach (Arrow a in n.outgoing) { a.Destination.Expanded = true; ExpandAll(a.Destination, seen); }
		}

		// ---- Selection and activation -----------------------------------------------------------------
		internal bool ConfirmSelect(ChartObject obj)
		{
			if (obj is Arrow a && ArrowSelecting != null) { var e = new ArrowConfirmArgs(a); ArrowSelecting(this, e); return e.Confirm; }
			return true;
		}

		internal void OnSelectionChanged(ChartObject newActive)
		{
			SetActive(newActive);
			SelectionChanged?.Invoke(this, EventArgs.Empty);
			Invalidate();
		}

		private void SetActive(ChartObject obj)
		{
			if (active == obj) return;
			ChartObject old = active;
			active = obj;
			if (old is Box ob) BoxDeactivated?.Invoke(this, new BoxEventArgs(ob));
			else if (old is Table ot) TableDeactivated?.Invoke(this, new TableEventArgs(ot));
			else if (old is Arrow oa) ArrowDeactivated?.Invoke(this, new ArrowEventArgs(oa));
			else if (old is ControlHost oh) ControlHostDeactivated?.Invoke(this, new ControlHostEventArgs(oh));
			if (obj is Box nb) BoxActivated?.Invoke(this, new BoxEventArgs(nb));
			else if (obj is Table nt) TableActivated?.Invoke(this, new TableEventArgs(nt));
			else if (obj is Arrow na) ArrowActivated?.Invoke(this, new ArrowEventArgs(na));
			else if (obj is ControlHost nh) ControlHostActivated?.Invoke(this, new ControlHostEventArgs(nh));
		}

		// ---- Document coordinates, zoom and scrolling ---------------------------------------------------
		/// <summary>The unit of document coordinates.</summary>
		public GraphicsUnit MeasureUnit
		{
			get { return unit; }
			set { unit = value; UpdateScrollBars(); PlaceHosts(); Invalidate(); }
		}

		/// <summary>The document's area in document units; scrolling stays inside it.</summary>
		public RectangleF DocExtents
		{
			get { return docExtents; }
			set { docExtents = Helper.Normalize(value); SetScroll(scrollX, scrollY, true); }
		}

		/// <summary>Zoom in percent.</summary>
		public float ZoomFactor
		{
			get { return zoom; }
			set { zoom = Math.Max(1, Math.Min(value, 5000)); SetScroll(scrollX, scrollY, true); }
		}

		public float ScrollY { get { return scrollY; } set { SetScroll(scrollX, value, true); } }
		public void ScrollTo(float x, float y) { SetScroll(x, y, true); }

		public ScrollBar HScrollBar { get { return hScroll; } }
		public ScrollBar VScrollBar { get { return vScroll; } }

		/// <summary>Pixels per document unit at 100% zoom.</summary>
		internal float UnitPixels
		{
			get
			{
				switch (unit)
				{
					case GraphicsUnit.Millimeter: return dpi / 25.4f;
					case GraphicsUnit.Inch: return dpi;
					case GraphicsUnit.Point: return dpi / 72;
					case GraphicsUnit.Document: return dpi / 300;
					default: return 1;
				}
			}
		}

		/// <summary>Pixels per document unit at the current zoom.</summary>
		internal new float Scale { get { return UnitPixels * zoom / 100; } }

		internal SizeF PixelsToDoc(float w, float h) { return new SizeF(w / UnitPixels, h / UnitPixels); }

		public Point DocToClient(PointF p)
		{
			return new Point((int)Math.Round((p.X - scrollX) * Scale), (int)Math.Round((p.Y - scrollY) * Scale));
		}

		public Rectangle DocToClient(RectangleF r)
		{
			Point a = DocToClient(r.Location), b = DocToClient(new PointF(r.Right, r.Bottom));
			return Rectangle.FromLTRB(a.X, a.Y, b.X, b.Y);
		}

		public PointF ClientToDoc(Point p) { return new PointF(p.X / Scale + scrollX, p.Y / Scale + scrollY); }

		/// <summary>The client area left for the document (without the scroll bars).</summary>
		internal Size ViewSize
		{
			get
			{
				return new Size(ClientSize.Width - (vScroll.Visible ? vScroll.Width : 0), ClientSize.Height - (hScroll.Visible ? hScroll.Height : 0));
			}
		}

		private void SetScroll(float x, float y, bool updateBars)
		{
			Size v = ViewSize;
			float maxX = Math.Max(docExtents.Left, docExtents.Right - v.Width / Scale);
			float maxY = Math.Max(docExtents.Top, docExtents.Bottom - v.Height / Scale);
			scrollX = Math.Max(docExtents.Left, Math.Min(x, maxX));
			scrollY = Math.Max(docExtents.Top, Math.Min(y, maxY));
			if (updateBars) UpdateScrollBars();
			PlaceHosts();
			Invalidate();
		}

		/// <summary>Shows the scroll bars the document needs and sets their ranges from the extents, zoom and scroll position.</summary>
		internal void UpdateScrollBars()
		{
			if (hScroll == null || vScroll == null) return;
			float s = Scale;
			int docW = (int)Math.Ceiling(docExtents.Width * s), docH = (int)Math.Ceiling(docExtents.Height * s);
			int cw = ClientSize.Width, ch = ClientSize.Height, sw = SystemInformation.VerticalScrollBarWidth, sh = SystemInformation.HorizontalScrollBarHeight;
			bool needH = docW > cw, needV = docH > ch;
			if (needH && !needV) needV = docH > ch - sh;
			if (needV && !needH) needH = docW > cw - sw;
			int vw = cw - (needV ? sw : 0), vh = ch - (needH ? sh : 0);
			hScroll.Visible = needH; vScroll.Visible = needV;
			hScroll.Bounds = new Rectangle(0, ch - sh, Math.Max(0, vw), sh);
			vScroll.Bounds = new Rectangle(cw - sw, 0, sw, Math.Max(0, vh));
			float maxX = Math.Max(docExtents.Left, docExtents.Right - vw / s), maxY = Math.Max(docExtents.Top, docExtents.Bottom - vh / s);
			scrollX = Math.Max(docExtents.Left, Math.Min(scrollX, maxX));
			scrollY = Math.Max(docExtents.Top, Math.Min(scrollY, maxY));
			SetBar(hScroll, docW, vw, (int)Math.Round((scrollX - docExtents.Left) * s));
			SetBar(vScroll, docH, vh, (int)Math.Round((scrollY - docExtents.Top) * s));
		}

		private static void SetBar(ScrollBar bar, int total, int view, int value)
		{
			bar.Minimum = 0;
			bar.Maximum = Math.Max(0, total);
			bar.LargeChange = Math.Max(1, view);
			bar.SmallChange = Math.Max(1, view / 10);
			bar.Value = Math.Max(0, Math.Min(value, Math.Max(0, total - view + 1)));
		}

		/// <summary>The vertical bar, whose Scroll event a scroll by the mouse wheel raises too.</summary>
		private class VBar : System.Windows.Forms.VScrollBar { internal void RaiseScroll(ScrollEventArgs e) { OnScroll(e); } }

		internal void KeepScrollBarsOnTop() { hScroll.BringToFront(); vScroll.BringToFront(); }

		private void PlaceHosts() { foreach (ControlHost h in hosts) h.Place(); }

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			SetScroll(scrollX, scrollY, true);
		}

		protected override void OnClientSizeChanged(EventArgs e)
		{
			base.OnClientSizeChanged(e);
			SetScroll(scrollX, scrollY, true);
		}

		protected override void OnLayout(LayoutEventArgs e)
		{
			base.OnLayout(e);
			UpdateScrollBars();
		}

		/// <summary>Sets the document extents to the objects' bounds plus a margin.</summary>
		public void FitDocToObjects(float margin, bool shownOnly)
		{
			RectangleF r = RectangleF.Empty;
			foreach (ChartObject o in objects)
			{
				if (shownOnly && !o.Shown) continue;
				RectangleF b = o.Bounds;
				r = r.IsEmpty ? b : RectangleF.Union(r, b);
			}
			if (r.IsEmpty) return;
			r.Inflate(margin, margin);
			DocExtents = r;
		}

		public void FitDocToObjects(float margin) { FitDocToObjects(margin, false); }

		/// <summary>Scrolls so that the object is in view (centred when it was out of view).</summary>
		public void BringIntoView(ChartObject obj)
		{
			if (obj == null) return;
			RectangleF b = obj.Bounds;
			Size v = ViewSize;
			var view = new RectangleF(scrollX, scrollY, v.Width / Scale, v.Height / Scale);
			if (view.Contains(b)) return;
			ScrollTo(b.X + b.Width / 2 - view.Width / 2, b.Y + b.Height / 2 - view.Height / 2);
		}

		/// <summary>Zooms so that all objects fit in the view and scrolls to them.</summary>
		public void ZoomToFit()
		{
			RectangleF r = RectangleF.Empty;
			foreach (ChartObject o in objects) if (o.Shown) r = r.IsEmpty ? o.Bounds : RectangleF.Union(r, o.Bounds);
			if (r.IsEmpty) return;
			r.Inflate(2, 2);
			Size v = new Size(ClientSize.Width - SystemInformation.VerticalScrollBarWidth, ClientSize.Height - SystemInformation.HorizontalScrollBarHeight);
			zoom = Math.Max(1, Math.Min(v.Width / (r.Width * UnitPixels), v.Height / (r.Height * UnitPixels)) * 100);
			UpdateScrollBars();
			ScrollTo(r.X, r.Y);
		}
	}
}
