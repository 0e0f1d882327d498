/*
 * Checks the Options dialog and About box of the FlowCharter sample: each test builds and shows a
 * fresh main form, registers a dialog handler, then clicks the menu item that opens the dialog.
 * ChangeAllAndPress moves every option away from the chart's current values, so OK must copy each
 * one to the chart and Cancel must leave them all unchanged.
 */
using System.Drawing;
using System.Windows.Forms;
using FlowCharter;
using MindFusion.FlowChartX;
using NUnit.Framework;

/// <summary>
/// Windows Forms controls and dialogs need a single-threaded apartment.
/// </summary>
[TestFixture, Apartment(System.Threading.ApartmentState.STA)]
public class FlowCharterTests
{
	MainForm form;
	FlowChart fc;

	[SetUp]
	public void Start()
	{
		form = new MainForm();
		form.Show();
		fc = UI.Field<FlowChart>(form, "_flowChart");
	}

	[TearDown]
	public void Stop() { form.Dispose(); }

	/// <summary>Sets every control of the Options dialog to a value the chart does not have, then presses the button.</summary>
	static void ChangeAllAndPress(Form dlg, string button)
	{
		UI.Field<CheckBox>(dlg, "_showGridCheck").Checked = true;
		UI.Field<CheckBox>(dlg, "_showAnchorsCheck").Checked = true;
		UI.Field<ColorPicker>(dlg, "_backColorPicker").Color = Color.Khaki;
		UI.Field<ColorPicker>(dlg, "_nodeColorPicker").Color = Color.Plum;
		UI.Field<ColorPicker>(dlg, "_connectorColorPicker").Color = Color.Teal;
		UI.Field<ColorPicker>(dlg, "_anchorColorPicker").Color = Color.Red;
		ToolBar bar = UI.Field<ToolBar>(dlg, "_anchorStyleToolbar");
		// The anchor style toolbar is driven by calling its click handler by name with button 2,
		// which the OK test expects to give the cross style.
		UI.Call(dlg, "AnchorStyleToolbar_OnButtonClicked", bar, new ToolBarButtonClickEventArgs(bar.Buttons[2]));
		UI.Field<Button>(dlg, button).PerformClick();
	}

	[Test]
	public void OptionsOkAppliesEverySettingToTheChart()
	{
		UI.OnDialog(dlg => ChangeAllAndPress(dlg, "_okBtn"));
		UI.Field<MenuItem>(form, "_optionsItem").PerformClick();

		Assert.IsTrue(fc.ShowGrid && fc.ShowAnchors);
		Assert.AreEqual(Color.Khaki, fc.BackColor);
		Assert.AreEqual(Color.Red, fc.AnchorColor);
		Assert.AreEqual(MarkStyle.Cross, fc.AnchorStyle);
		Assert.AreEqual(Color.Plum, fc.BoxFillColor);
		Assert.AreEqual(Color.Teal, fc.ArrowFillColor);
	}

	[Test]
	public void OptionsShowsTheChartAndCancelLeavesIt()
	{
		// Rectangle is set first so the dialog can be checked to push the button matching the
		// chart's current style.
		fc.AnchorStyle = MarkStyle.Rectangle;
		Color shownBack = Color.Empty;
		bool rectPushed = false;
		UI.OnDialog(dlg =>
		{
			shownBack = UI.Field<ColorPicker>(dlg, "_backColorPicker").Color;
			rectPushed = UI.Field<ToolBarButton>(dlg, "_rectBtn").Pushed;
			ChangeAllAndPress(dlg, "_cancelBtn");
		});
		UI.Field<MenuItem>(form, "_optionsItem").PerformClick();

		Assert.AreEqual(fc.BackColor, shownBack);
		Assert.IsTrue(rectPushed);
		Assert.IsFalse(fc.ShowGrid || fc.ShowAnchors);
		Assert.AreEqual(MarkStyle.Rectangle, fc.AnchorStyle);
		Assert.AreNotEqual(Color.Khaki, fc.BackColor);
	}

	[Test]
	public void AboutOpensAndCloses()
	{
		Form shown = null;
		UI.OnDialog(dlg => { shown = dlg; UI.Field<Button>(dlg, "_closeBtn").PerformClick(); });
		UI.Field<MenuItem>(form, "_aboutItem").PerformClick();

		Assert.IsInstanceOf<AboutDialog>(shown);
	}
}
