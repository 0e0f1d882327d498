/*
 * Collects a patient's name, date, address and picture in a modal dialog. The picture button calls
 * PictureDialog.Choose and shows the result zoomed in the picture box. PatientImage returns that
 * same image, and the text properties return what was typed, unchecked.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Enters a patient: name, date, address and an optional picture.
	/// </summary>
	public class AddPatientForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _dateLabel;
		private System.Windows.Forms.TextBox _dateEdit;
		private System.Windows.Forms.Label _addressLabel;
		private System.Windows.Forms.TextBox _addressEdit;
		private System.Windows.Forms.PictureBox _picture;
		private System.Windows.Forms.Button _pictureBtn;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		public AddPatientForm()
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
			this._dateLabel = new System.Windows.Forms.Label();
			this._dateEdit = new System.Windows.Forms.TextBox();
			this._addressLabel = new System.Windows.Forms.Label();
			this._addressEdit = new System.Windows.Forms.TextBox();
			this._picture = new System.Windows.Forms.PictureBox();
			this._pictureBtn = new System.Windows.Forms.Button();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 14);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(56, 16);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(68, 11);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(160, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "";
			// 
			// _dateLabel
			// 
			this._dateLabel.Location = new System.Drawing.Point(8, 42);
			this._dateLabel.Name = "_dateLabel";
			this._dateLabel.Size = new System.Drawing.Size(56, 16);
			this._dateLabel.TabIndex = 2;
			this._dateLabel.Text = "Date:";
			// 
			// _dateEdit
			// 
			this._dateEdit.Location = new System.Drawing.Point(68, 39);
			this._dateEdit.Name = "_dateEdit";
			this._dateEdit.Size = new System.Drawing.Size(160, 20);
			this._dateEdit.TabIndex = 3;
			this._dateEdit.Text = "";
			// 
			// _addressLabel
			// 
			this._addressLabel.Location = new System.Drawing.Point(8, 70);
			this._addressLabel.Name = "_addressLabel";
			this._addressLabel.Size = new System.Drawing.Size(56, 16);
			this._addressLabel.TabIndex = 4;
			this._addressLabel.Text = "Address:";
			// 
			// _addressEdit
			// 
			this._addressEdit.Location = new System.Drawing.Point(68, 67);
			this._addressEdit.Multiline = true;
			this._addressEdit.Name = "_addressEdit";
			this._addressEdit.Size = new System.Drawing.Size(160, 48);
			this._addressEdit.TabIndex = 5;
			this._addressEdit.Text = "";
			// 
			// _picture
			// 
			this._picture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._picture.Location = new System.Drawing.Point(240, 11);
			this._picture.Name = "_picture";
			this._picture.Size = new System.Drawing.Size(64, 76);
			this._picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this._picture.TabIndex = 6;
			this._picture.TabStop = false;
			// 
			// _pictureBtn
			// 
			this._pictureBtn.Location = new System.Drawing.Point(236, 92);
			this._pictureBtn.Name = "_pictureBtn";
			this._pictureBtn.TabIndex = 7;
			this._pictureBtn.Text = "Picture...";
			this._pictureBtn.Click += new System.EventHandler(this.OnPictureBtn);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(148, 128);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 8;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(229, 128);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 9;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddPatientForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(314, 162);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._dateLabel);
			this.Controls.Add(this._dateEdit);
			this.Controls.Add(this._addressLabel);
			this.Controls.Add(this._addressEdit);
			this.Controls.Add(this._picture);
			this.Controls.Add(this._pictureBtn);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddPatientForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add patient";
			this.ResumeLayout(false);
		}
		#endregion

		private void OnPictureBtn(object sender, System.EventArgs e)
		{
			Image image = PictureDialog.Choose(this);
			// A cancelled or failed choice returns null and keeps the earlier picture, so choosing
			// once and then cancelling a second time still leaves the first image.
			if (image != null)
				_picture.Image = image;
		}

		public string PatientName
		{
			get { return _nameEdit.Text; }
		}

		public string PatientDate
		{
			// Plain text with no parsing, so any wording or format is accepted.
			get { return _dateEdit.Text; }
		}

		public string PatientAddress
		{
			get { return _addressEdit.Text; }
		}

		/// <summary>
		/// Null when no picture was chosen.
		/// </summary>
		public Image PatientImage
		{
			get { return _picture.Image; }
		}
	}
}
