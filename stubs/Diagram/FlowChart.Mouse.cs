// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: mouse and keyboard interaction.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		private enum Drag { None, Click, Move, Resize, CreateNode, CreateArrow, Rubber, Expander, TableScroll }
		private Drag drag;
		private MouseButtons dragButton;
		private Point downClient;
		private PointF downDoc, curDoc;
		private ChartObject downObj;
		private int handle, createKind, dblClicks;
		private bool moved;
		private RectangleF origRect;
		private Dictionary<Node, RectangleF> moving;
		internal Dictionary<Arrow, PointF[]> movingArrows;
		private ToolTip toolTip;
		private string shownTip;
		private TextBox editBox;
		private ChartObject edited;

		/// <summary>The topmost shown node at a document point, else the topmost arrow there, or null.</summary>
		internal ChartObject ObjectAt(PointF p)
		{
			ChartObject n = NodeAt(p);
			if (n != null) return n;
			float tol = PixDoc(3);
			for (int i = objects.Count - 1; i >= 0; i--)
				if (objects[i] is Arrow a && a.Shown && a.HitTest(p, tol)) return a;
			return null;
		}

		private Node NodeAt(PointF p)
		{
			for (int i = objects.Count - 1; i >= 0; i--)
				if (objects[i] is Node n && n.Shown && n.HitTest(p, 0)) return n;
			return null;
		}

		/// <summary>The index of the resize handle of a selected node under the point (see Node.HandlePoints), or -1.</summary>
		private int HandleAt(Node n, PointF p)
		{
			PointF[] h = n.HandlePoints();
			float tol = PixDoc(5);
			for (int i = 0; i < h.Length; i++)
				if (Math.Abs(p.X - h[i].X) <= tol && Math.Abs(p.Y - h[i].Y) <= tol && (n.EnabledHandles & (Handles)(1 << i)) != 0) return i;
			return -1;
		}

		private bool CanCreateNodes { get { return Behavior != BehaviorType.Modify && Behavior != BehaviorType.CreateArrows; } }
		private bool CanCreateArrows { get { return Behavior == BehaviorType.FlowChart || Behavior == BehaviorType.CreateArrows || Behavior == BehaviorType.CreateBoxesAndTables; } }

		protected override void OnMouseDown(MouseEventArgs e)
		{
			EndInplaceEdit(true);
			base.OnMouseDown(e);
			if (!Focused) Focus();
			downClient = e.Location;
			downDoc = curDoc = ClientToDoc(e.Location);
			dragButton = e.Button; moved = false; downObj = null; moving = null; movingArrows = null;
			dblClicks = e.Clicks;
			drag = Drag.Click;
			PointF p = downDoc;
			if (e.Button == MouseButtons.Left)
				foreach (ChartObject o in selection.Objects)
					if (o is Node sn && sn.Shown && !sn.Locked && (handle = HandleAt(sn, p)) >= 0)
					{ drag = Drag.Resize; downObj = sn; origRect = sn.rect; Capture = true; return; }
			if (BoxesExpandable)
				for (int i = objects.Count - 1; i >= 0; i--)
					if (objects[i] is Node xn && xn.Shown && xn.outgoing.Count > 0 && xn.ExpanderRect(PixDoc(9)).Contains(p))
					{ drag = Drag.Expander; downObj = xn; return; }
			downObj = ObjectAt(p);
			if (downObj is Table t && t.Scrollable && (t.ScrollButton(0).Contains(p) || t.ScrollButton(1).Contains(p)))
			{ drag = Drag.TableScroll; return; }
			// A locked node is background for drawing new nodes on it (a click still clicks it).
			bool onLocked = downObj is Node ln && ln.Locked && CanCreateNodes;
			if (e.Button == MouseButtons.Left && downObj is Node n && !onLocked)
			{
				if (n.Selected || Behavior == BehaviorType.Modify || !CanCreateArrows)
					drag = n.Locked || (n.EnabledHandles & Handles.Move) == 0 && !n.Selected ? Drag.Click : Drag.Move;
				else if (!n.Locked) drag = Drag.CreateArrow;
			}
			else if (downObj == null || onLocked)
			{
				bool right = e.Button == MouseButtons.Right, left = e.Button == MouseButtons.Left;
				switch (Behavior)
				{
					case BehaviorType.CreateBoxesAndTables:
						if (left || right) { drag = Drag.CreateNode; createKind = right ? 1 : 0; } break;
					case BehaviorType.FlowChart: case BehaviorType.CreateBox:
						if (left) { drag = Drag.CreateNode; createKind = 0; } break;
					case BehaviorType.CreateTable: if (left) { drag = Drag.CreateNode; createKind = 1; } break;
					case BehaviorType.CreateControlHost: if (left) { drag = Drag.CreateNode; createKind = 2; } break;
					case BehaviorType.Modify: case BehaviorType.CreateArrows: if (left) drag = Drag.Rubber; break;
				}
			}
			Capture = true;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			PointF p = ClientToDoc(e.Location);
			if (drag == Drag.None) { UpdateHover(p); return; }
			curDoc = p;
			if (!moved && Math.Abs(e.X - downClient.X) < 3 && Math.Abs(e.Y - downClient.Y) < 3) return;
			moved = true;
			float dx = p.X - downDoc.X, dy = p.Y - downDoc.Y;
			if (drag == Drag.Move)
			{
				if (moving == null) StartMove();
				foreach (var kv in moving)
				{
					RectangleF r = kv.Value; r.Offset(dx, dy);
					kv.Key.SetRect(r);
				}
				foreach (var kv in movingArrows)
				{
					kv.Key.ControlPoints.Clear();
					foreach (PointF q in kv.Value) kv.Key.ControlPoints.Add(q);
					kv.Key.Offset(dx, dy);
				}
			}
			else if (drag == Drag.Resize)
			{
				RectangleF r = origRect;
				float l = r.Left, t = r.Top, rt = r.Right, b = r.Bottom, min = PixDoc(6);
				if (handle == 0 || handle == 3 || handle == 7) l = Math.Min(l + dx, rt - min);
				if (handle == 1 || handle == 2 || handle == 5) rt = Math.Max(rt + dx, l + min);
				if (handle == 0 || handle == 1 || handle == 4) t = Math.Min(t + dy, b - min);
				if (handle == 2 || handle == 3 || handle == 6) b = Math.Max(b + dy, t + min);
				((Node)downObj).SetRect(RectangleF.FromLTRB(l, t, rt, b));
			}
			Invalidate();
		}

		/// <summary>Collects what a drag moves: the selected nodes if the dragged node is selected (else just it), less those attached to another moved node,
		/// and the arrows whose two ends move with them, which move whole.</summary>
		private void StartMove()
		{
			moving = new Dictionary<Node, RectangleF>();
			var set = new List<Node>();
			if (downObj.Selected) { foreach (ChartObject o in selection.Objects) if (o is Node n && !n.Locked) set.Add(n); }
			else set.Add((Node)downObj);
			foreach (Node n in set)
			{
				bool follows = false;
				for (Group g = n.MasterGroup; g != null && !follows; g = g.MainObject.MasterGroup)
					if (g.MainObject is Node m && set.Contains(m)) follows = true;
				if (!follows) moving[n] = n.rect;
			}
			var all = new HashSet<Node>();
			foreach (Node n in moving.Keys) AddWithAttached(n, all);
			movingArrows = new Dictionary<Arrow, PointF[]>();
			foreach (Arrow a in arrows)
				if (all.Contains(a.Origin) && all.Contains(a.Destination)) movingArrows[a] = a.ControlPoints.ToArray();
		}

		private static void AddWithAttached(Node n, HashSet<Node> all)
		{
			if (!all.Add(n) || n.SubordinateGroup == null) return;
			foreach (ChartObject o in n.SubordinateGroup.AttachedObjects) if (o is Node m) AddWithAttached(m, all);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			Capture = false;
			Drag d = drag;
			drag = Drag.None;
			if (d == Drag.None) return;
			PointF p = ClientToDoc(e.Location);
			if (!moved || d == Drag.Click || d == Drag.Expander || d == Drag.TableScroll) Clicked(p, e, d);
			else switch (d)
				{
					case Drag.Move:
					case Drag.Resize:
						Dirty = true;
						foreach (Node n in d == Drag.Move && moving != null ? new List<Node>(moving.Keys) : new List<Node> { (Node)downObj })
						{
							if (n is Box b) BoxModified?.Invoke(this, new BoxMouseArgs(b, e.Button, p.X, p.Y));
						}
						break;
					case Drag.CreateNode: CreateNode(Helper.Normalize(RectangleF.FromLTRB(downDoc.X, downDoc.Y, p.X, p.Y))); break;
					case Drag.CreateArrow: CreateArrowTo((Node)downObj, NodeAt(p), p); break;
					case Drag.Rubber:
						var r = Helper.Normalize(RectangleF.FromLTRB(downDoc.X, downDoc.Y, p.X, p.Y));
						if ((ModifierKeys & Keys.Control) == 0) selection.Clear();
						foreach (ChartObject o in new List<ChartObject>(objects))
							if (o.Shown && r.Contains(o.Bounds)) selection.AddObject(o);
						break;
				}
			moving = null; movingArrows = null;
			Invalidate();
		}

		/// <summary>A press and release without dragging: raises Control.Click, then selects and raises the diagram's click events.</summary>
		private void Clicked(PointF p, MouseEventArgs e, Drag d)
		{
			OnClick(EventArgs.Empty);
			OnMouseClick(e);
			bool dbl = dblClicks >= 2;
			if (dbl) { OnDoubleClick(EventArgs.Empty); OnMouseDoubleClick(e); }
			if (d == Drag.Expander) { ToggleExpand((Node)downObj); return; }
			if (d == Drag.TableScroll)
			{
				var t = (Table)downObj;
				t.CurrScrollRow += t.ScrollButton(0).Contains(p) ? -1 : 1;
				return;
			}
			ChartObject o = downObj;
			if (o == null)
			{
				if (e.Button == MouseButtons.Left && (ModifierKeys & Keys.Control) == 0) selection.Clear();
				if (!dbl) DocClicked?.Invoke(this, new MousePosArgs(e.Button, p.X, p.Y));
				return;
			}
			if (e.Button == MouseButtons.Left)
			{
				if ((ModifierKeys & Keys.Control) != 0) o.Selected = !o.Selected;
				else selection.Change(o);
			}
			if (o is Box b)
			{
				if (!dbl) BoxClicked?.Invoke(this, new BoxMouseArgs(b, e.Button, p.X, p.Y));
				if (dbl && AllowInplaceEdit && !b.Locked) StartInplaceEdit(b, -1, -1);
			}
			else if (o is Table t)
			{
				int col, row;
				t.CellAt(p, out col, out row);
				var args = new TableMouseArgs(t, e.Button, col, row, p.X - t.rect.X, p.Y - t.rect.Y);
				(dbl ? TableDblClicked : TableClicked)?.Invoke(this, args);
				if (!dbl && row >= 0 && col >= 0) TableCellClicked?.Invoke(this, args);
				if (dbl && AllowInplaceEdit && !t.Locked) StartInplaceEdit(t, col, row);
			}
		}

		private void CreateNode(RectangleF r)
		{
			if (r.Width < PixDoc(4) || r.Height < PixDoc(4)) return;
			Node n;
			if (createKind == 1)
			{
				var t = new Table(this, TableColumnCount, TableRowCount) { rect = r };
				Add(t); n = t;
			}
			else if (createKind == 2)
			{
				Control c = null;
				if (DefaultControlType != null) try { c = (Control)Activator.CreateInstance(DefaultControlType); } catch { }
				var h = new ControlHost(this, c) { rect = r };
				Add(h); n = h;
			}
			else
			{
				var b = new Box(this) { rect = r };
				Add(b); n = b;
			}
			if (SelectAfterCreate) selection.Change(n);
			if (n is Box nb) BoxCreated?.Invoke(this, new BoxEventArgs(nb));
			else if (n is Table nt) TableCreated?.Invoke(this, new TableEventArgs(nt));
			else ControlHostCreated?.Invoke(this, new ControlHostEventArgs((ControlHost)n));
		}

		/// <summary>Draws an arrow from the node (and table row) where the drag began to the one at p.</summary>
		private void CreateArrowTo(Node origin, Node target, PointF p)
		{
			if (target == null || (target == origin && !AllowRefLinks)) return;
			if (!AllowLinksRepeat) foreach (Arrow x in origin.outgoing) if (x.Destination == target) return;
			var a = new Arrow(this, origin, target) { OrgRow = RowAt(origin, downDoc), DstRow = RowAt(target, p) };
			// Creating asks for the new arrow, Attaching for joining it to the target node.
			if (ArrowCreating != null) { var c = new AttachConfirmArgs(a, origin, target); ArrowCreating(this, c); if (!c.Confirm) return; }
			if (ArrowAttaching != null) { var c = new AttachConfirmArgs(a, origin, target); ArrowAttaching(this, c); if (!c.Confirm) return; }
			Add(a);
			if (SelectAfterCreate) selection.Change(a);
			ArrowCreated?.Invoke(this, new ArrowEventArgs(a));
		}

		private static int RowAt(Node n, PointF p)
		{
			int column, row = -1;
			if (n is Table t) t.CellAt(p, out column, out row);
			return row;
		}

		private void DrawDragFeedback(Graphics g)
		{
			if (!moved) return;
			using (var pen = new System.Drawing.Pen(Color.Black, 0) { DashStyle = DashStyle.Dash })
			{
				var r = Helper.Normalize(RectangleF.FromLTRB(downDoc.X, downDoc.Y, curDoc.X, curDoc.Y));
				if (drag == Drag.CreateNode || drag == Drag.Rubber) g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
				else if (drag == Drag.CreateArrow)
				{
					Node t = NodeAt(curDoc);
					pen.DashStyle = DashStyle.Solid;
					if (t == null || t == downObj) pen.Color = Color.Gray;
					g.DrawLine(pen, ((Node)downObj).EdgePoint(curDoc), curDoc);
				}
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			if (toolTip != null) toolTip.Hide(this);
			shownTip = null;
		}

		private void UpdateHover(PointF p)
		{
			Cursor c = CurPointer;
			foreach (ChartObject o in selection.Objects)
				if (o is Node sn && sn.Shown && !sn.Locked)
				{
					int h = HandleAt(sn, p);
					if (h >= 0) { c = h == 0 || h == 2 ? CurMainDgnlResize : h == 1 || h == 3 ? CurSecDgnlResize : h == 4 || h == 6 ? CurVertResize : CurHorzResize; break; }
				}
			ChartObject over = ObjectAt(p);
			if (c == CurPointer && over is Node n)
				c = n.Selected && !n.Locked ? CurModify : CanCreateArrows && !n.Locked ? CurArrowStart : CurPointer;
			if (c != null && Cursor != c) Cursor = c;
			if (ShowToolTips)
			{
				string tip = over == null ? null : over.ToolTip;
				if (toolTip == null && tip != null) toolTip = new ToolTip();
				if (toolTip != null && tip != shownTip)
				{
					// Mono's ToolTip shows a text given while the mouse is inside the control only once the mouse comes back in, so the tip is shown here.
					shownTip = tip;
					toolTip.Hide(this);
					if (!string.IsNullOrEmpty(tip)) { Point m = DocToClient(p); toolTip.Show(tip, this, m.X + 12, m.Y + 20, 5000); }
				}
			}
		}

		/// <summary>The chart acts on right clicks itself: a context menu of a control around it (a ruler's) is not shown
		/// for clicks in the chart.</summary>
		protected override void WndProc(ref Message m)
		{
			const int WM_CONTEXTMENU = 0x7B;
			if (m.Msg == WM_CONTEXTMENU && ContextMenu == null && ContextMenuStrip == null) return;
			base.WndProc(ref m);
		}

		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			int old = vScroll.Value;
			ScrollTo(scrollX, scrollY - e.Delta / 120f * ViewSize.Height / Scale / 10);
			if (vScroll.Value != old)
				vScroll.RaiseScroll(new ScrollEventArgs(e.Delta > 0 ? ScrollEventType.SmallDecrement : ScrollEventType.SmallIncrement, old, vScroll.Value, ScrollOrientation.VerticalScroll));
		}

		// Windows offers a dragged Bitmap under DataFormats.Bitmap too; Mono only under its type name.
		protected override void OnDragOver(DragEventArgs e) { OfferBitmap(e.Data); base.OnDragOver(e); }
		protected override void OnDragDrop(DragEventArgs e) { OfferBitmap(e.Data); base.OnDragDrop(e); }

		private static void OfferBitmap(IDataObject d)
		{
			if (d != null && !d.GetDataPresent(DataFormats.Bitmap) && d.GetData(typeof(Bitmap)) is Bitmap b) d.SetData(DataFormats.Bitmap, b);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			if (e.KeyCode == Keys.Delete && !e.Handled && editBox == null) DeleteSelection();
		}

		/// <summary>Deletes the selected objects the *Deleting events allow, raising *Deleted.</summary>
		internal void DeleteSelection()
		{
			foreach (ChartObject o in new List<ChartObject>(selection.Objects))
			{
				if (o.fc != this || o.Locked) continue;
				bool ok = true;
				if (o is Box b && BoxDeleting != null) { var c = new BoxConfirmArgs(b); BoxDeleting(this, c); ok = c.Confirm; }
				else if (o is Table t && TableDeleting != null) { var c = new TableConfirmArgs(t); TableDeleting(this, c); ok = c.Confirm; }
				else if (o is Arrow a && ArrowDeleting != null) { var c = new ArrowConfirmArgs(a); ArrowDeleting(this, c); ok = c.Confirm; }
				if (ok) Remove(o, true);
			}
		}

		// ---- In-place editing of box text and table cells --------------------------------------------------
		private int editCol, editRow;

		private void StartInplaceEdit(ChartObject o, int col, int row)
		{
			RectangleF r;
			string text;
			if (o is Box b)
			{
				r = b.rect; text = b.Text;
			}
			else
			{
				var t = (Table)o;
				if (TableInplaceEditing != null) { var c = new TableConfirmArgs(t); TableInplaceEditing(this, c); if (!c.Confirm) return; }
				if (row < 0 || col < 0) { r = new RectangleF(t.rect.X, t.rect.Y, t.rect.Width, t.CaptionHeight); text = t.Caption; }
				else { r = t.CellRect(col, row); text = t[col, row].Text; }
			}
			edited = o; editCol = col; editRow = row;
			editBox = new TextBox { Multiline = o is Box, Text = text, Font = InplaceEditFont ?? base.Font, Bounds = DocToClient(r) };
			editBox.KeyDown += (s, e) =>
			{
				if (e.KeyCode == Keys.Escape) EndInplaceEdit(false);
				else if (e.KeyCode == Keys.Enter && !e.Shift) { e.SuppressKeyPress = true; EndInplaceEdit(true); }
			};
			editBox.LostFocus += (s, e) => EndInplaceEdit(true);
			Controls.Add(editBox);
			editBox.BringToFront();
			editBox.Focus();
			editBox.SelectAll();
		}

		private void EndInplaceEdit(bool accept)
		{
			if (editBox == null) return;
			TextBox tb = editBox; editBox = null;
			if (accept)
			{
				if (edited is Box b) b.Text = tb.Text;
				else if (edited is Table t) { if (editRow < 0 || editCol < 0) t.Caption = tb.Text; else t[editCol, editRow].Text = tb.Text; }
				Dirty = true;
			}
			if (tb.Focused) Focus();
			Controls.Remove(tb);
			tb.Dispose();
			edited = null;
			Invalidate();
		}
	}
}
