/*
 * Builds a diagram of the machine's folders. The constructor styles the chart and calls buildTree,
 * which creates a root box, walks the drives through the recursive buildSubDirs and then arranges
 * the boxes with performLayout. The height field is a running y coordinate shared by those calls,
 * and currBox carries the right-clicked box from fc_BoxClicked to the menu handlers. Creating a
 * subfolder clears the chart and rebuilds it from disk.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using MindFusion.FlowChartX;
using MindFusion.FlowChartX.LayoutSystem;

namespace DirTree
{
	public class DirTreeForm : Form
	{
		private MindFusion.FlowChartX.FlowChart fc;

		private ContextMenu cmFolder;
		private System.Windows.Forms.MenuItem menuItem3;
		private System.Windows.Forms.MenuItem miCreateSub;
		private System.Windows.Forms.MenuItem miDelete;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;
		/// <summary>
		/// Next free y coordinate for a new box; buildTree resets it to 20 and every box made in
		/// buildSubDirs advances it by 14.
		/// </summary>
		private int height = 0;
		/// <summary>
		/// Box under the last right-click, read by miCreateSub_Click once the menu item is chosen.
		/// </summary>
		private Box currBox = null;
		public DirTreeForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			// The following lines customize the look 
			// and behavior of the chart:
			fc.BoxStyle = MindFusion.FlowChartX.BoxStyle.Shape;
			byte[] bytes = {0, 0, 40, 0, 55, 20, 100, 20, 100, 100, 0, 100};
			fc.DefaultShape = new ShapeTemplate(bytes);
			fc.BoxBrush = new LinearGradientBrush(Color.White,
                Color.FromArgb(100, 120, 230), 20.0f);
			MindFusion.FlowChartX.Brush bb = new LinearGradientBrush(Color.Bisque, Color.Blue, 0.0f);
			fc.BoxPen = new MindFusion.FlowChartX.Pen(bb);
			
			fc.BoxesExpandable = true;
			fc.PrpArrowStartOrnt = MindFusion.FlowChartX.Orientation.Vertical;
			fc.ArrowHead = MindFusion.FlowChartX.ArrowHead.SmallArrow;
			fc.ArrowHeadSize = 3.0f;
			
			// Lay out a simple diagram
			buildTree();
		}

		private void buildTree()
		{

			Box root = fc.CreateBox(6, 6, 26, 12);
			root.Text = "root";
			height = 20;
			String[] drives = Environment.GetLogicalDrives();
			// Counts leading floppy entries to drop; with drives A:\, B:\, C:\ skip becomes 2 and
			// roots holds only C:\.
			int skip = 0;
			// skip floppy drives to improve performance
			if (drives.Length >= 2)
			{
				if (drives[0][0] == 'A') skip++;
				if (drives[1][0] == 'B') skip++;
			}
			DirectoryInfo[] roots = 
                new DirectoryInfo[drives.Length - skip];
			for (int i = 0; i < roots.GetLength(0); ++i)
				roots[i] = new DirectoryInfo(drives[i + skip]);
			buildSubDirs(root, roots, 1);
			// Layout runs after all boxes exist, replacing the provisional positions given in
			// buildSubDirs.
			performLayout();
			fc.FitDocToObjects(5, true);
		}

		private void performLayout()
		{
			TreeLayout tree = new TreeLayout();
			tree.Root = null;
			tree.Type = TreeLayoutType.Balanced;
            tree.Direction = TreeLayoutDirection.BottomToTop;
			tree.ArrowStyle =TreeLayoutArrowType.Freeform;
			tree.LevelDistance = 6.0f;
			tree.NodeDistance = 5.0f;
			tree.KeepRootPosition = true;
			tree.ReversedArrows = false;
			tree.Arrange(fc);
		}

		/// <summary>
		/// Adds one box and arrow per folder under root, recursing only from levels 1 and 2, so at
		/// most three folder levels appear below the root box. Boxes are indented 20 units per
		/// level and stacked 14 apart, e.g. level 2 gives x = 46.
		/// </summary>
		private void buildSubDirs(Box root, 
                                  DirectoryInfo[] dirs, int level)
		{
			foreach (DirectoryInfo dir in dirs)
			{
				// Create boxes representing each folder
				// at this level, and child arrows
				Box box = fc.CreateBox(
                    6 + level * 20, height, 26, 12);
				box.Text = dir.Name;
				// The DirectoryInfo kept in Tag is what miCreateSub_Click uses as the parent
				// folder.
				box.Tag = dir;
				
				Arrow arrow = fc.CreateArrow(root, box);
				arrow.SegmentCount = 2;
				arrow.Style = ArrowStyle.Cascading;
				
				height += 14;
				
				if (level <= 2)
				{
					// Process child folders
					try
					{
						// A folder that throws here, such as one without read access, keeps its
						// box but gets no children.
						DirectoryInfo[] subDirs = 
                            dir.GetDirectories();
						buildSubDirs(box, subDirs, level + 1);
					}
					catch (Exception)
					{
						// Folders that cannot be read are skipped
					}
				}
			}
		}

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {				
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        /// <summary>
        ///  Required method for Designer support - do not modify 
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources 
                = new System.Resources.ResourceManager
                (typeof(DirTreeForm));
            this.fc = new MindFusion.FlowChartX.FlowChart();
            this.cmFolder = new System.Windows.Forms.ContextMenu();
            this.miCreateSub = new System.Windows.Forms.MenuItem();
            this.miDelete = new System.Windows.Forms.MenuItem();
            this.menuItem3 = new System.Windows.Forms.MenuItem();
            this.SuspendLayout();
            // 
            // fc
            // 
            this.fc.ActiveMnpColor = System.Drawing.Color.FromArgb(
                (System.Byte)(255), (System.Byte)(255), 
                (System.Byte)(255));
            this.fc.ArrowBrush = new MindFusion.FlowChartX.SolidBrush(
                "#FF78DCFF");
            this.fc.ArrowPen = new MindFusion.FlowChartX.Pen(
                "0;#FF000000;0;0;0;");
            this.fc.BackBrush = new MindFusion.FlowChartX.SolidBrush(
                "#FFC0C0C0");
            this.fc.BoxBrush = new MindFusion.FlowChartX.SolidBrush(
                "#FFDCDCFF");
            this.fc.BoxPen = new MindFusion.FlowChartX.Pen(
                "0;#FF000000;0;0;0;");
            this.fc.CurArrowCannotCreate = System.Windows.Forms.Cursors.No;
            this.fc.CurArrowEnd = System.Windows.Forms.Cursors.Hand;
            this.fc.CurArrowStart = System.Windows.Forms.Cursors.Hand;
            this.fc.CurCannotCreate = System.Windows.Forms.Cursors.No;
            this.fc.CurHorzResize = System.Windows.Forms.Cursors.SizeWE;
            this.fc.CurMainDgnlResize = System.Windows.Forms.Cursors.SizeNWSE;
            this.fc.CurModify = System.Windows.Forms.Cursors.SizeAll;
            this.fc.CurPointer = System.Windows.Forms.Cursors.Arrow;
            this.fc.CurSecDgnlResize = System.Windows.Forms.Cursors.SizeNESW;
            this.fc.CurVertResize = System.Windows.Forms.Cursors.SizeNS;
            this.fc.DefaultControlType = typeof(System.Windows.Forms.Button);
            this.fc.DocExtents = ((System.Drawing.RectangleF)
                (resources.GetObject("fc.DocExtents")));
            this.fc.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fc.InplaceEditFont = new System.Drawing.Font(
                "Microsoft Sans Serif", 8.25F, 
                System.Drawing.FontStyle.Regular, 
                System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.fc.Name = "fc";
            this.fc.RecursiveExpand = true;
            this.fc.Size = new System.Drawing.Size(432, 526);
            this.fc.TabIndex = 0;
            this.fc.TableBrush = new MindFusion.FlowChartX.SolidBrush(
                "#FFB4A0A0");
            this.fc.TableFrameColor = System.Drawing.Color.FromArgb((
                System.Byte)(0), (System.Byte)(0), (System.Byte)(0));
            this.fc.TablePen = new MindFusion.FlowChartX.Pen(
                "0;#FF000000;0;0;0;");
            this.fc.TableRowHeight = 5F;
            this.fc.TextFormat.Alignment = 
                System.Drawing.StringAlignment.Center;
            this.fc.TextFormat.FormatFlags = 
                System.Drawing.StringFormatFlags.NoFontFallback;
            this.fc.TextFormat.HotkeyPrefix = 
                System.Drawing.Text.HotkeyPrefix.None;
            this.fc.TextFormat.LineAlignment = 
                System.Drawing.StringAlignment.Center;
            this.fc.TextFormat.Trimming = 
                System.Drawing.StringTrimming.Character;
            this.fc.TreeExpanded += new 
                MindFusion.FlowChartX.NodeEventHandler(this.fc_TreeExpanded);
            this.fc.ArrowSelecting += new 
                MindFusion.FlowChartX.ArrowConfirmation(
                this.fc_ArrowSelecting);
            this.fc.TreeCollapsed += new 
                MindFusion.FlowChartX.NodeEventHandler(
                this.fc_TreeCollapsed);
            this.fc.BoxClicked += new 
                MindFusion.FlowChartX.BoxMouseEvent(this.fc_BoxClicked);
            // 
            // cmFolder
            // 
            this.cmFolder.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                     this.miCreateSub,
                                                                                     this.miDelete,
                                                                                     this.menuItem3});
            // 
            // miCreateSub
            // 
            this.miCreateSub.Index = 0;
            this.miCreateSub.Text = "Create subfolder";
            this.miCreateSub.Click += new 
                System.EventHandler(this.miCreateSub_Click);
            // 
            // miDelete
            // 
            this.miDelete.Index = 1;
            this.miDelete.Text = "Delete";
            this.miDelete.Click += new  
                System.EventHandler(this.miDelete_Click);
            // 
            // menuItem3
            // 
            this.menuItem3.Index = 2;
            this.menuItem3.Text = "Show files";
            // 
            // DirTreeForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(432, 526);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.fc});
            this.Name = "DirTreeForm";
            this.Text = "DirTree FlowChart.NET sample";
            this.ResumeLayout(false);
        }

		[STAThread]
		static void Main() 
		{
			Application.Run(new DirTreeForm());
		}

		private void fc_ArrowSelecting(
            object sender, ArrowConfirmArgs e)
		{
			// Prevent arrows from being selected
			e.Confirm = false;
		}

		private void fc_BoxClicked(object sender, 
                                   BoxMouseArgs e)
		{
			// The box is stored first because the menu handlers receive no box of their own.
			if (e.Button == MouseButtons.Right)
			{
				currBox = e.Box;
				
				// context menu appears at mouse position
				cmFolder.Show(this, 
                      PointToClient(Control.MousePosition));
			}
		}

		private void miCreateSub_Click(
            object sender, System.EventArgs e)
		{
			EnterNameForm frmName = 
                new EnterNameForm();
			if (frmName.ShowDialog(this) == 
                DialogResult.OK)
			{
				DirectoryInfo par = 
                    (DirectoryInfo)currBox.Tag;
				// Only boxes carrying a DirectoryInfo in Tag can get a subfolder; others are
				// ignored.
				if (par != null)
				{
					try
					{
						par.CreateSubdirectory(
                          frmName.name.Text);
					}
					catch (Exception ex)
					{
						MessageBox.Show(ex.Message);
					}
					// The chart is cleared and rebuilt even if creation failed, since buildTree
					// adds boxes without removing old ones.
					fc.ClearAll();
					buildTree();
				}
			}
			frmName.Dispose();
		}

		private void miDelete_Click(
            object sender, System.EventArgs e)
		{
			MessageBox.Show(
                "Available in the registered version only :)");
		}

		/// <summary>
		/// Collapsing or expanding a branch changes which boxes are shown, so the tree is laid out
		/// again.
		/// </summary>
		private void fc_TreeCollapsed(
            object sender, NodeEventArgs e)
		{
			performLayout();
		}

		private void fc_TreeExpanded(
            object sender, NodeEventArgs e)
		{
			performLayout();
		}
	}
}
