/*
 * Collects an entity's name, a description and three input and three output slots in a modal
 * dialog with OK and Cancel. After it closes, the caller reads EntityName and EntityDescription as
 * typed. It reads each slot with GetInput or GetOutput, which both hand the chosen text box to
 * Slot.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Enters an entity of the ERM diagram: its name, a description and up to three inputs and
	/// three outputs. An empty input or output slot is returned as null.
	/// </summary>
	public class AddEntityForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _descriptionLabel;
		private System.Windows.Forms.TextBox _descriptionEdit;
		private System.Windows.Forms.Label _inputsLabel;
		private System.Windows.Forms.Label _outputsLabel;
		private System.Windows.Forms.TextBox _input1Edit;
		private System.Windows.Forms.TextBox _output1Edit;
		private System.Windows.Forms.TextBox _input2Edit;
		private System.Windows.Forms.TextBox _output2Edit;
		private System.Windows.Forms.TextBox _input3Edit;
		private System.Windows.Forms.TextBox _output3Edit;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		public AddEntityForm()
		{
			InitializeComponent();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._descriptionLabel = new System.Windows.Forms.Label();
			this._descriptionEdit = new System.Windows.Forms.TextBox();
			this._inputsLabel = new System.Windows.Forms.Label();
			this._outputsLabel = new System.Windows.Forms.Label();
			this._input1Edit = new System.Windows.Forms.TextBox();
			this._output1Edit = new System.Windows.Forms.TextBox();
			this._input2Edit = new System.Windows.Forms.TextBox();
			this._output2Edit = new System.Windows.Forms.TextBox();
			this._input3Edit = new System.Windows.Forms.TextBox();
			this._output3Edit = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 14);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(76, 16);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Entity name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(88, 11);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(232, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "";
			// 
			// _descriptionLabel
			// 
			this._descriptionLabel.Location = new System.Drawing.Point(8, 42);
			this._descriptionLabel.Name = "_descriptionLabel";
			this._descriptionLabel.Size = new System.Drawing.Size(76, 16);
			this._descriptionLabel.TabIndex = 2;
			this._descriptionLabel.Text = "Description:";
			// 
			// _descriptionEdit
			// 
			this._descriptionEdit.Multiline = true;
			this._descriptionEdit.Location = new System.Drawing.Point(88, 39);
			this._descriptionEdit.Name = "_descriptionEdit";
			this._descriptionEdit.Size = new System.Drawing.Size(232, 40);
			this._descriptionEdit.TabIndex = 3;
			this._descriptionEdit.Text = "";
			// 
			// _inputsLabel
			// 
			this._inputsLabel.Location = new System.Drawing.Point(8, 90);
			this._inputsLabel.Name = "_inputsLabel";
			this._inputsLabel.Size = new System.Drawing.Size(150, 16);
			this._inputsLabel.TabIndex = 4;
			this._inputsLabel.Text = "Inputs:";
			// 
			// _outputsLabel
			// 
			this._outputsLabel.Location = new System.Drawing.Point(170, 90);
			this._outputsLabel.Name = "_outputsLabel";
			this._outputsLabel.Size = new System.Drawing.Size(150, 16);
			this._outputsLabel.TabIndex = 5;
			this._outputsLabel.Text = "Outputs:";
			// 
			// _input1Edit
			// 
			this._input1Edit.Location = new System.Drawing.Point(8, 110);
			this._input1Edit.Name = "_input1Edit";
			this._input1Edit.Size = new System.Drawing.Size(150, 20);
			this._input1Edit.TabIndex = 6;
			this._input1Edit.Text = "";
			// 
			// _output1Edit
			// 
			this._output1Edit.Location = new System.Drawing.Point(170, 110);
			this._output1Edit.Name = "_output1Edit";
			this._output1Edit.Size = new System.Drawing.Size(150, 20);
			this._output1Edit.TabIndex = 7;
			this._output1Edit.Text = "";
			// 
			// _input2Edit
			// 
			this._input2Edit.Location = new System.Drawing.Point(8, 138);
			this._input2Edit.Name = "_input2Edit";
			this._input2Edit.Size = new System.Drawing.Size(150, 20);
			this._input2Edit.TabIndex = 8;
			this._input2Edit.Text = "";
			// 
			// _output2Edit
			// 
			this._output2Edit.Location = new System.Drawing.Point(170, 138);
			this._output2Edit.Name = "_output2Edit";
			this._output2Edit.Size = new System.Drawing.Size(150, 20);
			this._output2Edit.TabIndex = 9;
			this._output2Edit.Text = "";
			// 
			// _input3Edit
			// 
			this._input3Edit.Location = new System.Drawing.Point(8, 166);
			this._input3Edit.Name = "_input3Edit";
			this._input3Edit.Size = new System.Drawing.Size(150, 20);
			this._input3Edit.TabIndex = 10;
			this._input3Edit.Text = "";
			// 
			// _output3Edit
			// 
			this._output3Edit.Location = new System.Drawing.Point(170, 166);
			this._output3Edit.Name = "_output3Edit";
			this._output3Edit.Size = new System.Drawing.Size(150, 20);
			this._output3Edit.TabIndex = 11;
			this._output3Edit.Text = "";
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(164, 200);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 12;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(245, 200);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 13;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddEntityForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(330, 234);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._descriptionLabel);
			this.Controls.Add(this._descriptionEdit);
			this.Controls.Add(this._inputsLabel);
			this.Controls.Add(this._outputsLabel);
			this.Controls.Add(this._input1Edit);
			this.Controls.Add(this._output1Edit);
			this.Controls.Add(this._input2Edit);
			this.Controls.Add(this._output2Edit);
			this.Controls.Add(this._input3Edit);
			this.Controls.Add(this._output3Edit);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddEntityForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Create entity";
			this.ResumeLayout(false);
		}
		#endregion

		public string EntityName
		{
			// Neither trimmed nor checked, so an empty name comes back as "".
			get { return _nameEdit.Text; }
		}

		public string EntityDescription
		{
			get { return _descriptionEdit.Text; }
		}

		/// <summary>
		/// The input at index 0 to 2, or null when that slot is empty.
		/// </summary>
		public string GetInput(int index)
		{
			// The array is built again on each call, and an index outside 0 to 2 throws
			// IndexOutOfRangeException.
			return Slot(new TextBox[] { _input1Edit, _input2Edit, _input3Edit }[index]);
		}

		/// <summary>
		/// The output at index 0 to 2, or null when that slot is empty.
		/// </summary>
		public string GetOutput(int index)
		{
			return Slot(new TextBox[] { _output1Edit, _output2Edit, _output3Edit }[index]);
		}

		private static string Slot(TextBox edit)
		{
			// A slot holding only spaces, such as "   ", counts as empty and gives null. A filled
			// slot keeps its text untrimmed, so " id " comes back with its spaces.
			return edit.Text.Trim() == "" ? null : edit.Text;
		}
	}
}
