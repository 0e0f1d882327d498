/*
 * Tests of the tree layout sample form: each test opens the form, takes its first chart box as the
 * root, and grows the tree through the form's add-child handler, its context menu, a picture
 * dropped on a box or a box drawn by dragging. The assertions check the arrangement: the root
 * stays put, each child sits 10 units below its parent, siblings sit 5 units apart, and each
 * joining arrow has four control points. Collapsing, moving, deleting and printing are also
 * checked, and the form is disposed after each test.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;
using TreeLayoutSample;

[TestFixture]
public class TreeLayoutSampleTests
{
	MainForm form;
	FlowChart fc;
	Box root;

	[SetUp]
	public void Open()
	{
		form = new MainForm();
		form.Show();
		// DoEvents processes the messages queued by Show before the chart's boxes are read.
		Application.DoEvents();
		fc = UI.Field<FlowChart>(form, "fc");
		root = fc.Boxes[0];
	}

	[TearDown]
	public void Close() { form.Dispose(); }

	static PointF Mid(RectangleF r) { return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

	/// <summary>
	/// The private addChild method is called directly and returns the new box.
	/// </summary>
	Box AddChild(Box parent) { return (Box)UI.Call(form, "addChild", parent); }

	/// <summary>Right-clicks a box and picks "Add child" in the menu that opens, as Mono's menu does on a click.</summary>
	Box AddChildByMenu(Box parent)
	{
		ContextMenu cm = UI.Field<ContextMenu>(form, "cmNode");
		// pick is declared first so the delegate can remove itself, and later right-clicks then
		// open the menu without picking.
		EventHandler pick = null;
		pick = delegate
		{
			cm.Popup -= pick;
			// BeginInvoke defers the pick until after Popup returns and the menu's own loop is
			// running; the first menu item is the one executed.
			form.BeginInvoke((MethodInvoker)delegate { UI.Call(UI.Field<object>(cm, "tracker"), "ExecFocusedItem", cm, cm.MenuItems[0]); });
		};
		cm.Popup += pick;
		UI.Click(fc, Mid(parent.BoundingRect), MouseButtons.Right);
		// The box just added is the chart's active object.
		return (Box)fc.ActiveObject;
	}

	/// <summary>Drags data over the chart to a document point and drops it there; returns the effect DragOver allowed.</summary>
	DragDropEffects Drop(object data, PointF doc)
	{
		// The point goes from document to client to screen coordinates, because DragEventArgs
		// carries screen coordinates.
		Point s = fc.PointToScreen(fc.DocToClient(doc));
		var e = new DragEventArgs(new DataObject(data), 0, s.X, s.Y, DragDropEffects.Move, DragDropEffects.None);
		UI.Call(fc, "OnDragOver", e);
		// As in a real drag, the drop is sent only when DragOver has allowed an effect.
		if (e.Effect != DragDropEffects.None) UI.Call(fc, "OnDragDrop", e);
		return e.Effect;
	}

	[Test]
	public void AddChildByMenuArrangesTheTree()
	{
		Box a = AddChildByMenu(root), b = AddChildByMenu(root);
		Assert.AreSame(b, fc.Selection.Objects[0]);
		// Two children leave the root at (50, 15, 18, 10).
		Assert.AreEqual(new RectangleF(50, 15, 18, 10), root.BoundingRect);
		foreach (Box c in new[] { a, b })
		{
			Assert.AreSame(root, c.IncomingArrows[0].Origin);
			Assert.AreEqual(4, c.IncomingArrows[0].ControlPoints.Count);
			Assert.AreEqual(root.BoundingRect.Bottom + 10, c.BoundingRect.Top, 0.01);
		}
		// The second child starts 5 units after the first child's right edge.
		Assert.AreEqual(a.BoundingRect.Right + 5, b.BoundingRect.Left, 0.01);
	}

	[Test]
	public void DroppingAPictureOnABoxAddsAChildWithIt()
	{
		Image img = UI.Field<PictureBox>(form, "pb2").Image;
		// The point (120, 90) is over no box, so the drop is refused; over the root it is allowed
		// as Move.
		Assert.AreEqual(DragDropEffects.None, Drop(img, new PointF(120, 90)));
		Assert.AreEqual(DragDropEffects.Move, Drop(img, Mid(root.BoundingRect)));
		Assert.AreEqual(2, fc.Boxes.Count);
		Box child = fc.Boxes[1];
		Assert.AreSame(root, child.IncomingArrows[0].Origin);
		Assert.AreSame(img, child.Picture);
		Assert.AreEqual("id: 1", child.Text);
	}

	[Test]
	public void ADrawnBoxBecomesAChildOfTheRoot()
	{
		UI.Drag(fc, new PointF(100, 60), new PointF(130, 80));
		Assert.AreEqual(2, fc.Boxes.Count);
		Box child = fc.Boxes[1];
		Assert.AreSame(root, child.IncomingArrows[0].Origin);
		// A tolerance of 0.3 covers the rounding of document points to whole pixels during the
		// drag.
		Assert.AreEqual(30, child.BoundingRect.Width, 0.3);
		Assert.AreEqual(20, child.BoundingRect.Height, 0.3);
		Assert.AreEqual("right-click me!", child.Text);
	}

	[Test]
	public void CollapsingAndExpandingRearrangesTheTree()
	{
		Box a = AddChild(root);
		AddChild(a);
		Box a2 = AddChild(a), b = AddChild(root);
		float wide = b.BoundingRect.Left;
		// The expander is hit 1.8 units in from the box's bottom-right corner.
		PointF expander = new PointF(a.BoundingRect.Right - 1.8f, a.BoundingRect.Bottom - 1.8f);
		UI.Click(fc, expander);
		Assert.IsFalse(a.Expanded);
		// Once a is collapsed its children take no width, so b moves up to 5 units after a's right
		// edge.
		Assert.AreEqual(a.BoundingRect.Right + 5, b.BoundingRect.Left, 0.01);
		UI.Click(fc, expander);
		Assert.AreEqual(wide, b.BoundingRect.Left, 0.01);
		Assert.AreEqual(a2.BoundingRect.Right + 5, b.BoundingRect.Left, 0.01);
	}

	[Test]
	public void ChildrenFollowTheirMovedParent()
	{
		Box a = AddChild(root), a1 = AddChild(a);
		PointF from = Mid(a.BoundingRect);
		// The click selects a first, so the drag that follows moves the box.
		UI.Click(fc, from);
		UI.Drag(fc, from, new PointF(from.X + 30, from.Y + 20));
		Assert.AreEqual(from.X + 30, Mid(a.BoundingRect).X, 0.3);
		// The child keeps its parent's left edge and stays 10 units below it.
		Assert.AreEqual(a.BoundingRect.Left, a1.BoundingRect.Left, 0.01);
		Assert.AreEqual(a.BoundingRect.Bottom + 10, a1.BoundingRect.Top, 0.01);
	}

	[Test]
	public void RootStaysAndArrowsCannotBeSelectedOrDrawn()
	{
		Box a = AddChild(root), b = AddChild(root);
		fc.Selection.Change(root);
		UI.Call(fc, "OnKeyDown", new KeyEventArgs(Keys.Delete));
		Assert.AreSame(root, fc.Boxes[0]);
		Arrow arrow = b.IncomingArrows[0];
		PointF[] p = { arrow.ControlPoints[1], arrow.ControlPoints[2] };
		// The click lands at the middle of the arrow's middle segment.
		UI.Click(fc, new PointF((p[0].X + p[1].X) / 2, (p[0].Y + p[1].Y) / 2));
		Assert.IsFalse(arrow.Selected);
		UI.Drag(fc, Mid(a.BoundingRect), Mid(b.BoundingRect));
		// Dragging from one box to another adds no arrow, so the count stays at two.
		Assert.AreEqual(2, fc.Arrows.Count);
	}

	[Test]
	public void PrintButtonOpensThePreview()
	{
		PrintPreviewDialog preview = null;
		// The preview is found among the open forms and closed, which lets the button's handler
		// return.
		UI.OnDialog(f => { preview = Application.OpenForms.OfType<PrintPreviewDialog>().Single(); preview.Close(); });
		UI.Field<Button>(form, "button1").PerformClick();
		Assert.IsNotNull(preview);
	}
}
