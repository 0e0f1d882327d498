namespace SWDesigner
{
	public partial class DiagramForm
	{
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(DiagramForm));
			this._pnlTools = new System.Windows.Forms.Panel();
			this._btnNewClass = new System.Windows.Forms.Button();
			this._btnNewIface = new System.Windows.Forms.Button();
			this._btnNewEnum = new System.Windows.Forms.Button();
			this._btnNotation = new System.Windows.Forms.Button();
			this._btnDerive = new System.Windows.Forms.Button();
			this._btnCompose = new System.Windows.Forms.Button();
			this._btnLinkNotation = new System.Windows.Forms.Button();
			this._btnDelete = new System.Windows.Forms.Button();
			this._cbZoom = new System.Windows.Forms.ComboBox();
			this._icons = new System.Windows.Forms.ImageList(this.components);
			this._tooltip = new System.Windows.Forms.ToolTip(this.components);
			this._fc = new MindFusion.FlowChartX.FlowChart();
			this._cmenu = new System.Windows.Forms.ContextMenu();
			this._menuUp = new System.Windows.Forms.MenuItem();
			this._menuDown = new System.Windows.Forms.MenuItem();
			this._menuInsert = new System.Windows.Forms.MenuItem();
			this._menuSep = new System.Windows.Forms.MenuItem();
			this._menuDelete = new System.Windows.Forms.MenuItem();
			this._pnlTools.SuspendLayout();
			this.SuspendLayout();
			// 
			// _pnlTools
			// 
			this._pnlTools.Controls.Add(this._btnNewClass);
			this._pnlTools.Controls.Add(this._btnNewIface);
			this._pnlTools.Controls.Add(this._btnNewEnum);
			this._pnlTools.Controls.Add(this._btnNotation);
			this._pnlTools.Controls.Add(this._btnDerive);
			this._pnlTools.Controls.Add(this._btnCompose);
			this._pnlTools.Controls.Add(this._btnLinkNotation);
			this._pnlTools.Controls.Add(this._btnDelete);
			this._pnlTools.Controls.Add(this._cbZoom);
			this._pnlTools.Dock = System.Windows.Forms.DockStyle.Top;
			this._pnlTools.Location = new System.Drawing.Point(0, 0);
			this._pnlTools.Name = "_pnlTools";
			this._pnlTools.Size = new System.Drawing.Size(472, 30);
			this._pnlTools.TabIndex = 0;
			// 
			// _btnNewClass
			// 
			this._btnNewClass.ImageIndex = 0;
			this._btnNewClass.ImageList = this._icons;
			this._btnNewClass.Location = new System.Drawing.Point(4, 3);
			this._btnNewClass.Name = "_btnNewClass";
			this._btnNewClass.Size = new System.Drawing.Size(24, 24);
			this._btnNewClass.TabIndex = 0;
			this._tooltip.SetToolTip(this._btnNewClass, "New class");
			this._btnNewClass.Click += new System.EventHandler(this._btnNewClass_Click);
			// 
			// _btnNewIface
			// 
			this._btnNewIface.ImageIndex = 1;
			this._btnNewIface.ImageList = this._icons;
			this._btnNewIface.Location = new System.Drawing.Point(28, 3);
			this._btnNewIface.Name = "_btnNewIface";
			this._btnNewIface.Size = new System.Drawing.Size(24, 24);
			this._btnNewIface.TabIndex = 1;
			this._tooltip.SetToolTip(this._btnNewIface, "New interface");
			this._btnNewIface.Click += new System.EventHandler(this._btnNewIface_Click);
			// 
			// _btnNewEnum
			// 
			this._btnNewEnum.ImageIndex = 2;
			this._btnNewEnum.ImageList = this._icons;
			this._btnNewEnum.Location = new System.Drawing.Point(52, 3);
			this._btnNewEnum.Name = "_btnNewEnum";
			this._btnNewEnum.Size = new System.Drawing.Size(24, 24);
			this._btnNewEnum.TabIndex = 2;
			this._tooltip.SetToolTip(this._btnNewEnum, "New enum");
			this._btnNewEnum.Click += new System.EventHandler(this._btnNewEnum_Click);
			// 
			// _btnNotation
			// 
			this._btnNotation.ImageIndex = 3;
			this._btnNotation.ImageList = this._icons;
			this._btnNotation.Location = new System.Drawing.Point(76, 3);
			this._btnNotation.Name = "_btnNotation";
			this._btnNotation.Size = new System.Drawing.Size(24, 24);
			this._btnNotation.TabIndex = 3;
			this._tooltip.SetToolTip(this._btnNotation, "Note");
			this._btnNotation.Click += new System.EventHandler(this._btnNotation_Click);
			// 
			// _btnDerive
			// 
			this._btnDerive.ImageIndex = 4;
			this._btnDerive.ImageList = this._icons;
			this._btnDerive.Location = new System.Drawing.Point(108, 3);
			this._btnDerive.Name = "_btnDerive";
			this._btnDerive.Size = new System.Drawing.Size(24, 24);
			this._btnDerive.TabIndex = 4;
			this._tooltip.SetToolTip(this._btnDerive, "Derive");
			this._btnDerive.Click += new System.EventHandler(this._btnDerive_Click);
			// 
			// _btnCompose
			// 
			this._btnCompose.ImageIndex = 5;
			this._btnCompose.ImageList = this._icons;
			this._btnCompose.Location = new System.Drawing.Point(132, 3);
			this._btnCompose.Name = "_btnCompose";
			this._btnCompose.Size = new System.Drawing.Size(24, 24);
			this._btnCompose.TabIndex = 5;
			this._tooltip.SetToolTip(this._btnCompose, "Compose");
			this._btnCompose.Click += new System.EventHandler(this._btnCompose_Click);
			// 
			// _btnLinkNotation
			// 
			this._btnLinkNotation.ImageIndex = 6;
			this._btnLinkNotation.ImageList = this._icons;
			this._btnLinkNotation.Location = new System.Drawing.Point(156, 3);
			this._btnLinkNotation.Name = "_btnLinkNotation";
			this._btnLinkNotation.Size = new System.Drawing.Size(24, 24);
			this._btnLinkNotation.TabIndex = 6;
			this._tooltip.SetToolTip(this._btnLinkNotation, "Link");
			this._btnLinkNotation.Click += new System.EventHandler(this._btnLinkNotation_Click);
			// 
			// _btnDelete
			// 
			this._btnDelete.ImageIndex = 7;
			this._btnDelete.ImageList = this._icons;
			this._btnDelete.Location = new System.Drawing.Point(188, 3);
			this._btnDelete.Name = "_btnDelete";
			this._btnDelete.Size = new System.Drawing.Size(24, 24);
			this._btnDelete.TabIndex = 7;
			this._tooltip.SetToolTip(this._btnDelete, "Delete");
			this._btnDelete.Click += new System.EventHandler(this._btnDelete_Click);
			// 
			// _cbZoom
			// 
			this._cbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._cbZoom.Items.AddRange(new object[] {
														 "10",
														 "25",
														 "50",
														 "100",
														 "150"});
			this._cbZoom.Location = new System.Drawing.Point(220, 4);
			this._cbZoom.Name = "_cbZoom";
			this._cbZoom.Size = new System.Drawing.Size(56, 21);
			this._cbZoom.TabIndex = 8;
			this._tooltip.SetToolTip(this._cbZoom, "Zoom");
			this._cbZoom.SelectedIndexChanged += new System.EventHandler(this._cbZoom_SelectedIndexChanged);
			// 
			// _icons
			// 
			this._icons.ImageSize = new System.Drawing.Size(16, 16);
			this._icons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_icons.ImageStream")));
			this._icons.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// _fc
			// 
			this._fc.AllowInplaceEdit = true;
			this._fc.ArrowBrush = new MindFusion.FlowChartX.SolidBrush("#FF000000");
			this._fc.Dock = System.Windows.Forms.DockStyle.Fill;
			this._fc.Location = new System.Drawing.Point(0, 30);
			this._fc.Name = "_fc";
			this._fc.Size = new System.Drawing.Size(472, 336);
			this._fc.TabIndex = 1;
			this._fc.TableColumnCount = 1;
			this._fc.TableColumnWidth = 30F;
			this._fc.TableRowCount = 0;
			this._fc.TableClicked += new MindFusion.FlowChartX.TableMouseEvent(this._fc_TableClicked);
			this._fc.ArrowCreated += new MindFusion.FlowChartX.ArrowEvent(this._fc_ArrowCreated);
			this._fc.ArrowDeleted += new MindFusion.FlowChartX.ArrowEvent(this._fc_ArrowDeleted);
			// 
			// _cmenu
			// 
			this._cmenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																				   this._menuUp,
																				   this._menuDown,
																				   this._menuInsert,
																				   this._menuSep,
																				   this._menuDelete});
			// 
			// _menuUp
			// 
			this._menuUp.Index = 0;
			this._menuUp.Text = "&Up";
			this._menuUp.Click += new System.EventHandler(this._menuUp_Click);
			// 
			// _menuDown
			// 
			this._menuDown.Index = 1;
			this._menuDown.Text = "&Down";
			this._menuDown.Click += new System.EventHandler(this._menuDown_Click);
			// 
			// _menuInsert
			// 
			this._menuInsert.Index = 2;
			this._menuInsert.Text = "&Insert";
			this._menuInsert.Click += new System.EventHandler(this._menuInsert_Click);
			// 
			// _menuSep
			// 
			this._menuSep.Index = 3;
			this._menuSep.Text = "-";
			// 
			// _menuDelete
			// 
			this._menuDelete.Index = 4;
			this._menuDelete.Text = "D&elete";
			this._menuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// DiagramForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(472, 366);
			this.Controls.Add(this._fc);
			this.Controls.Add(this._pnlTools);
			this.Name = "DiagramForm";
			this.Text = "Class diagram";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.DiagramForm_Closing);
			this._pnlTools.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion
	}
}
