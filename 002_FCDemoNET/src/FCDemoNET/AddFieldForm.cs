/*
 * Edits a table field as a type and a name. Before showing the dialog, the caller can preset the
 * name, pick a type by list position or text, and rename the accept button. After the dialog
 * closes, it reads the name and the type text back.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Edits the type and the name of a table field. The type list is editable, so a type that
	/// is not in it can be kept or typed.
	/// </summary>
	public class AddFieldForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _typeLabel;
		private System.Windows.Forms.ComboBox _typeCombo;
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		public AddFieldForm()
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
			this._typeLabel = new System.Windows.Forms.Label();
			this._typeCombo = new System.Windows.Forms.ComboBox();
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _typeLabel
			// 
			this._typeLabel.Location = new System.Drawing.Point(8, 14);
			this._typeLabel.Name = "_typeLabel";
			this._typeLabel.Size = new System.Drawing.Size(72, 16);
			this._typeLabel.TabIndex = 0;
			this._typeLabel.Text = "Field type:";
			// 
			// _typeCombo
			// 
			this._typeCombo.Items.AddRange(new object[] {
															"int",
															"char",
															"varchar",
															"text",
															"datetime",
															"float",
															"money",
															"bit"});
			this._typeCombo.Location = new System.Drawing.Point(84, 11);
			this._typeCombo.Name = "_typeCombo";
			this._typeCombo.Size = new System.Drawing.Size(160, 21);
			this._typeCombo.TabIndex = 1;
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 42);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(72, 16);
			this._nameLabel.TabIndex = 2;
			this._nameLabel.Text = "Field name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(84, 39);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(160, 20);
			this._nameEdit.TabIndex = 3;
			this._nameEdit.Text = "";
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(88, 72);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 4;
			this._okBtn.Text = "Add";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(169, 72);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 5;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddFieldForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(254, 106);
			this.Controls.Add(this._typeLabel);
			this.Controls.Add(this._typeCombo);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddFieldForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add field";
			this.ResumeLayout(false);
		}
		#endregion

		public string FieldName
		{
			get { return _nameEdit.Text; }
			// Lets the same dialog start from an existing field's name when it is reused for
			// editing.
			set { _nameEdit.Text = value; }
		}

		/// <summary>
		/// Picks a type by its index in the list.
		/// </summary>
		public int FieldType
		{
			// Index 0 picks "int" and 7 picks "bit"; a value outside -1 to 7 makes the combo box
			// throw ArgumentOutOfRangeException.
			set { _typeCombo.SelectedIndex = value; }
		}

		public string FieldTypeText
		{
			get { return _typeCombo.Text; }
			// Setting text replaces any index set before, because the combo box shows only one
			// value.
			set { _typeCombo.Text = value; }
		}

		/// <summary>
		/// The caption of the button that accepts the field.
		/// </summary>
		public string AcceptBtnText
		{
			set { _okBtn.Text = value; }
		}
	}
}
