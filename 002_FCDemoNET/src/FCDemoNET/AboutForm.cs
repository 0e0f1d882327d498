/*
 * Shows a fixed-size about dialog whose single OK button both accepts and cancels it. The link
 * opens Purchase.htm from the folder given to the constructor, and OnPurchaseLink joins that
 * folder and the file name by plain concatenation.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// About box of the demo, with a link to the purchase page in the application folder.
	/// </summary>
	public class AboutForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _titleLabel;
		private System.Windows.Forms.Label _textLabel;
		private System.Windows.Forms.LinkLabel _purchaseLink;
		private System.Windows.Forms.Button _okBtn;

		private string _appPath;

		public AboutForm(string appPath)
		{
			InitializeComponent();

			_appPath = appPath;
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._titleLabel = new System.Windows.Forms.Label();
			this._textLabel = new System.Windows.Forms.Label();
			this._purchaseLink = new System.Windows.Forms.LinkLabel();
			this._okBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _titleLabel
			// 
			this._titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold);
			this._titleLabel.Location = new System.Drawing.Point(12, 12);
			this._titleLabel.Name = "_titleLabel";
			this._titleLabel.Size = new System.Drawing.Size(296, 24);
			this._titleLabel.TabIndex = 0;
			this._titleLabel.Text = "Diagram demo";
			// 
			// _textLabel
			// 
			this._textLabel.Location = new System.Drawing.Point(12, 44);
			this._textLabel.Name = "_textLabel";
			this._textLabel.Size = new System.Drawing.Size(296, 16);
			this._textLabel.TabIndex = 1;
			this._textLabel.Text = "The samples of the diagram control, step by step.";
			// 
			// _purchaseLink
			// 
			this._purchaseLink.Location = new System.Drawing.Point(12, 68);
			this._purchaseLink.Name = "_purchaseLink";
			this._purchaseLink.Size = new System.Drawing.Size(296, 16);
			this._purchaseLink.TabIndex = 2;
			this._purchaseLink.TabStop = true;
			this._purchaseLink.Text = "How to purchase";
			this._purchaseLink.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.OnPurchaseLink);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(233, 96);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 3;
			this._okBtn.Text = "OK";
			// 
			// AboutForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._okBtn;
			this.ClientSize = new System.Drawing.Size(320, 130);
			this.Controls.Add(this._titleLabel);
			this.Controls.Add(this._textLabel);
			this.Controls.Add(this._purchaseLink);
			this.Controls.Add(this._okBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About";
			this.ResumeLayout(false);
		}
		#endregion

		private void OnPurchaseLink(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			// Opening a document needs a program registered to open it; without one the path is shown.
			try
			{
				// With an appPath of "C:\Demo\" this opens C:\Demo\Purchase.htm, so the caller
				// must pass a folder that ends with a separator.
				System.Diagnostics.Process.Start(_appPath + "Purchase.htm");
			}
			catch (System.ComponentModel.Win32Exception)
			{
				MessageBox.Show(this, "Open " + _appPath + "Purchase.htm in a web browser.", "Purchase");
			}
		}
	}
}
