using System;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// The chart and picture event handlers that InitializeComponent wires. Each acts only on the
	/// samples it serves, found from the step list and the tab.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		private void OnDrawBox(object sender, BoxDrawArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnDrawArrow(object sender, ArrowDrawArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPaintControlHost(object sender, ControlHostPaintArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnDragOverControl(object sender, System.Windows.Forms.DragEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnDragDropControl(object sender, System.Windows.Forms.DragEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture1MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture2MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture3MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture4MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture5MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture6MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture7MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture8MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture9MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture10MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture11MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture12MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture13MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnPicture15MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnControlHostSerializing(object sender, ControlHostSerializeArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnControlHostDeserializing(object sender, ControlHostSerializeArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnControlHostCreated(object sender, ControlHostEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnBoxClicked(object sender, BoxMouseArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnSelectionChanged(object sender, System.EventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnTableCreated(object sender, TableEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnTableDeleting(object sender, TableConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnBoxDeleting(object sender, BoxConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnTableInplaceEditing(object sender, TableConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnArrowCreating(object sender, AttachConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnArrowAttaching(object sender, AttachConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnCollapsed(object sender, NodeEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}

		private void OnExpanded(object sender, NodeEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
		}
	}
}
