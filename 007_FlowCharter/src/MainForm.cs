/*
 * Runs one window with a chart that fills it and a Tools and Help menu; Main starts the message
 * loop on it. The Options item copies seven chart settings into a dialog and shows it modally. It
 * writes all seven back only when the dialog returns OK, so Cancel leaves the chart unchanged. The
 * anchor style goes into the dialog as an int and is cast back to MarkStyle on the way out.
 */
namespace FlowCharter
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;
	using MindFusion.FlowChartX;

	/// <summary>
	/// FlowCharter main window: a chart to draw on, and a menu that opens the Options and
	/// About dialogs.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.FlowChartX.FlowChart _flowChart;
		private MainMenu _mainMenu;
		private MenuItem _toolsMenu;
		private MenuItem _optionsItem;
		private MenuItem _helpMenu;
		private MenuItem _aboutItem;
		private System.ComponentModel.IContainer components;

		public MainForm()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Managed components are released only on explicit disposal; when disposing is false, the
		/// container is left alone.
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

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this._flowChart = new MindFusion.FlowChartX.FlowChart();
			this._mainMenu = new System.Windows.Forms.MainMenu();
			this._toolsMenu = new System.Windows.Forms.MenuItem();
			this._optionsItem = new System.Windows.Forms.MenuItem();
			this._helpMenu = new System.Windows.Forms.MenuItem();
			this._aboutItem = new System.Windows.Forms.MenuItem();
			this.SuspendLayout();
			// 
			// _flowChart
			// 
			this._flowChart.ArrowFillColor = System.Drawing.Color.White;
			this._flowChart.ArrowHead = MindFusion.FlowChartX.ArrowHead.TriangleSolid;
			this._flowChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this._flowChart.Name = "_flowChart";
			this._flowChart.Size = new System.Drawing.Size(592, 433);
			this._flowChart.TabIndex = 0;
			// 
			// _mainMenu
			// 
			this._mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this._toolsMenu,
																					 this._helpMenu});
			// 
			// _toolsMenu
			// 
			this._toolsMenu.Index = 0;
			this._toolsMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this._optionsItem});
			this._toolsMenu.Text = "&Tools";
			// 
			// _optionsItem
			// 
			this._optionsItem.Index = 0;
			this._optionsItem.Text = "&Options...";
			this._optionsItem.Click += new System.EventHandler(this.OptionsItem_OnClick);
			// 
			// _helpMenu
			// 
			this._helpMenu.Index = 1;
			this._helpMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this._aboutItem});
			this._helpMenu.Text = "&Help";
			// 
			// _aboutItem
			// 
			this._aboutItem.Index = 0;
			this._aboutItem.Text = "&About...";
			this._aboutItem.Click += new System.EventHandler(this.AboutItem_OnClick);
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(592, 433);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._flowChart});
			this.Menu = this._mainMenu;
			this.Name = "MainForm";
			this.Text = "FlowCharter";
			this.ResumeLayout(false);
		}

		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		/// <summary>
		/// Fills the dialog from the chart and, on OK, applies its values back.
		/// </summary>
		private void OptionsItem_OnClick(object sender, System.EventArgs e)
		{
			OptionsDialog dlg = new OptionsDialog();
			dlg.ShowGrid        = _flowChart.ShowGrid;
			dlg.BackgroundColor = _flowChart.BackColor;
			dlg.NodeColor       = _flowChart.BoxFillColor;
			dlg.ConnectorColor  = _flowChart.ArrowFillColor;
			dlg.ShowAnchors     = _flowChart.ShowAnchors;
			dlg.AnchorColor     = _flowChart.AnchorColor;
			dlg.AnchorStyle     = (int)_flowChart.AnchorStyle;

			if ( dlg.ShowDialog(this) == System.Windows.Forms.DialogResult.OK ) {
				_flowChart.ShowGrid       = dlg.ShowGrid;
				_flowChart.BackColor      = dlg.BackgroundColor;
				_flowChart.BoxFillColor   = dlg.NodeColor;
				_flowChart.ArrowFillColor = dlg.ConnectorColor;
				_flowChart.ShowAnchors    = dlg.ShowAnchors;
				_flowChart.AnchorColor    = dlg.AnchorColor;
				_flowChart.AnchorStyle    = (MarkStyle)dlg.AnchorStyle;
			}
			// Runs whatever the dialog result is, because a form shown with ShowDialog is hidden
			// rather than disposed when it closes.
			dlg.Dispose();
		}

		private void AboutItem_OnClick(object sender, System.EventArgs e)
		{
			AboutDialog dlg = new AboutDialog();
			dlg.ShowDialog(this);
			dlg.Dispose();
		}
	}
}
