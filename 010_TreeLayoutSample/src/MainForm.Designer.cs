namespace TreeLayoutSample
{
	public partial class MainForm
	{
		private System.Windows.Forms.Button button1;

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
			this.fc = new MindFusion.FlowChartX.FlowChart();
			this.pb1 = new System.Windows.Forms.PictureBox();
			this.pb2 = new System.Windows.Forms.PictureBox();
			this.cmNode = new System.Windows.Forms.ContextMenu();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.lbl = new System.Windows.Forms.Label();
			this.button1 = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// fc
			// 
			this.fc.AllowDrop = true;
			this.fc.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.fc.BoxesExpandable = true;
			this.fc.Location = new System.Drawing.Point(0, 40);
			this.fc.Name = "fc";
			this.fc.Size = new System.Drawing.Size(560, 440);
			this.fc.TabIndex = 0;
			this.fc.DragOver += new System.Windows.Forms.DragEventHandler(this.fc_DragOver);
			this.fc.DragDrop += new System.Windows.Forms.DragEventHandler(this.fc_DragDrop);
			this.fc.TreeCollapsed += new MindFusion.FlowChartX.NodeEventHandler(this.fc_TreeCollapsed);
			this.fc.TreeExpanded += new MindFusion.FlowChartX.NodeEventHandler(this.fc_TreeExpanded);
			this.fc.BoxClicked += new MindFusion.FlowChartX.BoxMouseEvent(this.fc_BoxClicked);
			this.fc.BoxCreated += new MindFusion.FlowChartX.BoxEvent(this.fc_BoxCreated);
			this.fc.BoxDeleting += new MindFusion.FlowChartX.BoxConfirmation(this.fc_BoxDeleting);
			this.fc.ArrowSelecting += new MindFusion.FlowChartX.ArrowConfirmation(this.fc_ArrowSelecting);
			this.fc.ArrowAttaching += new MindFusion.FlowChartX.AttachConfirmation(this.fc_ArrowAttaching);
			this.fc.ArrowCreating += new MindFusion.FlowChartX.AttachConfirmation(this.fc_ArrowCreating);
			// 
			// pb1
			// 
			this.pb1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.pb1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pb1.Image = ((System.Drawing.Image)(resources.GetObject("pb1.Image")));
			this.pb1.Location = new System.Drawing.Point(576, 48);
			this.pb1.Name = "pb1";
			this.pb1.Size = new System.Drawing.Size(48, 48);
			this.pb1.TabIndex = 1;
			this.pb1.TabStop = false;
			this.pb1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pb_MouseDown);
			// 
			// pb2
			// 
			this.pb2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.pb2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pb2.Image = ((System.Drawing.Image)(resources.GetObject("pb2.Image")));
			this.pb2.Location = new System.Drawing.Point(576, 112);
			this.pb2.Name = "pb2";
			this.pb2.Size = new System.Drawing.Size(48, 48);
			this.pb2.TabIndex = 2;
			this.pb2.TabStop = false;
			this.pb2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pb_MouseDown);
			// 
			// cmNode
			// 
			this.cmNode.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																				   this.menuItem1});
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 0;
			this.menuItem1.Text = "Add child";
			this.menuItem1.Click += new System.EventHandler(this.menuItem1_Click);
			// 
			// lbl
			// 
			this.lbl.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lbl.Location = new System.Drawing.Point(8, 4);
			this.lbl.Name = "lbl";
			this.lbl.Size = new System.Drawing.Size(624, 32);
			this.lbl.TabIndex = 3;
			this.lbl.Text = "Right-click a box and choose \"Add child\", drag a picture from the right onto a box, or draw a box on an empty spot to add it under the root.";
			// 
			// button1
			// 
			this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.button1.Location = new System.Drawing.Point(568, 184);
			this.button1.Name = "button1";
			this.button1.Size = new System.Drawing.Size(64, 23);
			this.button1.TabIndex = 4;
			this.button1.Text = "Print...";
			this.button1.Click += new System.EventHandler(this.button1_Click);
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(640, 480);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.lbl);
			this.Controls.Add(this.pb2);
			this.Controls.Add(this.pb1);
			this.Controls.Add(this.fc);
			this.Name = "MainForm";
			this.Text = "TreeLayout sample";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
