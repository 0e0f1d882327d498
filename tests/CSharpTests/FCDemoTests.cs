/*
 * Tests the demo shell around the chart: the steps list, sample tabs, description and source
 * panes, and the File, Edit, Object and View menus. Each test starts from the first step's diagram
 * and works the form through its private fields. It clicks menu items by name and answers their
 * dialogs with handlers registered before the click. Popup raises a menu's OnPopup so that Enabled
 * and Checked states can be read as a user opening the menu would see them.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MindFusion.FlowChartX;
using NUnit.Framework;
using Path = System.IO.Path;

/// <summary>002_FCDemoNET: the shell (start, steps, source view) and its menus.</summary>
[TestFixture]
public class FCDemoTests : FCDemoFixture
{
	/// <summary>
	/// Looked up on each use, so the same overview form is found again after it is closed and
	/// reshown.
	/// </summary>
	Form overview { get { return Field<Form>("_overview"); } }

	void Menu(string name) { Field<MenuItem>(name).PerformClick(); Application.DoEvents(); }
	/// <summary>
	/// Raises OnPopup directly, as if the menu were opened, without showing it.
	/// </summary>
	void Popup(string name) { UI.Call(Field<Menu>(name), "OnPopup", EventArgs.Empty); }

	/// <summary>Answers the next file dialog with a file of the test's folder.</summary>
	string ChooseFile(string dialog, string name)
	{
		// The full path is returned so a caller can read the written file.
		string file = Path.Combine(dir, name);
		Field<FileDialog>(dialog).FileName = file;
		UI.OnDialog(d => ((Button)d.AcceptButton).PerformClick());
		return file;
	}

	static string Texts(int index)
	{
		string all = File.ReadAllText(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "texts.txt")).TrimEnd();
		// texts.txt beside the executable holds blocks separated by blank lines: line ends are
		// normalised to \n for splitting and turned back into \r\n to match the TextBox, so
		// "a\r\n\r\nb" gives "a" and "b"; TrimEnd keeps a final newline from adding an empty
		// block.
		return all.Replace("\r\n", "\n").Split(new[] { "\n\n" }, StringSplitOptions.None)[index].Replace("\n", "\r\n");
	}

	[Test]
	public void StartsOnFlowchartsWithItsFileOverviewDescriptionAndPurchaseButtons()
	{
		Assert.AreEqual(0, Field<ListBox>("_stepsList").SelectedIndex);
		Assert.AreEqual(7, Field<TabControl>("_tab").TabCount);
		Assert.AreEqual("Start", fc.Boxes[0].Text);
		Assert.AreEqual(7, fc.Boxes.Count);
		Assert.IsTrue(overview.Visible);
		Assert.AreSame(form, overview.Owner);
		Assert.AreEqual(Texts(0), Field<TextBox>("_description").Text);
		Assert.IsTrue(Field<Button>("_purchaseBtnBig").Visible);
		Assert.IsTrue(Field<MenuItem>("_menuItemPurchase").Visible);
	}

	[Test]
	public void EachStepShowsItsTabsItsFirstSamplesPanelAndDescription()
	{
		// Parallel arrays indexed by step: expected tab count, a panel that must be visible (null
		// where none is checked) and the description block's index in texts.txt; a step with 0
		// tabs also hides the tab control.
		int[] tabs = { 7, 5, 3, 2, 2, 5, 0, 5, 6, 0 };
		string[] panels = { null, "_ermPanel", "_controlHostingPanel", null, "_graphPanel", null, "_xmlPanel", "_rotationPanel", "_treeLayoutPanel", "_oviewPanel" };
		int[] texts = { 0, 22, 27, 9, 11, 24, 12, 37, 17, 16 };
		var tab = Field<TabControl>("_tab");
		// Walking from the last step back to step 0 ends on the start view, where the step 1 ERM
		// panel must be hidden again and tab 2 shows the dialogue panel.
		for (int step = 9; step >= 0; step--)
		{
			Field<ListBox>("_stepsList").SelectedIndex = step;
			Application.DoEvents();
			Assert.AreEqual(tabs[step], tab.TabCount, "step " + step);
			Assert.AreEqual(tabs[step] > 0, tab.Visible);
			if (panels[step] != null) Assert.IsTrue(Field<Panel>(panels[step]).Visible, panels[step]);
			Assert.AreEqual(Texts(texts[step]), Field<TextBox>("_description").Text);
		}
		Assert.IsFalse(Field<Panel>("_ermPanel").Visible);
		tab.SelectedIndex = 2;
		Assert.IsTrue(Field<Panel>("_dialoguePanel").Visible);
	}

	[Test]
	public void SourceViewShowsTheSamplesCodeTheNoCodeMessageForVBAndCopiesIt()
	{
		var source = Field<RichTextBox>("_sourceCode");
		// Info tab 1 holds the source, which follows the selected sample tab; language index 1 has
		// no code for this sample.
		Field<TabControl>("_infoTab").SelectedIndex = 1;
		StringAssert.Contains("_flowChart.LoadFromFile(_appPath + \"1.fns\");", source.Text);
		Field<TabControl>("_tab").SelectedIndex = 3;
		StringAssert.Contains("\"2.fns\"", source.Text);
		Field<ComboBox>("_languageCombo").SelectedIndex = 1;
		StringAssert.Contains("No sample code available!", source.Text);
		Field<ComboBox>("_languageCombo").SelectedIndex = 0;
		Field<Button>("_btnCopySource").PerformClick();
		Assert.AreEqual(source.Text, Clipboard.GetText());
	}

	[Test]
	public void SaveClearAndOpenBringTheDiagramBack()
	{
		// The changed text proves the reopened diagram came from the saved file.
		fc.Boxes[1].Text = "Changed";
		ChooseFile("_saveFileDialog", "a.fns");
		Menu("_menuItemSave");
		Menu("_menuItemClear");
		Assert.AreEqual(0, fc.Objects.Count);
		ChooseFile("_openFileDialog", "a.fns");
		Menu("_menuItemOpen");
		Assert.AreEqual(7, fc.Boxes.Count);
		Assert.AreEqual(7, fc.Arrows.Count);
		Assert.AreEqual("Changed", fc.Boxes[1].Text);
	}

	[Test]
	public void ExportAndImportXmlKeepTheTagsThroughTheTagHandlers()
	{
		// A string with a semicolon, an int and a double: the export writes the type name before
		// the value, and the import restores the string and the int but leaves the double's tag
		// null.
		fc.Boxes[0].Tag = "first;of all";
		fc.Boxes[1].Tag = 42;
		fc.Boxes[2].Tag = 1.5;
		string file = ChooseFile("_exportFileDialog", "a.xml");
		Menu("_menuItemExport");
		StringAssert.Contains("System.String;first;of all", File.ReadAllText(file));
		// Box 1's tag is cleared first, so the 42 seen afterwards must come from the file.
		fc.Boxes[1].Tag = null;
		ChooseFile("_importFileDialog", "a.xml");
		Menu("_menuItemImport");
		Assert.AreEqual(7, fc.Boxes.Count);
		Assert.AreEqual("first;of all", fc.Boxes[0].Tag);
		Assert.AreEqual(42, fc.Boxes[1].Tag);
		Assert.IsNull(fc.Boxes[2].Tag);
	}

	static int LastPrintJob()
	{
		// Lists all known print jobs; lines with a dash are treated as job lines whose first word
		// ends in -id, so "printer-17 user" gives 17, and the result is the highest id or 0 when
		// there is none.
		var p = Process.Start(new ProcessStartInfo("lpstat", "-W all -o") { UseShellExecute = false, RedirectStandardOutput = true });
		var ids = p.StandardOutput.ReadToEnd().Split('\n').Where(l => l.Contains("-")).Select(l => int.Parse(l.Split(' ')[0].Split('-').Last()));
		// ReadToEnd runs before WaitForExit, so a full output pipe cannot stall the process.
		p.WaitForExit();
		return ids.Any() ? ids.Max() : 0;
	}

	[Test]
	public void PrintPreviewShowsTheDiagramAndPrintPrintsIt()
	{
		string name = null;
		int pages = 0;
		// The handler re-prints the preview's document through a PreviewPrintController, which
		// renders pages in memory, to count them.
		UI.OnDialog(d =>
		{
			var preview = Application.OpenForms.OfType<PrintPreviewDialog>().Single();
			name = preview.Document.DocumentName;
			var pc = new System.Drawing.Printing.PreviewPrintController();
			preview.Document.PrintController = pc;
			preview.Document.Print();
			pages = pc.GetPreviewPageInfo().Length;
			preview.Close();
		});
		Menu("_menuItemPrintPreview");
		Assert.AreEqual(fc.PrintOptions.DocumentName, name);
		Assert.Greater(pages, 0);

		// A real print must raise the highest job id.
		int last = LastPrintJob();
		Menu("_menuItemPrint");
		Assert.Greater(LastPrintJob(), last);
	}

	[Test]
	public void EditUndoesRedoesCutsCopiesAndPastes()
	{
		// Undo starts disabled; dragging on empty space draws an eighth box, which enables Undo
		// and Cut.
		Popup("_menuItemEdit");
		Assert.IsFalse(Field<MenuItem>("_menuItemUndo").Enabled);
		UI.Drag(fc, new PointF(10, 10), new PointF(40, 30));
		Assert.AreEqual(8, fc.Boxes.Count);
		Popup("_menuItemEdit");
		Assert.IsTrue(Field<MenuItem>("_menuItemUndo").Enabled);
		Assert.IsTrue(Field<MenuItem>("_menuCut").Enabled);
		Menu("_menuItemUndo");
		Assert.AreEqual(7, fc.Boxes.Count);
		Popup("_menuItemEdit");
		Assert.IsTrue(Field<MenuItem>("_menuItemRedo").Enabled);
		Menu("_menuItemRedo");
		Assert.AreEqual(8, fc.Boxes.Count);

		// With only box 0 selected, copy then paste adds a copy of Start shifted 10 units right;
		// cut then removes one box and a second paste brings it back.
		fc.Selection.Clear();
		fc.Boxes[0].Selected = true;
		Menu("_menuCopy");
		Menu("_menuPaste");
		Assert.AreEqual(9, fc.Boxes.Count);
		Assert.AreEqual("Start", fc.Boxes[8].Text);
		Assert.AreEqual(fc.Boxes[0].BoundingRect.X + 10, fc.Boxes[8].BoundingRect.X, 0.01);
		Menu("_menuCut");
		Assert.AreEqual(8, fc.Boxes.Count);
		Menu("_menuPaste");
		Assert.AreEqual(9, fc.Boxes.Count);
	}

	[Test]
	public void ObjectMenuGroupsUngroupsDeletesAndUnlocks()
	{
		// b is selected before a so that a ends up as the active object, which grouping makes the
		// main object with b in its subordinate group.
		Box a = fc.Boxes[0], b = fc.Boxes[1];
		b.Selected = true;
		a.Selected = true;
		Popup("_menuItemObject");
		Assert.IsTrue(Field<MenuItem>("_menuItemGroup").Enabled);
		Assert.IsFalse(Field<MenuItem>("_menuItemUngroup").Enabled);
		Menu("_menuItemGroup");
		Assert.AreSame(a, fc.ActiveObject);
		CollectionAssert.Contains(a.SubordinateGroup.AttachedObjects, b);
		Popup("_menuItemObject");
		Assert.IsTrue(Field<MenuItem>("_menuItemUngroup").Enabled);
		Menu("_menuItemUngroup");
		Assert.IsNull(a.SubordinateGroup);

		// Delete with both boxes still selected leaves five of the seven boxes.
		Menu("_menuItemDelete");
		Assert.AreEqual(5, fc.Boxes.Count);
		CollectionAssert.DoesNotContain(fc.Boxes, a);

		fc.Boxes[0].Locked = true;
		fc.Arrows[0].Locked = true;
		Menu("_menuUnlock");
		Assert.IsFalse(fc.Boxes[0].Locked || fc.Arrows[0].Locked);
	}

	[Test]
	public void UngroupShortcutWithNothingSelectedDoesNothing()
	{
		// With no active object, the ungroup command must return without acting.
		Assert.IsNull(fc.ActiveObject);
		Assert.DoesNotThrow(() => Menu("_menuItemUngroup"));
	}

	[Test]
	public void ViewTogglesTheOverviewAndTheScalesAndTheRulerMenuSwitchesUnits()
	{
		var ruler = Field<Ruler>("_ruler");
		// The overview starts visible, so the first click hides it and the check mark follows
		// after a popup; closing the window hides it without disposing it, and the menu shows it
		// again.
		Menu("_menuItemOverview");
		Assert.IsFalse(overview.Visible);
		Popup("_menuItemView");
		Assert.IsFalse(Field<MenuItem>("_menuItemOverview").Checked);
		Menu("_menuItemOverview");
		Assert.IsTrue(overview.Visible);
		overview.Close();
		Assert.IsFalse(overview.IsDisposed || overview.Visible);
		Menu("_menuItemOverview");
		Assert.IsTrue(overview.Visible);

		Menu("_menuItemRuler");
		Assert.IsFalse(ruler.HorizontalScaleVisible || ruler.VerticalScaleVisible);
		Popup("_menuItemView");
		Assert.IsFalse(Field<MenuItem>("_menuItemRuler").Checked);
		Menu("_menuItemRuler");
		Assert.IsTrue(ruler.HorizontalScaleVisible && ruler.VerticalScaleVisible);

		// Choosing a unit checks that unit and unchecks the others.
		Menu("_menuInches");
		Assert.AreEqual(RulerUnit.Inch, ruler.Unit);
		Popup("_menuRuler");
		Assert.IsTrue(Field<MenuItem>("_menuInches").Checked);
		Assert.IsFalse(Field<MenuItem>("_menuMillimeters").Checked);
		Menu("_menuPercents");
		Assert.AreEqual(RulerUnit.Percent, ruler.Unit);
	}

	[Test]
	public void AboutOpensAndCloses()
	{
		Form shown = null;
		UI.OnDialog(d => { shown = d; ((Button)d.AcceptButton).PerformClick(); });
		Menu("_menuItemAbout");
		Assert.IsInstanceOf<FCDemoNET.AboutForm>(shown);
	}

	[Test]
	public void PropertyGridShowsTheSelectionOrTheChart()
	{
		var grid = Field<PropertyGrid>("_propertyGrid");
		Box box = fc.Boxes[2];
		// Clicking 3 units inside the box's left edge puts it in the grid; a second selected box
		// shows both, and clicking empty space at (10,280) puts the chart itself there.
		UI.Click(fc, new PointF(box.BoundingRect.X + 3, box.BoundingRect.Y + box.BoundingRect.Height / 2));
		Assert.AreSame(box, grid.SelectedObject);
		fc.Boxes[3].Selected = true;
		Assert.AreEqual(2, grid.SelectedObjects.Length);
		UI.Click(fc, new PointF(10, 280));
		Assert.AreSame(fc, grid.SelectedObject);
	}
}
