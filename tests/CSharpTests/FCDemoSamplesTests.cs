/*
 * Drives each demo sample through the real main form. A test calls Show with a step and tab, then
 * acts on the chart as a user would: it clicks and drags at document points, presses named private
 * buttons, or invokes the chart's protected mouse and key handlers through reflection. A dialog
 * that a press opens is answered by a handler registered before the press. The dialog is therefore
 * filled and accepted, or closed, while the press is still running, and the asserts after it see
 * the result. Helpers turn nodes and table cells into document points, Pixel reads rendered
 * colours, and Until polls for timer-driven effects.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.FlowChartX;
using NUnit.Framework;
using Path = System.IO.Path;

/// <summary>002_FCDemoNET: the Flowcharts, Tables, Control hosting and Networking samples.</summary>
[TestFixture]
public class FCDemoSamplesTests : FCDemoFixture
{
	/// <summary>
	/// DoEvents after the click lets messages posted by the click handler run before the caller
	/// asserts.
	/// </summary>
	void Press(string button) { Field<Button>(button).PerformClick(); Application.DoEvents(); }

	/// <summary>
	/// Midpoint of the bounding rectangle in document units; a rectangle at (10,20) sized 30 by 10
	/// gives (25,25).
	/// </summary>
	static PointF Center(Node n) { RectangleF r = n.BoundingRect; return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

	/// <summary>The document point in the middle of a table cell.</summary>
	static PointF Cell(Table t, int column, int row)
	{
		// X starts at half the target column's width, and the loop adds the widths of all earlier
		// columns; with widths 20 and 30, column 1 gives X + 15 + 20 = X + 35.
		float x = t.BoundingRect.X + t.Columns[column].Width / 2;
		for (int c = 0; c < column; c++) x += t.Columns[c].Width;
		// Rows are taken as RowHeight each below the caption; row 1 with caption 6 and RowHeight 5
		// lands at Y + 6 + 7.5.
		return new PointF(x, t.BoundingRect.Y + t.CaptionHeight + (row + 0.5f) * t.RowHeight);
	}

	void Send(string what, EventArgs e)
	{
		// The handlers are protected members of Control, so they are reached by reflection;
		// invoking the MethodInfo taken from Control still dispatches virtually, so the chart's
		// own override runs without any window message.
		typeof(Control).GetMethod(what, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(fc, new object[] { e });
		Application.DoEvents();
	}

	void DoubleClick(PointF doc)
	{
		// Clicks is 2 in both events, so a handler that tests Clicks sees a double click; no real
		// click timing is involved.
		Point p = fc.DocToClient(doc);
		Send("OnMouseDown", new MouseEventArgs(MouseButtons.Left, 2, p.X, p.Y, 0));
		Send("OnMouseUp", new MouseEventArgs(MouseButtons.Left, 2, p.X, p.Y, 0));
	}

	/// <summary>Runs fill on the next dialog, then presses its OK button.</summary>
	static void Answer<T>(Action<T> fill) where T : Form
	{
		// Must be called before the action that opens the dialog; a dialog with no AcceptButton
		// would fail here with a null reference.
		UI.OnDialog(d => { fill((T)d); ((Button)d.AcceptButton).PerformClick(); });
	}

	/// <summary>Waits until cond holds, letting the timers run.</summary>
	static void Until(Func<bool> cond)
	{
		// Polls at most 500 times with 10 ms sleeps, about five seconds plus DoEvents time; cond
		// is evaluated again for the assert, so a timeout fails the test instead of passing
		// silently.
		for (int i = 0; i < 500 && !cond(); i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
		Assert.IsTrue(cond());
	}

	/// <summary>Keeps the text of the next message box and closes it.</summary>
	static Func<string> Message()
	{
		// text is shared by both lambdas: the dialog handler writes it and the returned function
		// reads it, so the returned function yields null until the message box has been shown.
		string text = null;
		UI.OnDialog(d => { text = UI.Field<string>(d, "msgbox_text"); d.Close(); });
		return () => text;
	}

	/// <summary>Answers the next use of one of the main form's file dialogs with a file of the test's folder.</summary>
	void ChooseFile(string dialog, string name)
	{
		// The path is set on the form's own dialog object before it is shown, so accepting it
		// unchanged hands that path to the menu handler.
		Field<FileDialog>(dialog).FileName = Path.Combine(dir, name);
		UI.OnDialog(d => ((Button)d.AcceptButton).PerformClick());
	}

	/// <summary>The colour the chart shows at a document point.</summary>
	Color Pixel(PointF doc)
	{
		// Renders the whole control at its size, then maps the document point to client pixels; a
		// point outside the control makes GetPixel throw.
		using (var bmp = new Bitmap(fc.Width, fc.Height))
		{
			fc.DrawToBitmap(bmp, new Rectangle(0, 0, fc.Width, fc.Height));
			Point p = fc.DocToClient(doc);
			return bmp.GetPixel(p.X, p.Y);
		}
	}

	[Test]
	public void ViewTabsLoadTheirDiagrams()
	{
		// Each entry pairs a view with the text expected in its first box; tab 4 is the only view
		// the asserts expect in point units with styled text.
		var samples = new[] { new { Step = Step.Flowcharts, Tab = 0, Text = "Start" }, new { Step = Step.Flowcharts, Tab = 1, Text = "Customer" },
			new { Step = Step.Flowcharts, Tab = 3, Text = "President" },
			new { Step = Step.Flowcharts, Tab = 4, Text = "<b>Paracetamol</b>\n<i>C8H9NO2</i>" },
			new { Step = Step.Flowcharts, Tab = 5, Text = "Vertebrates" }, new { Step = Step.Networking, Tab = 0, Text = "Internet" } };
		foreach (var s in samples)
		{
			Show(s.Step, s.Tab);
			Assert.AreEqual(s.Text, fc.Boxes[0].Text);
			// More than four arrows shows that a whole diagram was loaded, not just one box.
			Assert.Greater(fc.Arrows.Count, 4);
			Assert.AreEqual(s.Tab == 4 ? GraphicsUnit.Point : GraphicsUnit.Millimeter, fc.MeasureUnit);
			Assert.AreEqual(s.Tab == 4, fc.Boxes[0].EnableStyledText);
		}
	}

	[Test]
	public void TakeATourWalksTheDialogueChart()
	{
		// The handler is set before the tour button is pressed: it reads the first question, picks
		// the second choice, advances, reads the next question and closes, after which the active
		// box shows the chosen line in italics.
		Show(Step.Flowcharts, 2);
		Assert.IsTrue(fc.Boxes.Cast<Box>().All(b => b.EnableStyledText));
		string question = null, answer = null;
		UI.OnDialog(d =>
		{
			question = UI.Field<Label>(d, "_questionLabel").Text;
			UI.Field<ListBox>(d, "_choicesList").SelectedIndex = 1;
			UI.Field<Button>(d, "_nextBtn").PerformClick();
			answer = UI.Field<Label>(d, "_questionLabel").Text;
			d.Close();
		});
		Press("_takeATourBtn");
		Assert.AreEqual("Support: Hello! How can I help you?", question);
		Assert.AreEqual("My printer does not print.", answer);
		Assert.AreEqual("<i>My printer does not print.</i>", ((Box)fc.ActiveObject).Text);
	}

	[Test]
	public void GenealogyGenderMarksThePersonAndAddPersonBuildsAGroupedPerson()
	{
		Show(Step.Flowcharts, 6);
		Box john = fc.Boxes[0];
		// 3 units inside the first box's top right corner, where the asserts expect the gender
		// mark; the starting colour there is kept as the reference.
		PointF mark = new PointF(john.BoundingRect.Right - 3, john.BoundingRect.Top + 3);
		Color marked = Pixel(mark);
		// Selecting the box loads its gender into the combo, index 1 at start; index 0 clears Tag
		// and changes the corner colour, and index 2 stores "female" and restores the starting
		// colour.
		UI.Click(fc, Center(john));
		Assert.AreEqual(1, Field<ComboBox>("_genderCombo").SelectedIndex);
		Field<ComboBox>("_genderCombo").SelectedIndex = 0;
		Assert.IsNull(john.Tag);
		Assert.AreNotEqual(marked, Pixel(mark));
		Field<ComboBox>("_genderCombo").SelectedIndex = 2;
		Assert.AreEqual("female", john.Tag);
		Assert.AreEqual(marked, Pixel(mark));

		Answer<AddPersonForm>(d => { UI.Field<TextBox>(d, "_nameEdit").Text = "Tom"; UI.Field<TextBox>(d, "_datesEdit").Text = "2001"; });
		Press("_addPersonBtn");
		// Add Person appends two boxes, the person and then its locked dates box, so both are read
		// from the end; the dates box is the only object attached to the person's group.
		Box dates = fc.Boxes[fc.Boxes.Count - 1], person = fc.Boxes[fc.Boxes.Count - 2];
		Assert.AreEqual("Tom\n2001", dates.Text);
		Assert.IsTrue(dates.Locked);
		CollectionAssert.AreEqual(new[] { dates }, person.SubordinateGroup.AttachedObjects);
	}

	[Test]
	public void ErmCreatesAnEntityWhoseButtonsFadeInItsHint()
	{
		Show(Step.Tables, 0);
		// The handler fills name, description and one output for the dialog that the create button
		// opens.
		Answer<AddEntityForm>(d =>
		{
			UI.Field<TextBox>(d, "_nameEdit").Text = "Supplier";
			UI.Field<TextBox>(d, "_descriptionEdit").Text = "Delivers products.";
			UI.Field<TextBox>(d, "_output1Edit").Text = "products";
		});
		Press("_createEntityBtn");
		// The new entity is the last table; column 2 of row 0 holds the output, and three objects
		// hang off its group.
		Table entity = fc.Tables[fc.Tables.Count - 1];
		Assert.AreEqual("Supplier", entity.Caption);
		Assert.AreEqual("products", entity[2, 0].Text);
		Assert.AreEqual(3, entity.SubordinateGroup.AttachedObjects.Count);
		// The box that FindBox(2) returns acts as the shared hint and starts hidden.
		Box hint = fc.FindBox(2);
		Assert.IsFalse(hint.Visible);

		var texts = new List<string>();
		// For each attached button, a click shows the hint, Until waits for the timer to select
		// it, and its text is recorded; a click on empty space at (150,120) hides the hint but
		// keeps the button visible.
		foreach (ChartObject button in entity.SubordinateGroup.AttachedObjects)
		{
			UI.Click(fc, Center((Node)button));
			Assert.IsTrue(hint.Visible);
			Until(() => hint.Selected);
			texts.Add(hint.Text);
			UI.Click(fc, new PointF(150, 120));
			Assert.IsFalse(hint.Visible);
			Assert.IsTrue(button.Visible);
		}
		// The text order follows AttachedObjects: caption with description, then inputs (none
		// here), then outputs.
		CollectionAssert.AreEqual(new[] { "Supplier\nDelivers products.", "Inputs: ", "Outputs: products" }, texts);

		// An arrow drawn from its output row to Product's input row, off their middles, joins the rows at their anchor points, the rows' middles.
		Func<Table, PointF> row0 = t => new PointF(Center(t).X, t.BoundingRect.Y + t.CaptionHeight + t.Rows[0].Height / 2);
		Table product = fc.Tables[2];
		// off is a quarter of the table width and of row 0's height; width 40 and row height 8
		// give (10,2), so the drag starts up-left of the entity row's middle and ends down-right
		// of Product's.
		SizeF off = new SizeF(entity.BoundingRect.Width / 4, entity.Rows[0].Height / 4);
		UI.Drag(fc, row0(entity) - off, row0(product) + off);
		PointF[] pts = fc.Arrows[fc.Arrows.Count - 1].ControlPoints.ToArray();
		// Only the first and last control points are compared, so the route between them is free.
		Assert.AreEqual(new[] { row0(entity), row0(product) }, new[] { pts[0], pts[pts.Length - 1] });
	}

	[Test]
	public void RightClickingAClassEditsItAndRewritesItsRows()
	{
		Show(Step.Tables, 1);
		Table circle = fc.Tables[1];
		string baseClass = null;
		// The right click below opens this dialog: the handler reads the first base class, adds a
		// method row and names it Area() before OK.
		Answer<ClassInfoForm>(d =>
		{
			baseClass = (string)UI.Field<ListBox>(d, "_baseList").Items[0];
			UI.Field<Button>(d, "_addMethodBtn").PerformClick();
			UI.Field<TextBox>(d, "_methodEdit").Text = "Area()";
		});
		UI.Click(fc, Center(circle), MouseButtons.Right);
		Assert.AreEqual("Shape", baseClass);
		// Column 0 carries the section headers and column 1 the members: rows 1 and 2 are methods,
		// row 3 is the Properties header, row 4 is Radius; each member row gets a picture in
		// column 0.
		CollectionAssert.AreEqual(new[] { "<b>Methods</b>", "", "", "<b>Properties</b>", "" }, Enumerable.Range(0, 5).Select(r => circle[0, r].Text));
		CollectionAssert.AreEqual(new[] { "Draw()", "Area()", "Radius" }, new[] { 1, 2, 4 }.Select(r => circle[1, r].Text));
		Assert.IsTrue(new[] { 1, 2, 4 }.All(r => circle[0, r].Picture != null));
	}

	[Test]
	public void DatabaseAddsTablesAndFieldsCollapsesAndEditsFields()
	{
		Show(Step.Tables, 2);
		Answer<AddTableForm>(d => UI.Field<TextBox>(d, "_nameEdit").Text = "Suppliers");
		Press("_addTableBtn");
		Table table = fc.Tables[fc.Tables.Count - 1];
		Assert.AreEqual("Suppliers", table.Caption);
		// The table must be selected first; Add Field appends its row there, with the type in
		// column 0 and the name in column 1.
		UI.Click(fc, Center(table));
		Answer<AddFieldForm>(d => { UI.Field<ComboBox>(d, "_typeCombo").SelectedIndex = 1; UI.Field<TextBox>(d, "_nameEdit").Text = "Code"; });
		Press("_addFieldBtn");
		int row = table.RowCount - 1;
		Assert.AreEqual("char Code", table[0, row].Text + " " + table[1, row].Text);

		Table customers = fc.Tables[0];
		float height = customers.BoundingRect.Height;
		// 3 right and 2 down of the top left corner lies in the caption; one double click
		// collapses the table to its caption height and a second restores the full height.
		PointF caption = new PointF(customers.BoundingRect.X + 3, customers.BoundingRect.Y + 2);
		DoubleClick(caption);
		Assert.AreEqual(customers.CaptionHeight, customers.BoundingRect.Height);
		DoubleClick(caption);
		Assert.AreEqual(height, customers.BoundingRect.Height);

		string type = null;
		Answer<AddFieldForm>(d => { type = UI.Field<ComboBox>(d, "_typeCombo").Text; UI.Field<TextBox>(d, "_nameEdit").Text = "FullName"; });
		// Double clicking the name cell of row 1 opens the field dialog preset to that field's
		// type, varchar, and accepting writes the new name back to the cell.
		DoubleClick(Cell(customers, 1, 1));
		Assert.AreEqual("varchar", type);
		Assert.AreEqual("FullName", customers[1, 1].Text);
	}

	[Test]
	public void SpanningCellsCreatesATablePicksAPictureShowsMessagesAndEditsInPlace()
	{
		Show(Step.Tables, 3);
		Press("_createBtn");
		// Create adds the second table, whose first cell spans three rows and whose cell at row 3
		// spans two columns.
		Table created = fc.Tables[1];
		Assert.AreEqual(3, created[0, 0].RowSpan);
		Assert.AreEqual(2, created[0, 3].ColumnSpan);

		Table table = fc.Tables[0];
		string title = null;
		// Column 0 of row 1 opens a dialog titled Select image, which is closed unanswered; column
		// 1 of that row shows a message box that Message captures.
		UI.OnDialog(d => { title = d.Text; d.Close(); });
		UI.Click(fc, Cell(table, 0, 1));
		Assert.AreEqual("Select image", title);

		var message = Message();
		UI.Click(fc, Cell(table, 1, 1));
		Assert.AreEqual("Bank account", message());

		// Double clicking adds an in-place TextBox, then the chart's only TextBox child; clicking
		// elsewhere commits its text, which the assert reads from column 0 of row 3.
		DoubleClick(Cell(table, 1, 3));
		TextBox edit = fc.Controls.OfType<TextBox>().Single();
		edit.Text = "Notes";
		UI.Click(fc, new PointF(150, 120));
		Assert.AreEqual("Notes", table[0, 3].Text);
	}

	[Test]
	public void PatientRowsShowTheirCardsAddPatientAddsOneAndNothingIsDeleted()
	{
		Show(Step.Tables, 4);
		Table patients = fc.Tables[0];
		// Clicking row 1 shows only the second of the three card groups, whose first box names
		// that patient.
		UI.Click(fc, Cell(patients, 0, 1));
		CollectionAssert.AreEqual(new[] { false, true, false }, fc.Groups.Cast<Group>().Select(g => g.Visible));
		Assert.AreEqual("Susan Clark", fc.Groups[1].AttachedObjects.OfType<Box>().First().Text);

		// Add Patient writes the name to row 3 and adds a fourth, hidden card group; clicking that
		// row shows it and hides the previous card.
		Answer<AddPatientForm>(d => UI.Field<TextBox>(d, "_nameEdit").Text = "Anna Lee");
		Press("_addPatientBtn");
		Assert.AreEqual("Anna Lee", patients[0, 3].Text);
		Assert.AreEqual(4, fc.Groups.Count);
		Assert.IsFalse(fc.Groups[3].Visible);
		UI.Click(fc, Cell(patients, 0, 3));
		Assert.IsTrue(fc.Groups[3].Visible && !fc.Groups[1].Visible);

		// Delete is sent twice, first with the selection left by the click and then with the new
		// card's main object also selected; the object count must stay the same both times.
		int count = fc.Objects.Count;
		Send("OnKeyDown", new KeyEventArgs(Keys.Delete));
		fc.Groups[3].MainObject.Selected = true;
		Send("OnKeyDown", new KeyEventArgs(Keys.Delete));
		Assert.AreEqual(count, fc.Objects.Count);
	}

	[Test]
	public void FormDesignerDrawsControlsIntoTheFormAndTestsItAsADialog()
	{
		Show(Step.ControlHosting, 0);
		Group group = fc.FindGroup("Form");
		// Combo index 3 picks the control type drawn next; the drag inside the Form group must
		// host a CheckBox and attach it to the group.
		Field<ComboBox>("_controlTypeCombo").SelectedIndex = 3;
		UI.Drag(fc, new PointF(25, 48), new PointF(45, 55));
		ControlHost host = fc.ControlHosts[fc.ControlHosts.Count - 1];
		Assert.IsInstanceOf<CheckBox>(host.Control);
		CollectionAssert.Contains(group.AttachedObjects, host);

		string title = null;
		var shown = new List<Control>();
		// Test Form opens a dialog holding the designed controls, eight here including the new
		// check box; after it closes, each hosted control of the group must be back on the chart.
		UI.OnDialog(d => { title = d.Text; shown.AddRange(d.Controls.Cast<Control>()); d.Close(); });
		Press("_testFormBtn");
		Assert.AreEqual("Subscription", title);
		Assert.AreEqual(8, shown.Count);
		CollectionAssert.Contains(shown, host.Control);
		Assert.IsTrue(group.AttachedObjects.OfType<ControlHost>().All(h => h.Control != null && h.Control.Parent == fc));
	}

	static PhotoAlbumRecord[] Records(FlowChart fc)
	{
		// Keeps only hosted controls that are album records, in ControlHosts order.
		return fc.ControlHosts.Cast<ControlHost>().Select(h => h.Control).OfType<PhotoAlbumRecord>().ToArray();
	}

	[Test]
	public void PhotoAlbumCreatesRecordsBringsTheirAlbumsForwardAndKeepsThemInFiles()
	{
		Show(Step.ControlHosting, 1);
		Press("_createRecordBtn");
		PhotoAlbumRecord record = Records(fc).Last();
		// Each record owns an album host, tagged Album2 for the new one, hidden until the record's
		// check box is ticked.
		ControlHost album = record.Host;
		Assert.AreEqual("Album2", album.Tag);
		Assert.IsFalse(album.Visible);
		UI.Field<CheckBox>(record, "_albumCheck").Checked = true;
		Assert.IsTrue(album.Visible);
		// The album is first moved to the last child index, the back of the z-order, so focusing
		// the record's name box must bring it to index 0, the front.
		fc.Controls.SetChildIndex(album.Control, fc.Controls.Count - 1);
		UI.Field<TextBox>(record, "_nameEdit").Focus();
		Application.DoEvents();
		Assert.AreEqual(0, fc.Controls.GetChildIndex(album.Control));

		// The new record is renamed, saved and reopened through the menus, with both dialogs
		// preset to album.fns, so the records below are rebuilt from the file.
		record.RecordName = "Garden";
		ChooseFile("_saveFileDialog", "album.fns");
		Field<MenuItem>("_menuItemSave").PerformClick();
		ChooseFile("_openFileDialog", "album.fns");
		Field<MenuItem>("_menuItemOpen").PerformClick();
		var records = Records(fc);
		CollectionAssert.AreEqual(new[] { "Holiday", "Family", "Garden" }, records.Select(r => r.RecordName));
		// After loading, each record's album is its host's control, and the host's master group
		// has the record's own host as main object, so the links survive the round trip.
		Assert.IsTrue(records.All(r => r.PhotoAlbum == r.Host.Control && ((ControlHost)r.Host.MasterGroup.MainObject).Control == r));
		Assert.AreEqual(new Size(48, 36), records[0].PhotoAlbum.Pages[0].Image.Size);
		Assert.IsTrue(records[2].Host.Visible && UI.Field<CheckBox>(records[2], "_albumCheck").Checked);

		// Removing the shown first page shows the page that took its place; an emptied album shows none.
		var photos = records[0].PhotoAlbum;
		photos.CurrentPage = 0;
		photos.Pages.Remove(photos.Pages[0]);
		Assert.AreEqual(0, photos.CurrentPage);
		while (photos.Pages.Count > 0)
			photos.Pages.Remove(photos.Pages[0]);
		Assert.AreEqual(-1, photos.CurrentPage);
	}

	[Test]
	public void ControlDiagramShowsTheBrowserAndDrawsRichEdits()
	{
		Show(Step.ControlHosting, 2);
		// The host named Browser holds an ActiveX web browser; a drag on empty space then draws a
		// new host whose control is a RichEdit.
		Assert.IsTrue(((AxSHDocVw.AxWebBrowser)fc.FindControlHost("Browser").Control).Visible);
		StringAssert.StartsWith("A rich text editor", fc.ControlHosts[1].Control.Text);
		UI.Drag(fc, new PointF(20, 80), new PointF(60, 100));
		Assert.IsInstanceOf<RichEdit>(fc.ControlHosts[fc.ControlHosts.Count - 1].Control);
	}

	[Test]
	public void NetSamplePlacesCaptionedPicturesJoinsThemAndRightClickClearsTheSelection()
	{
		Show(Step.Networking, 1);
		// Object type 3 with text on places a picture with a caption box attached; with text off,
		// the second click places a bare picture with no group.
		Field<ComboBox>("_objectsCombo").SelectedIndex = 3;
		Field<CheckBox>("_textCheck").Checked = true;
		Field<TextBox>("_textEdit").Text = "Web";
		UI.Click(fc, new PointF(20, 20));
		Field<CheckBox>("_textCheck").Checked = false;
		UI.Click(fc, new PointF(80, 20));
		Assert.AreEqual(3, fc.Boxes.Count);
		Box web = fc.Boxes[0], caption = fc.Boxes[1], other = fc.Boxes[2];
		Assert.AreEqual("Web", caption.Text);
		CollectionAssert.AreEqual(new[] { caption }, web.SubordinateGroup.AttachedObjects);
		Assert.IsNull(other.SubordinateGroup);

		// Dragging from centre to centre joins the pictures with an arrow ending at the second;
		// the right click then clears the selection set in code.
		UI.Drag(fc, Center(web), Center(other));
		Assert.AreSame(other, fc.Arrows[0].Destination);
		fc.Boxes[0].Selected = true;
		UI.Click(fc, new PointF(50, 60), MouseButtons.Right);
		Assert.AreEqual(0, fc.Selection.Objects.Count);
	}
}
