/*
 * Fixed-size modal dialog that asks for a diagram name. Add closes it with DialogResult.OK and
 * Cancel closes it with DialogResult.Cancel, and Enter and Esc do the same through AcceptButton
 * and CancelButton. DiagramName reads or presets the text box.
 */
namespace SWDesigner
{
	public class AddDiagramDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _lbName;
		private System.Windows.Forms.TextBox _tbName;
		private System.Windows.Forms.Button _btnAdd;
		private System.Windows.Forms.Button _btnCancel;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddDiagramDialog()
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
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(AddDiagramDialog));
			this._lbName = new System.Windows.Forms.Label();
			this._tbName = new System.Windows.Forms.TextBox();
			this._btnAdd = new System.Windows.Forms.Button();
			this._btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _lbName
			// 
			this._lbName.Location = new System.Drawing.Point(8, 24);
			this._lbName.Name = "_lbName";
			this._lbName.Size = new System.Drawing.Size(56, 16);
			this._lbName.TabIndex = 0;
			this._lbName.Text = "Name:";
			// 
			// _tbName
			// 
			this._tbName.Location = new System.Drawing.Point(64, 22);
			this._tbName.Name = "_tbName";
			this._tbName.Size = new System.Drawing.Size(248, 20);
			this._tbName.TabIndex = 1;
			this._tbName.Text = "";
			// 
			// _btnAdd
			// 
			this._btnAdd.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._btnAdd.Location = new System.Drawing.Point(85, 72);
			this._btnAdd.Name = "_btnAdd";
			this._btnAdd.Size = new System.Drawing.Size(72, 24);
			this._btnAdd.TabIndex = 2;
			this._btnAdd.Text = "Add";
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
			// AddDiagramDialog
			// 
			this.AcceptButton = this._btnAdd;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._btnCancel;
			this.ClientSize = new System.Drawing.Size(322, 104);
			this.Controls.Add(this._btnAdd);
			this.Controls.Add(this._tbName);
			this.Controls.Add(this._lbName);
			this.Controls.Add(this._btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddDiagramDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add diagram";
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Reads and writes the text box directly, so a value set before the dialog is shown
		/// appears as the default, and the typed text is read back after it closes.
		/// </summary>
		public string DiagramName
		{
			get { return _tbName.Text; }
			set { _tbName.Text = value; }
		}
	}
}
