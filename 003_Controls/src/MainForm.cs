/*
 * Places a flowchart inside a ruler, with a shape toolbar docked above it, and opens a separate
 * overview window bound to the same flowchart. On load, it adds one box of styled text describing
 * the sample.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using MindFusion.FlowChartX;

namespace Controls
{
	public class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.FlowChartX.ShapeToolBar shapeToolBar1;
		private MindFusion.FlowChartX.Ruler ruler1;
		private MindFusion.FlowChartX.FlowChart flowChart1;

		private OverviewForm _overview;

		private System.ComponentModel.Container components = null;

		public MainForm()
		{
			InitializeComponent();

			_overview = new OverviewForm();
			// The overview window is given this form's flowchart instance, so it shows that same
			// diagram, and owning it keeps the window above this form.
			_overview.SetDocument(this.flowChart1);
			_overview.Owner = this;
			_overview.Show();
		}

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
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
			this.shapeToolBar1 = new MindFusion.FlowChartX.ShapeToolBar();
			this.flowChart1 = new MindFusion.FlowChartX.FlowChart();
			this.ruler1 = new MindFusion.FlowChartX.Ruler();
			this.ruler1.SuspendLayout();
			this.SuspendLayout();
			// 
			// shapeToolBar1
			// 
			this.shapeToolBar1.AllowDrag = true;
			this.shapeToolBar1.ApplyToSelection = false;
			this.shapeToolBar1.ButtonSize = new System.Drawing.Size(22, 22);
			this.shapeToolBar1.Document = this.flowChart1;
			this.shapeToolBar1.DropDownArrows = true;
			this.shapeToolBar1.Name = "shapeToolBar1";
			this.shapeToolBar1.ShapeFillColor = System.Drawing.Color.FromArgb(((System.Byte)(100)), ((System.Byte)(150)), ((System.Byte)(210)));
			this.shapeToolBar1.Shapes = null;
			this.shapeToolBar1.ShowToolTips = true;
			this.shapeToolBar1.Size = new System.Drawing.Size(496, 113);
			this.shapeToolBar1.TabIndex = 1;
			// 
			// flowChart1
			// 
			this.flowChart1.ActiveMnpColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(255)));
			this.flowChart1.AllowDrop = true;
			this.flowChart1.AntiAlias = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			this.flowChart1.ArrowBrush = new MindFusion.FlowChartX.SolidBrush("#FF78DCFF");
			this.flowChart1.ArrowColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this.flowChart1.ArrowPen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
			this.flowChart1.BackBrush = new MindFusion.FlowChartX.SolidBrush("#FFAAAAC8");
			this.flowChart1.BoxBrush = new MindFusion.FlowChartX.SolidBrush("#FFDCDCFF");
			this.flowChart1.BoxFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this.flowChart1.BoxPen = new MindFusion.FlowChartX.Pen("0;#FF000000;2;0;4;0;0.4;0.6;1;");
			this.flowChart1.CurArrowCannotCreate = System.Windows.Forms.Cursors.No;
			this.flowChart1.CurArrowEnd = System.Windows.Forms.Cursors.Hand;
			this.flowChart1.CurArrowStart = System.Windows.Forms.Cursors.Hand;
			this.flowChart1.CurCannotCreate = System.Windows.Forms.Cursors.No;
			this.flowChart1.CurHorzResize = System.Windows.Forms.Cursors.SizeWE;
			this.flowChart1.CurMainDgnlResize = System.Windows.Forms.Cursors.SizeNWSE;
			this.flowChart1.CurModify = System.Windows.Forms.Cursors.SizeAll;
			this.flowChart1.CurPointer = System.Windows.Forms.Cursors.Arrow;
			this.flowChart1.CurSecDgnlResize = System.Windows.Forms.Cursors.SizeNESW;
			this.flowChart1.CurVertResize = System.Windows.Forms.Cursors.SizeNS;
			this.flowChart1.DefaultControlType = typeof(System.Windows.Forms.Button);
			this.flowChart1.DocExtents = ((System.Drawing.RectangleF)(resources.GetObject("flowChart1.DocExtents")));
			this.flowChart1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowChart1.ExteriorBrush = null;
			this.flowChart1.Font = new System.Drawing.Font("Microsoft Sans Serif", 3.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, ((System.Byte)(0)));
			this.flowChart1.InplaceEditFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.flowChart1.Location = new System.Drawing.Point(18, 18);
			this.flowChart1.Name = "flowChart1";
			this.flowChart1.Size = new System.Drawing.Size(478, 251);
			this.flowChart1.TabIndex = 3;
			this.flowChart1.TableBrush = new MindFusion.FlowChartX.SolidBrush("#FFB4A0A0");
			this.flowChart1.TableFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this.flowChart1.TablePen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
			this.flowChart1.TextFormat.Alignment = System.Drawing.StringAlignment.Center;
			this.flowChart1.TextFormat.FormatFlags = ((System.Drawing.StringFormatFlags)(System.Drawing.StringFormatFlags.NoFontFallback));
			this.flowChart1.TextFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None;
			this.flowChart1.TextFormat.LineAlignment = System.Drawing.StringAlignment.Center;
			this.flowChart1.TextFormat.Trimming = System.Drawing.StringTrimming.Character;
			// 
			// ruler1
			// 
			this.ruler1.AllowDrop = true;
			this.ruler1.BackColor = System.Drawing.SystemColors.Window;
			this.ruler1.Controls.AddRange(new System.Windows.Forms.Control[] {
																				 this.flowChart1});
			this.ruler1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ruler1.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.4F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ruler1.Location = new System.Drawing.Point(0, 113);
			this.ruler1.Name = "ruler1";
			this.ruler1.Size = new System.Drawing.Size(496, 269);
			this.ruler1.TabIndex = 2;
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(496, 382);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.ruler1,
																		  this.shapeToolBar1});
			this.Name = "MainForm";
			this.Text = "Controls";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.ruler1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		
		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			Box box;

			box = flowChart1.CreateBox(10F, 10F, 90F, 40F);
			box.PolyTextLayout = true;
			// Styled text is enabled so that the <b> tags below render as bold.
			box.EnableStyledText = true;
			box.Text = "This sample demonstrates the auxiliary controls available with " +
				"FlowChart.NET Pro edition: the <b>Overview</b>, the <b>Ruler</b> and the <b>ShapeToolbar</b>";
			// The new box is deselected so it starts without selection handles.
			box.Selected = false;
		}
	}
}
