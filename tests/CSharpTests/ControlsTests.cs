/*
 * Drives the Controls sample's main form: each test shows a new form, pumps messages once, and
 * gets its chart, ruler and shape toolbar from UI.Field, and TearDown disposes the form. The tests
 * check the window's start layout, how a toolbar button or a dropped shape template becomes a box,
 * how the overview window repaints after changes and scrolls the chart when clicked, and how the
 * ruler's scale moves when the chart scrolls.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;

[TestFixture]
public class ControlsTests
{
	Controls.MainForm form;
	FlowChart fc;
	Ruler ruler;
	ShapeToolBar bar;

	[SetUp]
	public void Open()
	{
		form = new Controls.MainForm();
		form.Show();
		// DoEvents lets the shown form finish its start-up before its fields are read.
		Application.DoEvents();
		fc = UI.Field<FlowChart>(form, "flowChart1");
		ruler = UI.Field<Ruler>(form, "ruler1");
		bar = UI.Field<ShapeToolBar>(form, "shapeToolBar1");
	}

	[TearDown]
	public void Close() { form.Dispose(); }

	Overview OverviewOf() { return UI.Field<Overview>(UI.Field<Form>(form, "_overview"), "overview1"); }

	[Test]
	public void StartShowsScalesAShapeButtonPerShapeAndTheOverview()
	{
		// The chart sits inside the ruler, offset right and down from the ruler's corner.
		Assert.AreEqual(ruler, fc.Parent);
		Assert.Greater(fc.Left, 0);
		Assert.Greater(fc.Top, 0);
		Assert.AreEqual(ShapeTemplate.Shapes.Count, bar.Buttons.Count);
		// Buttons follow ShapeTemplate.Shapes in order, and each button's tooltip holds that
		// shape's Id.
		for (int i = 0; i < bar.Buttons.Count; i++) Assert.AreEqual(ShapeTemplate.Shapes[i].Id, bar.Buttons[i].ToolTipText);
		Assert.AreSame(fc, OverviewOf().Document);
		Assert.IsTrue(OverviewOf().Visible);
		Assert.AreEqual(1, fc.Boxes.Count);
	}

	[Test]
	public void ShapeButtonShapesDrawnBoxesAndDroppingOneMakesABoxThere()
	{
		ShapeTemplate ellipse = ShapeTemplate.FromId("Ellipse");
		// The button is picked by the shape's index in ShapeTemplate.Shapes, which matches the
		// button order checked by the start test.
		UI.Call(bar, "OnButtonClick", new ToolBarButtonClickEventArgs(bar.Buttons[ShapeTemplate.Shapes.IndexOf(ellipse)]));
		UI.Drag(fc, new PointF(20, 70), new PointF(60, 100));
		Assert.AreSame(ellipse, fc.Boxes[1].Shape);

		ShapeTemplate star = ShapeTemplate.FromId("Star");
		Point at = fc.PointToScreen(fc.DocToClient(new PointF(120, 60)));
		// The drop point is document point (120, 60), converted to client and then screen
		// coordinates; the star box is expected to be centred on it within 0.5.
		UI.Call(fc, "OnDragDrop", new DragEventArgs(new DataObject(star), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy));
		Box dropped = fc.Boxes[2];
		Assert.AreSame(star, dropped.Shape);
		Assert.AreEqual(120, dropped.BoundingRect.X + dropped.BoundingRect.Width / 2, 0.5);
		Assert.AreEqual(60, dropped.BoundingRect.Y + dropped.BoundingRect.Height / 2, 0.5);
	}

	[Test]
	public void OverviewFollowsChangesAndClickingItScrollsTheChartThere()
	{
		Overview ov = OverviewOf();
		int paints = 0;
		ov.Paint += delegate { paints++; };
		fc.CreateBox(150, 250, 30, 20);
		Application.DoEvents();
		Assert.Greater(paints, 0);

		// FitAll: the A4 page fills the overview's height or width and is centred.
		Size c = ov.ClientSize;
		// s is pixels per page unit once the 210 by 297 page is fitted; for a 420 by 297 client, s
		// = min(2, 1) = 1.
		float s = Math.Min(c.Width / 210f, c.Height / 297f);
		// The click at half width and a quarter height should centre the chart on the page point
		// under it. For example, with a 210 by 297 client, s = 1 and p = (105, 74), so the
		// expected centre is (105, 148.5 - 74.5) = (105, 74).
		var p = new Point(c.Width / 2, c.Height / 4);
		UI.Call(ov, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
		// Visible scroll bars are subtracted so that w and h cover only the area that shows the
		// diagram.
		int w = fc.ClientSize.Width - (fc.VScrollBar.Visible ? fc.VScrollBar.Width : 0);
		int h = fc.ClientSize.Height - (fc.HScrollBar.Visible ? fc.HScrollBar.Height : 0);
		PointF mid = fc.ClientToDoc(new Point(w / 2, h / 2));
		Assert.AreEqual(105 + (p.X - c.Width / 2f) / s, mid.X, 0.5);
		Assert.AreEqual(148.5 + (p.Y - c.Height / 2f) / s, mid.Y, 0.5);
	}

	/// <summary>The x of the first long (full-height) tick of the horizontal scale.</summary>
	int FirstLongTick()
	{
		using (var bmp = new Bitmap(ruler.Width, ruler.Height))
		{
			ruler.DrawToBitmap(bmp, new Rectangle(Point.Empty, ruler.Size));
			// The scan starts at the chart's left edge and moves right. A column counts only if
			// every pixel from the top down to two rows above the chart is darker than half
			// brightness, so a mark covering only part of that band fails. The method returns -1
			// if no column qualifies.
			for (int x = fc.Left; x < ruler.Width; x++)
			{
				bool full = true;
				for (int y = 0; y < fc.Top - 1 && full; y++) full = bmp.GetPixel(x, y).GetBrightness() < 0.5;
				if (full) return x;
			}
		}
		return -1;
	}

	[Test]
	public void RulerScaleScrollsWithTheChart()
	{
		float dpi;
		using (Graphics g = ruler.CreateGraphics()) dpi = g.DpiX;
		Assert.AreEqual(fc.Left, FirstLongTick());
		fc.ScrollTo(5, 0);
		// The expectation treats the 5 scrolled units as millimetres: at 96 dpi, 5 * 96 / 25.4 ≈
		// 18.9 px right of the chart's edge, within 1 px.
		Assert.AreEqual(fc.Left + 5 * dpi / 25.4, FirstLongTick(), 1);
	}
}
