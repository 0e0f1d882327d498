/*
 * Fixed-size modal dialog that asks for a project title. Create closes it with DialogResult.OK and
 * Cancel closes it with DialogResult.Cancel, with Enter and Esc mapped to them, and ProjectTitle
 * exposes the typed text.
 */
namespace SWDesigner
{
	public class CreateProjectDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button _btnCancel;
		private System.Windows.Forms.Label _lbTitle;
		private System.Windows.Forms.TextBox _tbTitle;
		private System.Windows.Forms.Button _btnCreate;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public CreateProjectDialog()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(CreateProjectDialog));
			this._lbTitle = new System.Windows.Forms.Label();
			this._tbTitle = new System.Windows.Forms.TextBox();
			this._btnCreate = new System.Windows.Forms.Button();
			this._btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _lbTitle
			// 
			this._lbTitle.Location = new System.Drawing.Point(8, 24);
			this._lbTitle.Name = "_lbTitle";
			this._lbTitle.Size = new System.Drawing.Size(56, 16);
			this._lbTitle.TabIndex = 0;
			this._lbTitle.Text = "Title:";
			// 
			// _tbTitle
			// 
			this._tbTitle.Location = new System.Drawing.Point(64, 22);
			this._tbTitle.Name = "_tbTitle";
			this._tbTitle.Size = new System.Drawing.Size(248, 20);
			this._tbTitle.TabIndex = 1;
			this._tbTitle.Text = "";
			// 
			// _btnCreate
			// 
			this._btnCreate.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._btnCreate.Location = new System.Drawing.Point(85, 72);
			this._btnCreate.Name = "_btnCreate";
			this._btnCreate.Size = new System.Drawing.Size(72, 24);
			this._btnCreate.TabIndex = 2;
			this._btnCreate.Text = "Create";
			// 
			// _btnCancel
			// 
			this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._btnCancel.Location = new System.Drawing.Point(165, 72);
			this._btnCancel.Name = "_btnCancel";
			this._btnCancel.Size = new System.Drawing.Size(72, 24);
			this._btnCancel.TabIndex = 2;
			this._btnCancel.Text = "Cancel";
			// 
			// CreateProjectDialog
			// 
			this.AcceptButton = this._btnCreate;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._btnCancel;
			this.ClientSize = new System.Drawing.Size(322, 104);
			this.Controls.Add(this._btnCreate);
			this.Controls.Add(this._tbTitle);
			this.Controls.Add(this._lbTitle);
			this.Controls.Add(this._btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "CreateProjectDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Create project";
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Read-only: returns the text box contents as typed, which may be empty, with no trimming
		/// or validation.
		/// </summary>
		public string ProjectTitle
		{
			get { return _tbTitle.Text; }
		}
	}
}
