using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace TreeLayoutSample
{
	/// <summary>
	/// Sample application demonstrating adding, removing and rearranging
	/// TreeLayout tree's nodes at runtime.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.FlowChartX.FlowChart fc;
		private System.Windows.Forms.PictureBox pb1;
		private System.Windows.Forms.PictureBox pb2;
		private System.Windows.Forms.ContextMenu cmNode;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.Label lbl;

		private System.ComponentModel.Container components = null;

        /// <summary>
        /// Built lazily on the first call to rearrange and then reused for every later arrangement,
        /// so its settings and start node are fixed after that first call.
        /// </summary>
        MindFusion.FlowChartX.LayoutSystem.TreeLayout treeLayout = null;
        /// <summary>
        /// Start node of the tree layout; fc_BoxDeleting refuses to delete it.
        /// </summary>
        Box rootNode = null;
        Group rootGroup = null;        
        /// <summary>
        /// Incremented before each use, so the first added child gets 1 while the root keeps 0;
        /// each box and its own group share this number as their Tag.
        /// </summary>
        int uniqueID = 0;
        /// <summary>
        /// Box that was last right-clicked; set by fc_BoxClicked and used and cleared by
        /// menuItem1_Click.
        /// </summary>
        Box currNode = null;

		public MainForm()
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
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		
		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		private void pb_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
            PictureBox p = (PictureBox)sender;
            // Starts a move drag carrying the picture box's image; fc_DragDrop checks for bitmap
            // data before it uses the image.
            DoDragDrop(p.Image, DragDropEffects.Move);
		}

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// create the root of the tree
            rootNode = fc.CreateBox(50, 15, 18, 10);
            rootNode.Text = "right-click me!";

            // The root's Tag matches its group's Tag so that addChild can find the root's group
            // with FindGroup.
            rootNode.Tag = 0;            

            // make the root node an anchor (group with it containing just it)
            rootGroup = fc.CreateGroup(rootNode);
            rootGroup.Tag = 0;
		}

        /// <summary>
        /// Creates a child node in the tree and arranges the tree.
        /// </summary>
        /// <param name="node">The node to be a parent of the node to be created.</param>
        /// <returns>The created child node.</returns>
        Box addChild(Box node)
        {
            // Finds the parent's group through the shared Tag value, so every box that can become
            // a parent needs a group tagged the same way.
            Group groupOfNode = fc.FindGroup(node.Tag);

            // create the child node with its own anchor
            Box child = fc.CreateBox(0, 0, 18, 10);
            // Attaches the new child to the parent's group at corner 0.
            groupOfNode.AttachToCorner(child, 0);
            fc.CreateArrow(node, child);

            // make a unique node id
            uniqueID++;
            child.Tag = uniqueID;

            // Gives the child its own group with the same Tag as the box, so the child can later
            // be passed to addChild as a parent.
            Group groupOfChild = fc.CreateGroup(child);
            groupOfChild.Tag = uniqueID;

            // reapply the tree layout
            rearrange();

            // change the selection to the newly created node
            fc.Selection.Change(child);
            // The caller gets the box back so it can set its text, picture or size after the
            // layout has run.
            return child;
        }

        /// <summary>
        /// Applies the tree layout to the chart.
        /// </summary>
        void rearrange()
        {
            if (treeLayout == null)
            {
                // Arranges top to bottom from rootNode, in cascading style with cascading arrows.
                treeLayout = 
                    new MindFusion.FlowChartX.LayoutSystem.TreeLayout(
                        rootNode,                       // starting node
                        MindFusion.FlowChartX.LayoutSystem.TreeLayoutType.Cascading,
                        false,
                        MindFusion.FlowChartX.LayoutSystem.TreeLayoutArrowType.Cascading3,
                        MindFusion.FlowChartX.LayoutSystem.TreeLayoutDirection.TopToBottom,
                        10f,
                        5f,
                        true,
                        10f,
                        10f);

            }
            treeLayout.Arrange(fc);
        }

		private void fc_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
		{    
            // e.X and e.Y are screen coordinates, so they are converted to client coordinates and
            // then to document coordinates before the hit test.
            Point cp = fc.PointToClient(new Point(e.X, e.Y));
            PointF pp = fc.ClientToDoc(cp);
			Box box = fc.GetBoxAt(pp);
            if (box != null)
            {
                // A drop is accepted only over an existing box, which then becomes the parent.
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
		}

		private void fc_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
		{
            Point cp = fc.PointToClient(new Point(e.X, e.Y));
            PointF pp = fc.ClientToDoc(cp);

			Box box = fc.GetBoxAt(pp);            

            if (box != null) 
            {
                Box child = addChild(box);
                // The text shows the numeric id; for example, the third child added reads "id: 3".
                child.Text = "id: " + child.Tag.ToString();

                if (e.Data.GetDataPresent(DataFormats.Bitmap))
                {
                    // Puts the picture at the bottom middle and sets the text to align far and
                    // centre vertically, so the two overlap less.
                    child.PicturePos = ImageAlign.MiddleBottom;
                    child.Picture = (Image)e.Data.GetData(DataFormats.Bitmap);

                    StringFormat sf = new StringFormat();
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Center;
                    child.TextFormat = new StringFormat(sf);
                }
            }
		}

        private void fc_TreeCollapsed(object sender, NodeEventArgs e)
        {
            // Collapsing or expanding a branch changes which nodes are visible, so the tree is
            // arranged again.
            rearrange();
        }

        private void fc_TreeExpanded(object sender, NodeEventArgs e)
        {
            rearrange();
        }

        private void fc_BoxClicked(object sender, BoxMouseArgs e)
        {            
            if (e.Button == MouseButtons.Right)
            {
                currNode = e.Box;
                // Shows the context menu at the current mouse position, converted to form
                // coordinates.
                cmNode.Show(this, PointToClient(Control.MousePosition));
            }
        }

        private void menuItem1_Click(object sender, System.EventArgs e)
        {
            if (currNode != null)
            {
                addChild(currNode);
            }
            // Cleared so that a later menu click without a new right-click adds nothing.
            currNode = null;
        }

        private void fc_BoxCreated(object sender, BoxEventArgs e)
        {
            RectangleF bounds = e.Box.BoundingRect;
            // A box drawn by the user is replaced by a new child of the root, keeping only the
            // drawn size, so every box stays part of the tree.
            fc.DeleteObject(e.Box);
            Box child = addChild(rootNode);
            child.Resize(bounds.Width, bounds.Height);
            child.Text = "right-click me!";
        }

        private void fc_BoxDeleting(object sender, BoxConfirmArgs e)
        {
            if (e.Box == rootNode) 
            {
                // Deleting the root is cancelled because the layout starts from it.
                e.Confirm = false;
            }
        }

        private void fc_ArrowSelecting(object sender, ArrowConfirmArgs e)
        {
            // Arrows can't be selected, attached or drawn by hand, so arrows are created only
            // through addChild.
            e.Confirm = false;
        }

        private void fc_ArrowAttaching(object sender, AttachConfirmArgs e)
        {
            e.Confirm = false;
        }

        private void fc_ArrowCreating(object sender, AttachConfirmArgs e)
        {
            e.Confirm = false;
        }

        private void button1_Click(object sender, System.EventArgs e)
        {
            // Opens a print preview of the chart.
            fc.PrintPreview();
        }
	}
}
