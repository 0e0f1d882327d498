/*
 * Collects a person's name, dates and picture, and holds PictureDialog, which AddPatientForm uses
 * too. Choose shows a file dialog filtered to common image types with an all-files fallback. It
 * returns the loaded image, or reports a failure in a message box and returns null.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Enters a person of the genealogy tree: name, life dates and an optional picture.
	/// </summary>
	public class AddPersonForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _datesLabel;
		private System.Windows.Forms.TextBox _datesEdit;
		private System.Windows.Forms.PictureBox _picture;
		private System.Windows.Forms.Button _pictureBtn;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		public AddPersonForm()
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
			this._datesLabel = new System.Windows.Forms.Label();
			this._datesEdit = new System.Windows.Forms.TextBox();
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
			// _datesLabel
			// 
			this._datesLabel.Location = new System.Drawing.Point(8, 42);
			this._datesLabel.Name = "_datesLabel";
			this._datesLabel.Size = new System.Drawing.Size(56, 16);
			this._datesLabel.TabIndex = 2;
			this._datesLabel.Text = "Dates:";
			// 
			// _datesEdit
			// 
			this._datesEdit.Location = new System.Drawing.Point(68, 39);
			this._datesEdit.Name = "_datesEdit";
			this._datesEdit.Size = new System.Drawing.Size(160, 20);
			this._datesEdit.TabIndex = 3;
			this._datesEdit.Text = "";
			// 
			// _picture
			// 
			this._picture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._picture.Location = new System.Drawing.Point(240, 11);
			this._picture.Name = "_picture";
			this._picture.Size = new System.Drawing.Size(64, 76);
			this._picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this._picture.TabIndex = 4;
			this._picture.TabStop = false;
			// 
			// _pictureBtn
			// 
			this._pictureBtn.Location = new System.Drawing.Point(68, 66);
			this._pictureBtn.Name = "_pictureBtn";
			this._pictureBtn.TabIndex = 5;
			this._pictureBtn.Text = "Picture...";
			this._pictureBtn.Click += new System.EventHandler(this.OnPictureBtn);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(148, 100);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 6;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(229, 100);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 7;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddPersonForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(314, 134);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._datesLabel);
			this.Controls.Add(this._datesEdit);
			this.Controls.Add(this._picture);
			this.Controls.Add(this._pictureBtn);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddPersonForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add person";
			this.ResumeLayout(false);
		}
		#endregion

		private void OnPictureBtn(object sender, System.EventArgs e)
		{
			Image image = PictureDialog.Choose(this);
			// Null from Choose leaves the picture already shown in place.
			if (image != null)
				_picture.Image = image;
		}

		public string PersonName
		{
			get { return _nameEdit.Text; }
		}

		public string PersonDates
		{
			// Both life dates come from one free text box, unparsed.
			get { return _datesEdit.Text; }
		}

		/// <summary>
		/// Null when no picture was chosen.
		/// </summary>
		public Image PersonImage
		{
			get { return _picture.Image; }
		}
	}

	/// <summary>
	/// Lets the user pick an image file; null when cancelled or when the file is no image.
	/// </summary>
	internal class PictureDialog
	{
		public static Image Choose(IWin32Window owner)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.Filter = "Images|*.jpg; *.bmp; *.png; *.gif|All files|*.*";
			dlg.Title = "Select image";
			// Cancelling the file dialog returns null without any message.
			if (dlg.ShowDialog(owner) != DialogResult.OK)
				return null;

			try
			{
				// Image.FromFile keeps the file open for as long as the returned image lives.
				return Image.FromFile(dlg.FileName);
			}
			catch
			{
				MessageBox.Show(owner, "Failed to load image.");
				return null;
			}
		}
	}
}
