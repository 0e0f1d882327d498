/*
 * Exercises the InteractiveTable sample: a right drag on the chart draws a table, and clicking a
 * cell shows a combo box over that row whose choice is written into the cell. Each test builds and
 * shows a new form and looks up the chart and combo by field name; clicks elsewhere, on the
 * caption, or a wheel scroll must hide the combo again.
 */
using System.Drawing;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;
using InteractiveTable;

[TestFixture, Apartment(System.Threading.ApartmentState.STA)]
public class InteractiveTableTests
{
	Form1 form;
	FlowChart fc;
	ComboBox combo;

	[SetUp]
	public void Start()
	{
		form = new Form1();
		form.Show();
		fc = UI.Field<FlowChart>(form, "_flowChart");
		combo = UI.Field<ComboBox>(form, "_comboBox");
	}

	[TearDown]
	public void Stop() { form.Close(); }

	Table DrawTable()
	{
		// A right drag from (100,60) to (140,100) must create exactly one table, about 40 units
		// wide.
		UI.Drag(fc, new PointF(100, 60), new PointF(140, 100), MouseButtons.Right);
		Assert.That(fc.Tables.Count, Is.EqualTo(1));
		return fc.Tables[0];
	}

	PointF CellCenter(Table t, int row)
	{
		RectangleF r = t.BoundingRect;
		// Middle of the table width, below the caption; row 1 lies caption plus 1.5 row heights
		// down.
		return new PointF(r.X + r.Width / 2, r.Y + t.CaptionHeight + (row + 0.5f) * t.RowHeight);
	}

	[Test]
	public void StartsWithTheInstructionBox()
	{
		Assert.That(fc.Boxes.Count, Is.EqualTo(1));
		StringAssert.StartsWith("This sample shows", fc.Boxes[0].Text);
	}

	[Test]
	public void RightDragDrawsATableWhoseColumnFillsIt()
	{
		Table t = DrawTable();
		Assert.That(t.BoundingRect.Width, Is.EqualTo(40).Within(0.5));
		Assert.That(t.Columns[0].Width, Is.EqualTo(t.BoundingRect.Width - 1).Within(0.01));
	}

	[Test]
	public void RightDragOnTheInstructionBoxDrawsATable()
	{
		UI.Drag(fc, new PointF(20, 20), new PointF(60, 60), MouseButtons.Right);
		Assert.That(fc.Tables.Count, Is.EqualTo(1));
	}

	[Test]
	public void ClickingACellShowsTheComboOverThatRowAndEagleIsWritten()
	{
		Table t = DrawTable();
		UI.Click(fc, CellCenter(t, 1));
		Assert.That(combo.Visible);
		// Top of row 1 in client pixels; the combo is expected 3 pixels below it, shifted by the
		// chart's own Top in the form, within 2.
		Point rowTop = fc.DocToClient(new PointF(0, t.BoundingRect.Y + t.CaptionHeight + t.RowHeight));
		Assert.That(combo.Top, Is.EqualTo(fc.Top + rowTop.Y + 3).Within(2));
		combo.SelectedItem = "Eagle";
		Assert.That(t[0, 1].Text, Is.EqualTo("Eagle"));
	}

	[Test]
	public void ClickingTheDocumentTheCaptionOrScrollingHidesTheCombo()
	{
		Table t = DrawTable();
		UI.Click(fc, CellCenter(t, 1));
		UI.Click(fc, new PointF(180, 200));
		Assert.That(combo.Visible, Is.False);

		UI.Click(fc, CellCenter(t, 1));
		UI.Click(fc, new PointF(t.BoundingRect.X + 5, t.BoundingRect.Y + t.CaptionHeight / 2));
		Assert.That(combo.Visible, Is.False);

		UI.Click(fc, CellCenter(t, 1));
		// A delta of -120, one notch down, is sent straight to the protected wheel handler.
		typeof(Control).GetMethod("OnMouseWheel", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
			.Invoke(fc, new object[] { new MouseEventArgs(MouseButtons.None, 0, 10, 10, -120) });
		Assert.That(combo.Visible, Is.False);
	}
}
