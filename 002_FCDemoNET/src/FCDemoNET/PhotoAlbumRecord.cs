using System;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// The record card of the photo album sample, hosted in the group's main host. Host is the
	/// hidden host of the record's album, which "Album" shows and hides; "Add photo" adds a page
	/// with the chosen picture, captioned with the record's name.
	/// </summary>
	public class PhotoAlbumRecord : System.Windows.Forms.UserControl
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.CheckBox _albumCheck;
		private System.Windows.Forms.Button _addPhotoBtn;

		private ControlHost _host;
		private MindFusion.Controls.PhotoAlbum _photoAlbum;

		public PhotoAlbumRecord()
		{
			InitializeComponent();
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._albumCheck = new System.Windows.Forms.CheckBox();
			this._addPhotoBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Dock = System.Windows.Forms.DockStyle.Top;
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(120, 16);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Dock = System.Windows.Forms.DockStyle.Top;
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(120, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "New record";
			// 
			// _albumCheck
			// 
			this._albumCheck.Dock = System.Windows.Forms.DockStyle.Top;
			this._albumCheck.Name = "_albumCheck";
			this._albumCheck.Size = new System.Drawing.Size(120, 24);
			this._albumCheck.TabIndex = 2;
			this._albumCheck.Text = "Album";
			this._albumCheck.CheckedChanged += new System.EventHandler(this.OnAlbumCheck);
			// 
			// _addPhotoBtn
			// 
			this._addPhotoBtn.Dock = System.Windows.Forms.DockStyle.Top;
			this._addPhotoBtn.Name = "_addPhotoBtn";
			this._addPhotoBtn.Size = new System.Drawing.Size(120, 24);
			this._addPhotoBtn.TabIndex = 3;
			this._addPhotoBtn.Text = "Add photo...";
			this._addPhotoBtn.Click += new System.EventHandler(this.OnAddPhotoBtn);
			// 
			// PhotoAlbumRecord
			// 
			this.BackColor = System.Drawing.Color.WhiteSmoke;
			this.Controls.Add(this._addPhotoBtn);
			this.Controls.Add(this._albumCheck);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._nameLabel);
			this.Name = "PhotoAlbumRecord";
			this.Size = new System.Drawing.Size(120, 180);
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// The host of the record's album.
		/// </summary>
		public ControlHost Host
		{
			get { return _host; }
			set
			{
				_host = value;
				_albumCheck.Checked = (_host != null && _host.Visible);
			}
		}

		public MindFusion.Controls.PhotoAlbum PhotoAlbum
		{
			get { return _photoAlbum; }
			set { _photoAlbum = value; }
		}

		public string RecordName
		{
			get { return _nameEdit.Text; }
			set { _nameEdit.Text = value; }
		}

		private void OnAlbumCheck(object sender, System.EventArgs e)
		{
			if (_host != null)
				_host.Visible = _albumCheck.Checked;
		}

		private void OnAddPhotoBtn(object sender, System.EventArgs e)
		{
			if (_photoAlbum == null)
				return;

			Image image = PictureDialog.Choose(this);
			if (image == null)
				return;

			_photoAlbum.Pages.Add(new MindFusion.Controls.PhotoAlbum.Page(image, RecordName));
			_photoAlbum.CurrentPage = _photoAlbum.Pages.Count - 1;
			_albumCheck.Checked = true;
		}
	}
}
