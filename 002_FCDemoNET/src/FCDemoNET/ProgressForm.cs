using System;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Shows how far a layout has got. The main form creates it once and shows and hides it
	/// around every layout, so it has no close box.
	/// </summary>
	public class ProgressForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.ProgressBar _progressBar;
		private System.Windows.Forms.Label _label;

		public ProgressForm()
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
			this._progressBar = new System.Windows.Forms.ProgressBar();
			this._label = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// _label
			// 
			this._label.Location = new System.Drawing.Point(8, 8);
			this._label.Name = "_label";
			this._label.Size = new System.Drawing.Size(280, 16);
			this._label.TabIndex = 0;
			this._label.Text = "Arranging the diagram...";
			// 
			// _progressBar
			// 
			this._progressBar.Location = new System.Drawing.Point(8, 28);
			this._progressBar.Name = "_progressBar";
			this._progressBar.Size = new System.Drawing.Size(280, 20);
			this._progressBar.TabIndex = 1;
			// 
			// ProgressForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(296, 58);
			this.ControlBox = false;
			this.Controls.Add(this._progressBar);
			this.Controls.Add(this._label);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "ProgressForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Layout";
			this.ResumeLayout(false);
		}
		#endregion

		public int Minimum
		{
			set { _progressBar.Minimum = value; }
		}

		public int Maximum
		{
			set { _progressBar.Maximum = value; }
		}

		/// <summary>
		/// A value outside the bar's range is clamped into it.
		/// </summary>
		public int Value
		{
			set { _progressBar.Value = Math.Max(_progressBar.Minimum, Math.Min(_progressBar.Maximum, value)); }
		}
	}
}
