/*
 * Covers the demo's graph, arrow, XML, miscellaneous and overview steps. Each test picks a step
 * and tab through Show, then acts through buttons, menu items, UI helpers or private handlers
 * invoked by name. It then reads back boxes, arrows, pens, tags and rendered pixels. Message boxes
 * are caught by a dialog handler registered before the action, and Said returns their text.
 * Colours are compared through ToArgb, and pixel checks map document points to the control's
 * client pixels.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.FlowChartX;
using NUnit.Framework;
using Path = System.IO.Path;

/// <summary>002_FCDemoNET: the Graphs, Arrows, Visual XML, Miscellaneous and Overview samples.</summary>
[TestFixture]
public class FCDemoGraphsTests : FCDemoFixture
{
	/// <summary>
	/// PerformClick runs the button's Click handlers as a user click would.
	/// </summary>
	void Press(string button) { UI.Field<Button>(form, button).PerformClick(); }

	/// <summary>Runs act and returns the text of the message box it shows (closing it), or null.</summary>
	static string Said(Action act)
	{
		string said = null;
		// The handler is registered before act runs, so a message box opened by act is read and
		// closed.
		UI.OnDialog(d => { said = UI.Field<string>(d, "msgbox_text"); d.Close(); });
		act();
		// Pumps messages up to 20 times with 20 ms pauses, about 400 ms at most, and stops as soon
		// as a text arrives; null means no box appeared in that time.
		for (int i = 0; i < 20 && said == null; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(20); }
		return said;
	}

	/// <summary>
	/// First throws if no box has the text.
	/// </summary>
	Box Box(string text) { return fc.Boxes.Cast<Box>().First(b => b.Text == text); }

	void Select(params string[] texts)
	{
		fc.Selection.Clear();
		foreach (string t in texts) Box(t).Selected = true;
	}

	/// <summary>
	/// A pen counts as highlighted when it has a CompoundArray.
	/// </summary>
	static bool Highlighted(MindFusion.FlowChartX.Pen pen) { return pen.CompoundArray != null; }

	/// <summary>Whether the arrows join head to tail, from the first one's origin back to it when closed.</summary>
	static bool Chain(IList<Arrow> links, bool closed)
	{
		// Example: A→B, B→C, C→A is a chain and also closed, while A→B, C→A is not a chain; an
		// empty list never counts.
		for (int i = 1; i < links.Count; i++)
			if (links[i].Origin != links[i - 1].Destination) return false;
		return links.Count > 0 && (!closed || links[0].Origin == links[links.Count - 1].Destination);
	}

	/// <summary>
	/// Comparing with ToArgb matters because Color equality also compares names, so Color.Red is
	/// not equal to an identical colour built with FromArgb.
	/// </summary>
	List<Arrow> Red() { return fc.Arrows.Cast<Arrow>().Where(a => a.FrameColor.ToArgb() == Color.Red.ToArgb()).ToList(); }

	Bitmap Picture(Control c)
	{
		// The caller owns the returned bitmap.
		var bmp = new Bitmap(c.Width, c.Height);
		c.DrawToBitmap(bmp, new Rectangle(0, 0, c.Width, c.Height));
		return bmp;
	}

	/// <summary>
	/// Client pixels index the bitmap directly because it was drawn from the control's own origin.
	/// </summary>
	Color Pixel(Bitmap bmp, PointF doc) { Point p = fc.DocToClient(doc); return bmp.GetPixel(p.X, p.Y); }

	[Test]
	public void BasicOperationsHighlightTheSelectedBoxsArrowsAndRelatives()
	{
		Show(Step.Graphs, 0);
		// With nothing selected, the button answers with a message instead of highlighting
		// anything.
		Assert.AreEqual("Select a box first!", Said(() => Press("_outgoingBtn")));

		Select("Check stock");
		Press("_outgoingBtn");
		CollectionAssert.AreEquivalent(Box("Check stock").OutgoingArrows, fc.Arrows.Cast<Arrow>().Where(a => Highlighted(a.Pen)));
		// Children removes the arrow highlight and highlights the child boxes instead.
		Press("_childrenBtn");
		Assert.IsFalse(fc.Arrows.Cast<Arrow>().Any(a => Highlighted(a.Pen)));
		CollectionAssert.AreEquivalent(new[] { Box("Order parts"), Box("Assemble") }, fc.Boxes.Cast<Box>().Where(b => Highlighted(b.Pen)));

		Select("Assemble");
		Press("_predecessorsBtn");
		// The predecessors include Assemble itself and every box with a path to it, among them
		// Test and Repair.
		CollectionAssert.AreEquivalent(new[] { "Start", "Receive order", "Check stock", "Order parts", "Assemble", "Test", "Repair" },
			fc.Boxes.Cast<Box>().Where(b => Highlighted(b.Pen)).Select(b => b.Text));
	}

	[Test]
	public void PathfindingTracesFindsPathsAndCycles()
	{
		Show(Step.Graphs, 1);
		Select("A");
		// A single selected box is refused, because the trace needs exactly two.
		Assert.AreEqual("Select exactly two nodes!", Said(() => Press("_tracePathBtn")));

		Select("A", "I");
		Press("_tracePathBtn");
		// The found path is read from the private field, ordered from A to I.
		var path = UI.Field<ArrowCollection>(form, "_tracePath");
		Assert.AreEqual(4, path.Count);
		Assert.IsTrue(Chain(path, false));
		Assert.AreSame(Box("A"), path[0].Origin);
		Assert.AreSame(Box("I"), path[3].Destination);
		// OnTracePath is invoked here as one animation step; the first step paints the first arrow
		// red.
		UI.Call(form, "OnTracePath", null, EventArgs.Empty);
		Assert.AreEqual(Color.FromArgb(255, 0, 0), path[0].PenColor);
		// path.Count + 3 further steps reach the end of the animation: the timer stops and every
		// arrow on the path is black again.
		for (int i = 0; i < path.Count + 3; i++) UI.Call(form, "OnTracePath", null, EventArgs.Empty);
		Assert.IsFalse(UI.Field<Timer>(form, "_tracePathTimer").Enabled);
		Assert.IsTrue(path.Cast<Arrow>().All(a => a.PenColor == Color.Black));

		// Six ways lead from A to I; only I->E and H->D are on none of them.
		Assert.AreEqual("Found a total of 6 different paths.", Said(() => Press("_findAllPathsBtn")));
		foreach (Arrow a in fc.Arrows)
			Assert.AreEqual(a.Origin == Box("I") || a.Origin == Box("H") && a.Destination == Box("D"), a.FrameColor == Color.Black);

		Assert.AreEqual("Select exactly one node!", Said(() => Press("_findCycleBtn")));
		Select("E");
		Press("_findCycleBtn");
		// The cycle through E has three arrows, including one leaving E and one entering it.
		Assert.AreEqual(3, Red().Count);
		Assert.IsTrue(Red().Any(a => a.Origin == Box("E")) && Red().Any(a => a.Destination == Box("E")));
		Select("A");
		Assert.AreEqual("Cycle not found!", Said(() => Press("_findCycleBtn")));

		Press("_detectCycleBtn");
		var red = Red();
		// The red arrows may be listed starting mid-cycle, so every rotation of the list is tried
		// as a closed chain.
		Assert.IsTrue(Enumerable.Range(0, red.Count).Any(i => Chain(red.Skip(i).Concat(red.Take(i)).ToList(), true)));
		Assert.AreEqual("Found a total of 4 different cycles.", Said(() => Press("_findAllCyclesBtn")));
	}

	/// <summary>Whether a point of the arrow lies inside a node other than its ends.</summary>
	bool Crosses(Arrow a)
	{
		var pts = a.ControlPoints.ToArray();
		for (int i = 1; i < pts.Length; i++)
			for (float t = 0; t <= 1; t += 0.02f)
			{
				// Each segment is sampled in steps of 0.02 of its length.
				var p = new PointF(pts[i - 1].X + (pts[i].X - pts[i - 1].X) * t, pts[i - 1].Y + (pts[i].Y - pts[i - 1].Y) * t);
				foreach (Box b in fc.Boxes)
				{
					RectangleF r = b.BoundingRect;
					// Only points strictly inside count, so points on a box's border, such as the
					// arrow's own ends, are ignored, and transparent boxes are skipped.
					if (b != a.Origin && b != a.Destination && !b.Transparent && p.X > r.Left && p.X < r.Right && p.Y > r.Top && p.Y < r.Bottom)
						return true;
				}
			}
		return false;
	}

	/// <summary>
	/// Inflating by 0.01 lets points on the right or bottom edge count, which RectangleF.Contains
	/// would exclude.
	/// </summary>
	static bool On(RectangleF r, PointF p) { r.Inflate(0.01f, 0.01f); return r.Contains(p); }

	[Test]
	public void RoutingRouteAllLeadsArrowsAroundBoxes()
	{
		Show(Step.Arrows, 1);
		// At least one arrow must cross a box before routing, so the later check shows that
		// RouteAll changed the arrows.
		Assert.IsTrue(fc.Arrows.Cast<Arrow>().Any(Crosses));
		UI.Field<MenuItem>(form, "_menuItemRouteAll").PerformClick();
		foreach (Arrow a in fc.Arrows)
		{
			Assert.IsFalse(Crosses(a));
			var pts = a.ControlPoints.ToArray();
			// Routed arrows must still start on their origin box and end on their destination box.
			Assert.IsTrue(On(a.Origin.BoundingRect, pts[0]) && On(a.Destination.BoundingRect, pts[pts.Length - 1]));
		}
	}

	[Test]
	public void FormPreservationLetsTheBoxesBeMoved()
	{
		Show(Step.Arrows, 3);
		Box manager = Box("Manager");
		PointF c = new PointF(manager.BoundingRect.X + 5, manager.BoundingRect.Y + 5);
		// The click selects Manager before the drag moves it.
		UI.Click(fc, c);
		UI.Drag(fc, c, new PointF(c.X + 15, c.Y + 4));
		Assert.AreEqual(c.X + 10, manager.BoundingRect.X, 0.5);
	}

	[Test]
	public void CustomDrawnArrowsFillAndMixUntilBoom()
	{
		Show(Step.Arrows, 4);
		// A box drawn on this tab starts with a float Tag of 0 and full custom drawing.
		UI.Drag(fc, new PointF(130, 60), new PointF(145, 75));
		Box drawn = fc.Boxes[fc.Boxes.Count - 1];
		Assert.AreEqual(0f, drawn.Tag);
		Assert.AreEqual(CustomDraw.Full, drawn.CustomDraw);
		Box red = fc.Boxes.Cast<Box>().First(b => b.FillColor.ToArgb() == Color.Red.ToArgb());
		// Dragging from inside the red box onto the new box draws an arrow, which also starts with
		// Tag 0.
		UI.Drag(fc, new PointF(red.BoundingRect.X + 8, red.BoundingRect.Y + 9), new PointF(137, 67));
		Assert.AreEqual(0f, fc.Arrows[fc.Arrows.Count - 1].Tag);

		Press("_animateBtn");
		string said = null;
		// The handler is set before the loop because the "Boom!" message comes from a timer step.
		UI.OnDialog(d => { said = UI.Field<string>(d, "msgbox_text"); d.Close(); });
		// Invokes OnVesselsTimer up to 2000 times and stops once the timer is disabled.
		for (int i = 0; i < 2000 && UI.Field<Timer>(form, "_vesselsTimer").Enabled; i++) UI.Call(form, "OnVesselsTimer", null, EventArgs.Empty);
		Assert.AreEqual("Boom!", said);
		// At the end every box's Tag is 100, the drawn box has turned red, and the lowest other
		// box holds a mix containing both red and blue.
		Assert.IsTrue(fc.Boxes.Cast<Box>().All(b => (float)b.Tag == 100));
		Assert.IsTrue(drawn.FillColor.R > 250 && drawn.FillColor.G + drawn.FillColor.B < 5, drawn.FillColor.ToString());
		Box last = fc.Boxes.Cast<Box>().OrderBy(b => b.BoundingRect.Y).Last(b => b != drawn);
		Color mix = last.FillColor;
		Assert.IsTrue(mix.R > 0 && mix.B > 0 && mix.ToArgb() != Color.White.ToArgb(), mix.ToString());

		// OnDrawBox pours the vessel's colour, OnDrawArrow the origin's colour into the pipe.
		Bitmap bmp = Picture(fc);
		RectangleF r = last.BoundingRect;
		// At the middle of that box, two units below its top, the rendered pixel must show its mix
		// colour.
		Assert.AreEqual(mix.ToArgb(), Pixel(bmp, new PointF(r.X + r.Width / 2, r.Y + 2)).ToArgb());
		Arrow pipe = last.IncomingArrows[0];
		PointF a = pipe.ControlPoints[0], b = pipe.ControlPoints[pipe.ControlPoints.Count - 1];
		// The pipe's midpoint must show its origin box's colour.
		Assert.AreEqual(((Box)pipe.Origin).FillColor.ToArgb(), Pixel(bmp, new PointF((a.X + b.X) / 2, (a.Y + b.Y) / 2)).ToArgb());
	}

	[Test]
	public void VisualXmlDrawsATreeThatRestacksOnCollapse()
	{
		Show(Step.XML, -1);
		Press("_showSampleBtn");
		Func<System.Xml.XmlNode, int> count = null;
		// count recurses through every child node; the chart must have as many boxes as the nodes
		// it counts in People.xml.
		count = n => (n.Value == "" ? 0 : 1) + n.ChildNodes.Cast<System.Xml.XmlNode>().Sum(count);
		var doc = new System.Xml.XmlDocument();
		doc.Load(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "People.xml"));
		Assert.AreEqual(doc.ChildNodes.Cast<System.Xml.XmlNode>().Sum(count), fc.Boxes.Count);

		var people = fc.Boxes.Cast<Box>().Where(b => b.Text == "Person").ToList();
		// rows is the vertical spacing between the first two Person boxes before any collapse.
		float rows = people[1].BoundingRect.Y - people[0].BoundingRect.Y, y = people[1].BoundingRect.Y;
		RectangleF r = people[0].BoundingRect;
		// size is 9 pixels in document units, since the denominator is pixels per 100 units: at
		// 378 px per 100 units, size ≈ 2.38. The expander is clicked 0.75 × size in from the box's
		// bottom-right corner.
		float size = 9f / (fc.DocToClient(new PointF(100, 0)).X - fc.DocToClient(new PointF(0, 0)).X) * 100;
		PointF expander = new PointF(r.Right - size * 0.75f, r.Bottom - size * 0.75f);
		UI.Click(fc, expander);
		Assert.IsFalse(people[0].Expanded);
		// Collapsing puts the next Person 8 units below the first one's top; rows > 8 confirms the
		// boxes really moved up.
		Assert.AreEqual(people[0].BoundingRect.Y + 8, people[1].BoundingRect.Y);
		UI.Click(fc, expander);
		Assert.AreEqual(y, people[1].BoundingRect.Y);
		Assert.Greater(rows, 8);

		string broken = Path.GetTempFileName();
		// The unclosed elements make the document fail to load.
		File.WriteAllText(broken, "<People><Person>");
		Assert.AreEqual("Unable to load the specified XML document!", Said(() => UI.Call(form, "LoadXML", broken)));
		File.Delete(broken);
	}

	DragEventArgs Drop(object data, PointF doc)
	{
		Point p = fc.PointToScreen(fc.DocToClient(doc));
		// Copy is allowed but the effect starts as None, so the chart's drag-over handler has to
		// set it.
		return new DragEventArgs(new DataObject(data), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.None);
	}

	void DropOn(object data, PointF doc)
	{
		DragEventArgs over = Drop(data, doc);
		UI.Call(fc, "OnDragOver", over);
		Assert.AreEqual(DragDropEffects.Copy, over.Effect);
		// A new argument object is used for the drop, separate from the one the drag-over changed.
		UI.Call(fc, "OnDragDrop", Drop(data, doc));
	}

	[Test]
	public void RotationTakesThePicturesAsBoxesOfTheirSize()
	{
		Show(Step.Misc, 0);
		Image car = UI.Field<PictureControl>(form, "_picture1").Image;
		DropOn(new ImageDragData(car, new SizeF(30, 15)), new PointF(60, 50));
		Box box = fc.Boxes[fc.Boxes.Count - 1];
		Assert.AreSame(car, box.Picture);
		// The car picture is dropped as a 30 by 15 box centred on (60, 50), which puts its corner
		// at (60 - 15, 50 - 7.5) = (45, 42.5).
		Assert.AreEqual(45, box.BoundingRect.X, 0.3);
		Assert.AreEqual(42.5, box.BoundingRect.Y, 0.3);
		Assert.AreEqual(new SizeF(30, 15), box.BoundingRect.Size);
	}

	[Test]
	public void GroupingMovesGroupsAndShowsToolTips()
	{
		Show(Step.Misc, 1);
		Assert.IsTrue(fc.ShowToolTips);
		Assert.IsTrue(fc.Objects.Cast<ChartObject>().All(o => !string.IsNullOrEmpty(o.ToolTip)));
		Box pc = Box("Computer"), monitor = Box("Monitor"), printer = Box("Printer");
		RectangleF m = monitor.BoundingRect, p = printer.BoundingRect;
		PointF c = new PointF(pc.BoundingRect.X + 5, pc.BoundingRect.Y + 5);
		UI.Click(fc, c);
		// Dragging Computer by (20, 5) must move Monitor by the same amount while Printer keeps
		// its place.
		UI.Drag(fc, c, new PointF(c.X + 20, c.Y + 5));
		Assert.AreEqual(m.X + 20, monitor.BoundingRect.X, 0.5);
		Assert.AreEqual(m.Y + 5, monitor.BoundingRect.Y, 0.5);
		Assert.AreEqual(p, printer.BoundingRect);
	}

	[Test]
	public void DragAndDropMakesBoxesOfListItemsAndThePicture()
	{
		Show(Step.Misc, 2);
		string item = (string)UI.Field<ListBox>(form, "_dragList").Items[0];
		DropOn(item, new PointF(40, 50));
		Assert.AreEqual(item, fc.Boxes[fc.Boxes.Count - 1].Text);
		Image picture = UI.Field<PictureBox>(form, "_dragPicture").Image;
		DropOn(picture, new PointF(90, 50));
		Assert.AreSame(picture, fc.Boxes[fc.Boxes.Count - 1].Picture);
		// Unlike on the rotation tab, the picture's box gets its left edge at the drop x, not its
		// centre.
		Assert.AreEqual(90, fc.Boxes[fc.Boxes.Count - 1].BoundingRect.X, 0.3);
	}

	[Test]
	public void ComplexBoxShapesShowsEveryShapeWithItsCaption()
	{
		Show(Step.Misc, 3);
		// Only shape boxes carry a subordinate group, and its first attached object is the caption
		// box.
		var shapes = fc.Boxes.Cast<Box>().Where(b => b.SubordinateGroup != null).ToList();
		CollectionAssert.AreEqual(ShapeTemplate.Shapes, shapes.Select(b => b.Shape));
		foreach (Box b in shapes) Assert.AreEqual(b.Shape.Id, ((Box)b.SubordinateGroup.AttachedObjects[0]).Text);
	}

	[Test]
	public void OwnerDrawnObjectsGetSoftShadowsFromOnDrawBox()
	{
		Show(Step.Misc, 4);
		Box box = Box("Texture");
		// The sample point lies one unit below the middle of the Texture box's bottom edge;
		// anything darker than 0.9 brightness counts as shadow.
		Color shadow = Pixel(Picture(fc), new PointF(box.BoundingRect.X + box.BoundingRect.Width / 2, box.BoundingRect.Bottom + 1));
		Assert.Less(shadow.GetBrightness(), 0.9f);

		UI.Drag(fc, new PointF(20, 60), new PointF(40, 70));
		// A box drawn by hand on this tab gets additional custom drawing.
		Assert.AreEqual(CustomDraw.Additional, fc.Boxes[fc.Boxes.Count - 1].CustomDraw);
	}

	[Test]
	public void OverviewShowsTheWholeLargeDiagram()
	{
		Show(Step.Overview, -1);
		var overview = UI.Field<Overview>(UI.Field<Form>(form, "_overview"), "overview1");
		Assert.IsTrue(overview.Visible && overview.FitAll);
		Assert.AreSame(fc, overview.Document);
	}
}
