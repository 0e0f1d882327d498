/*
 * Asks for a table name in a modal dialog. TableName can preset the text box before showing and
 * read it afterwards, returning the text as typed, which may be empty.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for the name of a new database table.
	/// </summary>
	public class AddTableForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		public AddTableForm()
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
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 14);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(72, 16);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Table name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(84, 11);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(160, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "";
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(88, 44);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 2;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(169, 44);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 3;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddTableForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(254, 78);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddTableForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add table";
			this.ResumeLayout(false);
		}
		#endregion

		public string TableName
		{
			get { return _nameEdit.Text; }
			// Setting null leaves the text box empty.
			set { _nameEdit.Text = value; }
		}
	}
}
