/*
 * Tests of the class-diagram designer that drive its main form through private menu handlers,
 * dialogs and chart mouse events, then check the project, its tree view, the open windows and the
 * files on disk. SetUp gives each test a new temporary folder and makes it the current directory,
 * so relative paths such as "Demo/Main.cdg" resolve inside it. TearDown disposes the form,
 * restores the earlier directory and deletes the folder. Every dialog answer is queued with
 * UI.OnDialog before the handler that opens the dialog is called, because that handler blocks in
 * the modal loop until the dialog closes.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using Path = System.IO.Path;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;
using SWDesigner;

/// <summary>
/// The fixture runs on an STA thread, which Windows Forms dialogs such as OpenFileDialog need.
/// </summary>
[TestFixture, Apartment(System.Threading.ApartmentState.STA)]
public class SWDesignerTests
{
	/// <summary>
	/// cwd keeps the directory that was current before the test so TearDown can restore it, and dir
	/// is this test's temporary folder.
	/// </summary>
	string dir, cwd;
	MainForm main;

	[SetUp]
	public void SetUp()
	{
		cwd = Directory.GetCurrentDirectory();
		// The "N" format writes the Guid as 32 hex digits without dashes, so each test gets a
		// distinct folder name.
		dir = Path.Combine(Path.GetTempPath(), "swd" + Guid.NewGuid().ToString("N"));
		Directory.CreateDirectory(dir);
		Directory.SetCurrentDirectory(dir);
		main = new MainForm();
		// The form is shown so its MDI children and controls get window handles before the tests
		// act on them.
		main.Show();
	}

	[TearDown]
	public void TearDown()
	{
		main.Dispose();
		// The directory is restored before the delete, so the temporary folder is no longer the
		// current directory when it is removed.
		Directory.SetCurrentDirectory(cwd);
		Directory.Delete(dir, true);
	}

	/// <summary>Types text into a dialog's box and presses its default button.</summary>
	static void Answer(string box, string text)
	{
		// Call this before the handler that opens the dialog; the timer in UI.OnDialog fills the
		// box while that handler waits for the dialog.
		UI.OnDialog(f => { UI.Field<TextBox>(f, box).Text = text; ((Button)f.AcceptButton).PerformClick(); });
	}

	static void Press(string button)
	{
		// Only the form's top-level controls are searched, and each one whose Text equals the
		// label is clicked, e.g. "Yes" or "Cancel" in a message box.
		UI.OnDialog(f => { foreach (Control c in f.Controls) if (c.Text == button) ((Button)c).PerformClick(); });
	}

	/// <summary>
	/// Menu handlers are invoked by name with a null sender and empty event args.
	/// </summary>
	void Menu(string handler) { UI.Call(main, handler, null, EventArgs.Empty); }

	Project NewProject()
	{
		Answer("_tbTitle", "Demo");
		Menu("_menuNew_Click");
		// After _menuNew_Click the project is read from the form's private field and then pointed
		// at a relative folder.
		Project p = UI.Field<Project>(main, "_project");
		// The project's folder sits beside the exe (here the test runner); keep it in the temporary folder.
		p.Create("Demo" + Path.DirectorySeparatorChar, "Demo");
		return p;
	}

	DiagramForm AddDiagram(string name)
	{
		Answer("_tbName", name);
		Menu("_menuNewDiagram_Click");
		// The diagram just added is the active MDI child.
		return (DiagramForm)main.ActiveMdiChild;
	}

	static void Click(DiagramForm f, string button) { UI.Field<Button>(f, button).PerformClick(); }

	/// <summary>Right-clicks a document point and picks a context menu item, as a user does.</summary>
	static void RowMenu(DiagramForm f, PointF at, string item)
	{
		// The close is armed before the right-click, because the popup menu holds the click call
		// until it hides. The item is then clicked directly and acts on the row under the
		// right-click.
		UI.CloseMenu(UI.Field<ContextMenu>(f, "_cmenu"));
		UI.Click(UI.Field<FlowChart>(f, "_fc"), at, MouseButtons.Right);
		UI.Field<MenuItem>(f, item).PerformClick();
	}

	/// <summary>
	/// For a rectangle (10, 40, 30, 7) this gives (25, 43.5).
	/// </summary>
	static PointF Center(Node n) { RectangleF r = n.BoundingRect; return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

	[Test]
	public void NewProjectAndDiagrams()
	{
		Project p = NewProject();
		DiagramForm f = AddDiagram("Main");
		AddDiagram("Main");
		Assert.AreEqual("Class diagram - [Main]", f.Text);
		Assert.AreEqual(2, main.MdiChildren.Length);
		// The second diagram named "Main" gets the id "Main0".
		Assert.AreEqual(new[] { "Main", "Main0" }, Array.ConvertAll(p.Diagrams, d => d.Id));
		Assert.AreEqual(0, UI.Field<FlowChart>(f, "_fc").Objects.Count);
		// A name with a slash gives a file name without it, and the save reports success.
		AddDiagram("A/B");
		Assert.IsTrue(p.Save());
		// The diagram named "A/B" is written as AB.cdg.
		Assert.IsTrue(File.Exists("Demo/AB.cdg"));
	}

	[Test]
	public void CancelAtSavePromptKeepsProject()
	{
		Project p = NewProject();
		DiagramForm f = AddDiagram("Main");
		Menu("_menuSave_Click");
		// A class added after the save leaves the project modified, so both Open and New below
		// bring up the save prompt.
		Click(f, "_btnNewClass");
		TreeView tv = UI.Field<TreeView>(main, "_tvProject");
		// With FileName set, pressing the open dialog's accept button opens the saved project
		// file.
		UI.Field<OpenFileDialog>(main, "_dlgOpen").FileName = Path.GetFullPath("Demo/Project.cdp");
		// The save prompt opens after the dialog has closed; Cancel there keeps the project.
		UI.OnDialog(d => { d.FormClosed += delegate { Press("Cancel"); }; d.AcceptButton.PerformClick(); });
		Menu("_menuOpen_Click");
		Assert.AreSame(p, UI.Field<Project>(main, "_project"));
		// The tree still lists the one diagram under its root node.
		Assert.AreEqual(1, tv.Nodes[0].Nodes.Count);
		// New is tried with the title "Other", and it is also cancelled at the save prompt.
		UI.OnDialog(d => { UI.Field<TextBox>(d, "_tbTitle").Text = "Other"; d.FormClosed += delegate { Press("Cancel"); }; ((Button)d.AcceptButton).PerformClick(); });
		Menu("_menuNew_Click");
		Assert.AreSame(p, UI.Field<Project>(main, "_project"));
		Assert.IsTrue(p.IsModified);
	}

	[Test]
	public void EditClassDiagram()
	{
		NewProject();
		DiagramForm f = AddDiagram("Main");
		FlowChart fc = UI.Field<FlowChart>(f, "_fc");
		Click(f, "_btnNewClass"); Click(f, "_btnNewIface"); Click(f, "_btnNewEnum"); Click(f, "_btnNotation");
		// Tables come in creation order (class, interface, enum), and the note is the chart's
		// first plain box.
		Table cls = fc.Tables[0], ifc = fc.Tables[1];
		Assert.IsTrue(ifc.Font.Italic && fc.Tables[2].Font.Bold && !cls.Font.Bold);
		Box note = fc.Boxes[0];
		// The interface, enum and note are moved apart so that each drag below starts and ends on
		// a single node.
		ifc.BoundingRect = new RectangleF(10, 40, 30, 7);
		fc.Tables[2].BoundingRect = new RectangleF(60, 40, 30, 7);
		note.BoundingRect = new RectangleF(60, 10, 25, 15);

		Click(f, "_btnDerive");
		UI.Drag(fc, Center(ifc), Center(cls));
		Assert.AreEqual(ArrowHead.InheritanceArrow, fc.Arrows[0].ArrowHead);
		Assert.AreEqual(ArrowStyle.Cascading, fc.Arrows[0].Style);
		// The tables' anchor pattern: out of the lower interface's bottom middle, into the class's top middle.
		PointF[] derive = fc.Arrows[0].ControlPoints.ToArray();
		RectangleF a = ifc.BoundingRect, b = cls.BoundingRect;
		// With a = (10, 40, 30, 7), the first point is (25, 47).
		Assert.AreEqual(new[] { new PointF(a.X + a.Width / 2, a.Bottom), new PointF(b.X + b.Width / 2, b.Y) }, new[] { derive[0], derive[derive.Length - 1] });
		Click(f, "_btnLinkNotation");
		UI.Drag(fc, Center(cls), Center(note));
		Arrow link = fc.Arrows[1];
		Assert.AreEqual(ArrowHead.None, link.ArrowHead);
		// The note link joins the note to the class's subordinate group, and deleting the link
		// below takes the note out of it.
		Assert.AreSame(cls.SubordinateGroup, note.MasterGroup);
		// A click at the middle of the link's first segment selects the link so that Delete acts
		// on it.
		UI.Click(fc, new PointF((link.ControlPoints[0].X + link.ControlPoints[1].X) / 2, (link.ControlPoints[0].Y + link.ControlPoints[1].Y) / 2));
		Click(f, "_btnDelete");
		Assert.IsNull(note.MasterGroup);

		// A right-click on the caption appends rows; Up and Delete act on the clicked row.
		PointF caption = new PointF(cls.BoundingRect.X + 5, cls.BoundingRect.Y + 1);
		// h is the table's height before any rows are added.
		float h = cls.BoundingRect.Height;
		RowMenu(f, caption, "_menuInsert");
		RowMenu(f, caption, "_menuInsert");
		Assert.AreEqual(2, cls.RowCount);
		// Each appended row adds one RowHeight to the table's height.
		Assert.AreEqual(h + 2 * cls.RowHeight, cls.BoundingRect.Height, 0.01);
		cls[0, 1].Text = "b";
		// Caption height plus 1.5 row heights lands in the middle of the second row (index 1).
		PointF row1 = new PointF(cls.BoundingRect.X + 5, cls.BoundingRect.Y + cls.CaptionHeight + 1.5f * cls.RowHeight);
		RowMenu(f, row1, "_menuUp");
		Assert.AreEqual("b", cls[0, 0].Text);
		// Moving row 1 up swaps it with row 0, which still holds the default text "<item>".
		Assert.AreEqual("<item>", cls[0, 1].Text);
		RowMenu(f, row1, "_menuDelete");
		Assert.AreEqual(1, cls.RowCount);
		Assert.AreEqual(h + cls.RowHeight, cls.BoundingRect.Height, 0.01);

		// Item 1 of the zoom list sets a zoom factor of 25.
		UI.Field<ComboBox>(f, "_cbZoom").SelectedIndex = 1;
		Assert.AreEqual(25, fc.ZoomFactor);
		// The click below is made at a changed zoom, so the document-to-client conversion in
		// UI.Click has to follow that zoom.
		UI.Field<ComboBox>(f, "_cbZoom").SelectedIndex = 3;
		UI.Click(fc, Center(ifc));
		Click(f, "_btnDelete");
		// Deleting the interface also removes its inheritance arrow, which leaves the class and
		// the enum.
		Assert.AreEqual(2, fc.Tables.Count);
		Assert.AreEqual(0, fc.Arrows.Count);
	}

	[Test]
	public void RenameClassInPlace()
	{
		NewProject();
		DiagramForm f = AddDiagram("Main");
		FlowChart fc = UI.Field<FlowChart>(f, "_fc");
		Click(f, "_btnNewClass");
		Table cls = fc.Tables[0];
		// A double-click on the caption opens an in-place TextBox on the chart.
		UI.Click(fc, new PointF(cls.BoundingRect.X + 5, cls.BoundingRect.Y + 1), MouseButtons.Left, 2);
		TextBox edit = fc.Controls.OfType<TextBox>().Single();
		edit.Text = "Shape";
		// Enter commits the edit to the table's caption.
		UI.Call(edit, "OnKeyDown", new KeyEventArgs(Keys.Enter));
		Assert.AreEqual("Shape", cls.Caption);
		// The chart has the focus again, so the menu's shortcuts work.
		Assert.IsTrue(fc.Focused);
	}

	[Test]
	public void SaveOpenRenameDelete()
	{
		NewProject();
		DiagramForm f = AddDiagram("Main");
		FlowChart fc = UI.Field<FlowChart>(f, "_fc");
		Click(f, "_btnNewClass"); Click(f, "_btnNewIface");
		fc.Tables[1].BoundingRect = new RectangleF(60, 10, 30, 7);
		// A drag in the default mode, from the class to the interface, draws the arrow that the
		// reopened diagram must still contain.
		UI.Drag(fc, Center(fc.Tables[0]), Center(fc.Tables[1]));
		Menu("_menuSave_Click");
		Assert.IsTrue(File.Exists("Demo/Project.cdp") && File.Exists("Demo/Main.cdg"));
		Menu("_menuClose_Click");
		Assert.AreEqual(0, main.MdiChildren.Length);

		UI.Field<OpenFileDialog>(main, "_dlgOpen").FileName = Path.GetFullPath("Demo/Project.cdp");
		// The accept button opens the file named in _dlgOpen.
		UI.OnDialog(d => d.AcceptButton.PerformClick());
		Menu("_menuOpen_Click");
		TreeView tv = UI.Field<TreeView>(main, "_tvProject");
		Assert.AreEqual("Main", tv.Nodes[0].Nodes[0].Text);
		tv.SelectedNode = tv.Nodes[0].Nodes[0];
		// Enter on the selected tree node opens that diagram in a new MDI child.
		UI.Call(main, "_tvProject_KeyDown", tv, new KeyEventArgs(Keys.Enter));
		fc = UI.Field<FlowChart>(main.ActiveMdiChild, "_fc");
		Assert.AreEqual(2, fc.Tables.Count);
		Assert.AreEqual(1, fc.Arrows.Count);
		// A row command changes the reopened table from code, and Save writes it.
		string saved = File.ReadAllText("Demo/Main.cdg");
		RowMenu((DiagramForm)main.ActiveMdiChild, new PointF(fc.Tables[0].BoundingRect.X + 5, fc.Tables[0].BoundingRect.Y + 1), "_menuInsert");
		Menu("_menuSave_Click");
		// The saved file differs once a row has been inserted, so the change made in code was
		// marked for saving.
		Assert.AreNotEqual(saved, File.ReadAllText("Demo/Main.cdg"));

		Answer("_tbName", "Core");
		Menu("_cmenuRename_Click");
		Assert.AreEqual("Class diagram - [Core]", main.ActiveMdiChild.Text);
		// An empty name is saved as an empty element, and the chart still loads after it.
		Answer("_tbName", "");
		Menu("_cmenuRename_Click");
		Menu("_menuSave_Click");
		Menu("_menuClose_Click");
		UI.OnDialog(d => d.AcceptButton.PerformClick());
		Menu("_menuOpen_Click");
		tv.SelectedNode = tv.Nodes[0].Nodes[0];
		UI.Call(main, "_tvProject_KeyDown", tv, new KeyEventArgs(Keys.Enter));
		Assert.AreEqual(2, UI.Field<FlowChart>(main.ActiveMdiChild, "_fc").Tables.Count);
		// "Yes" is queued for the confirmation that the delete handler asks for.
		Press("Yes");
		Menu("_menuDelete_Click");
		// A sum of zero means the tree has no diagram nodes and no diagram window is open.
		Assert.AreEqual(0, tv.Nodes[0].Nodes.Count + main.MdiChildren.Length);
		// "Yes" is queued for the prompt that the close handler opens.
		Press("Yes");
		Menu("_menuClose_Click");
		Assert.IsFalse(File.Exists("Demo/Main.cdg"));
	}
}
