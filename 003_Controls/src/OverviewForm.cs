using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace Controls
{
	/// <summary>
	/// Separate window showing the diagram passed to SetDocument. The designer leaves the Document
	/// null, so the overview stays empty until SetDocument is called. FitAll scales the whole
	/// diagram into view.
	/// </summary>
	public class OverviewForm : System.Windows.Forms.Form
	{
		private MindFusion.FlowChartX.Overview overview1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public OverviewForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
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
			this.overview1 = new MindFusion.FlowChartX.Overview();
			this.SuspendLayout();
			// 
			// overview1
			// 
			this.overview1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.overview1.Document = null;
			this.overview1.FitAll = true;
			this.overview1.Name = "overview1";
			this.overview1.Size = new System.Drawing.Size(176, 150);
			this.overview1.TabIndex = 0;
			this.overview1.Text = "overview1";
			// 
			// OverviewForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(176, 150);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.overview1});
			this.Name = "OverviewForm";
			this.Text = "Overview";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Sets the document for the internal overview control.
		/// </summary>
		public void SetDocument(FlowChart doc)
		{
			this.overview1.Document = doc;
		}

		/// <summary>
		/// Redraws the overview after the document's contents were replaced (loaded or cleared).
		/// </summary>
		public void UpdateDocument()
		{
			this.overview1.Invalidate();
		}

		/// <summary>
		/// Closing by the user only hides the window, so the owner can show it again.
		/// </summary>
		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			base.OnFormClosing(e);
			if (e.CloseReason == CloseReason.UserClosing)
			{
				e.Cancel = true;
				Hide();
			}
		}
	}
}
