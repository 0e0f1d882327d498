/*
 * Hosts the project tree and the diagram windows in one MDI window. The root tree node "Project"
 * holds one child per diagram, with the Diagram in its Tag. The handlers keep those nodes, the
 * open DiagramForm children and the current Project in step. Before New, Open or exiting replaces
 * or drops the project, CloseProject must succeed. While the message loop is idle, the menus are
 * enabled or disabled according to whether a project is open.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;

namespace SWDesigner
{
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TreeView _tvProject;
		private System.Windows.Forms.Splitter _split;
		private System.Windows.Forms.MenuItem _menuProject;
		private System.Windows.Forms.MenuItem _menuNew;
		private System.Windows.Forms.MenuItem _menuOpen;
		private System.Windows.Forms.MenuItem _menuSave;
		private System.Windows.Forms.MenuItem _menuExit;
		private System.Windows.Forms.MainMenu _menu;
		private System.Windows.Forms.MenuItem _menuDiagram;
		private System.Windows.Forms.MenuItem _menuDelete;
		private System.Windows.Forms.MenuItem _menuClose;
		private System.Windows.Forms.MenuItem _menuSep;
		private System.Windows.Forms.OpenFileDialog _dlgOpen;
		private System.Windows.Forms.ContextMenu _cmenuDiag;
		private System.Windows.Forms.MenuItem _cmenuRename;
		private System.Windows.Forms.MenuItem _cmenuDelete;
		private System.Windows.Forms.MenuItem _menuAdd;

		/// <summary>
		/// Main registers the static Idle handler before any form exists. The constructor stores
		/// the form here so that handler can reach it once Run starts pumping messages.
		/// </summary>
		private static MainForm _this = null;
		/// <summary>
		/// Null means no project is open, and UpdateMenus greys out the project-dependent items.
		/// </summary>
		private Project _project = null;

		public MainForm()
		{
			_this = this;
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
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
			this._tvProject = new System.Windows.Forms.TreeView();
			this._cmenuDiag = new System.Windows.Forms.ContextMenu();
			this._cmenuRename = new System.Windows.Forms.MenuItem();
			this._cmenuDelete = new System.Windows.Forms.MenuItem();
			this._split = new System.Windows.Forms.Splitter();
			this._menu = new System.Windows.Forms.MainMenu();
			this._menuProject = new System.Windows.Forms.MenuItem();
			this._menuNew = new System.Windows.Forms.MenuItem();
			this._menuOpen = new System.Windows.Forms.MenuItem();
			this._menuSave = new System.Windows.Forms.MenuItem();
			this._menuClose = new System.Windows.Forms.MenuItem();
			this._menuSep = new System.Windows.Forms.MenuItem();
			this._menuExit = new System.Windows.Forms.MenuItem();
			this._menuDiagram = new System.Windows.Forms.MenuItem();
			this._menuAdd = new System.Windows.Forms.MenuItem();
			this._menuDelete = new System.Windows.Forms.MenuItem();
			this._dlgOpen = new System.Windows.Forms.OpenFileDialog();
			this.SuspendLayout();
			// 
			// _tvProject
			// 
			this._tvProject.ContextMenu = this._cmenuDiag;
			this._tvProject.Dock = System.Windows.Forms.DockStyle.Left;
			this._tvProject.HotTracking = true;
			this._tvProject.ImageIndex = -1;
			this._tvProject.Location = new System.Drawing.Point(0, 0);
			this._tvProject.Name = "_tvProject";
			this._tvProject.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
																				   new System.Windows.Forms.TreeNode("Project")});
			this._tvProject.SelectedImageIndex = -1;
			this._tvProject.Size = new System.Drawing.Size(152, 390);
			this._tvProject.TabIndex = 0;
			this._tvProject.KeyDown += new System.Windows.Forms.KeyEventHandler(this._tvProject_KeyDown);
			this._tvProject.DoubleClick += new System.EventHandler(this._tvProject_DoubleClick);
			// 
			// _cmenuDiag
			// 
			this._cmenuDiag.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this._cmenuRename,
																					   this._cmenuDelete});
			// 
			// _cmenuRename
			// 
			this._cmenuRename.Index = 0;
			this._cmenuRename.Text = "&Rename...";
			this._cmenuRename.Click += new System.EventHandler(this._cmenuRename_Click);
			// 
			// _cmenuDelete
			// 
			this._cmenuDelete.Index = 1;
			this._cmenuDelete.Text = "&Delete";
			this._cmenuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// _split
			// 
			this._split.Location = new System.Drawing.Point(152, 0);
			this._split.Name = "_split";
			this._split.Size = new System.Drawing.Size(3, 390);
			this._split.TabIndex = 2;
			this._split.TabStop = false;
			// 
			// _menu
			// 
			this._menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																				  this._menuProject,
																				  this._menuDiagram});
			// 
			// _menuProject
			// 
			this._menuProject.Index = 0;
			this._menuProject.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this._menuNew,
																						 this._menuOpen,
																						 this._menuSave,
																						 this._menuClose,
																						 this._menuSep,
																						 this._menuExit});
			this._menuProject.Text = "&Project";
			// 
			// _menuNew
			// 
			this._menuNew.Index = 0;
			this._menuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN;
			this._menuNew.Text = "&New...";
			this._menuNew.Click += new System.EventHandler(this._menuNew_Click);
			// 
			// _menuOpen
			// 
			this._menuOpen.Index = 1;
			this._menuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO;
			this._menuOpen.Text = "&Open...";
			this._menuOpen.Click += new System.EventHandler(this._menuOpen_Click);
			// 
			// _menuSave
			// 
			this._menuSave.Index = 2;
			this._menuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
			this._menuSave.Text = "&Save";
			this._menuSave.Click += new System.EventHandler(this._menuSave_Click);
			// 
			// _menuClose
			// 
			this._menuClose.Index = 3;
			this._menuClose.Text = "&Close";
			this._menuClose.Click += new System.EventHandler(this._menuClose_Click);
			// 
			// _menuSep
			// 
			this._menuSep.Index = 4;
			this._menuSep.Text = "-";
			// 
			// _menuExit
			// 
			this._menuExit.Index = 5;
			this._menuExit.Text = "E&xit";
			this._menuExit.Click += new System.EventHandler(this._menuExit_Click);
			// 
			// _menuDiagram
			// 
			this._menuDiagram.Index = 1;
			this._menuDiagram.MdiList = true;
			this._menuDiagram.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this._menuAdd,
																						 this._menuDelete});
			this._menuDiagram.Text = "&Diagram";
			// 
			// _menuAdd
			// 
			this._menuAdd.Index = 0;
			this._menuAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlA;
			this._menuAdd.Text = "&Add...";
			this._menuAdd.Click += new System.EventHandler(this._menuNewDiagram_Click);
			// 
			// _menuDelete
			// 
			this._menuDelete.Index = 1;
			this._menuDelete.Text = "&Delete";
			this._menuDelete.Click += new System.EventHandler(this._menuDelete_Click);
			// 
			// _dlgOpen
			// 
			this._dlgOpen.DefaultExt = "cdp";
			this._dlgOpen.Filter = "SW Designer project (*.cdp)|*.cdp|All files|*.*||";
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(480, 390);
			this.Controls.Add(this._split);
			this.Controls.Add(this._tvProject);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.IsMdiContainer = true;
			this.Menu = this._menu;
			this.Name = "MainForm";
			this.Text = "SW Designer";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.Closing += new System.ComponentModel.CancelEventHandler(this.MainForm_Closing);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Idle += new EventHandler(Application_Idle);
			Application.Run( new MainForm() );
		}

		/////////////////////////////////// utilities ////////////////////////
		bool CloseProject()
		{
			if(_project == null)
				return true;

			// Every open diagram window is saved before IsModified is read, so any change these
			// calls push into the project counts toward the prompt below.
			foreach(DiagramForm d in this.MdiChildren)
			{
				d.Save();
			}

			bool cl = false;
			// save the project before closing
			if(_project.IsModified)
			{
				DialogResult r = MessageBox.Show("The current project has been modified. Save?", "Closing project", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
				switch(r)
				{
					case DialogResult.Yes:
						_project.Save();
						cl = true;
						break;
					case DialogResult.No:
						cl = true;
						break;
					case DialogResult.Cancel:
						cl = false;
						break;
				}
				// On Cancel nothing has been closed yet and false is returned. MainForm_Closing
				// turns that into a cancelled close.
				if(cl == false)
					return(cl);
			}

			// close all the windows
			foreach(DiagramForm d in this.MdiChildren)
			{
				d.Close();
			}

			// Only the diagram nodes are removed; the "Project" root node stays for the next
			// project.
			_tvProject.Nodes[0].Nodes.Clear();

			_project = null;

			return true;
		}

		/// <summary>
		/// Null when nothing is selected or when the root node is selected. Any node with a parent
		/// is a diagram node whose Tag holds its Diagram.
		/// </summary>
		Diagram SelectedDiagram
		{
			get
			{
				TreeNode node = _tvProject.SelectedNode;
				if(node == null)
					return null;
				if(node.Parent == null)
					return null;
				return ((Diagram)node.Tag);
			}
		}
		////////////////////////////////// Menu functions /////////////////////////

		// Create new project
		private void _menuNew_Click(object sender, System.EventArgs e)
		{
			// get project title
			CreateProjectDialog d = new CreateProjectDialog();
			if(d.ShowDialog(this) == DialogResult.OK)
			{
				// Cancel at the save prompt keeps the current project.
				if(CloseProject() == false)
					return;
				_project = new Project();
				// The folder name drops the characters a file name cannot hold from the title,
				// while the title itself is kept as typed. For example, "A/B" gives Projects\AB\.
				// Create only records this; nothing is written until Save.
				_project.Create(ProjectFolder + Tools.FixFileName(d.ProjectTitle) + Path.DirectorySeparatorChar, d.ProjectTitle);
			}
		}

		private void _menuOpen_Click(object sender, System.EventArgs e)
		{
			_dlgOpen.InitialDirectory = ProjectFolder;
			if(_dlgOpen.ShowDialog(this) == DialogResult.OK)
			{
				if(CloseProject() == false)
					return;
				_project = new Project();
				// The project is read from the folder of the chosen file, always as Project.cdp
				// there, whatever file name was picked. The result of Load is not checked.
				_project.Load(Path.GetDirectoryName(_dlgOpen.FileName) + Path.DirectorySeparatorChar);

				// The tree is rebuilt from the loaded diagrams in project order.
				foreach(Diagram d in _project.Diagrams)
				{
					TreeNode n = new TreeNode(d.Name);
					n.Tag = d;
					_tvProject.Nodes[0].Nodes.Add(n);
				}
			}
		}

		private void _menuClose_Click(object sender, System.EventArgs e)
		{
			CloseProject();
		}

		private void _menuSave_Click(object sender, System.EventArgs e)
		{
			if(_project != null)
			{
				// save diagram windows
				foreach(DiagramForm d in this.MdiChildren)
				{
					d.Save();
				}
				_project.Save();
			}
		}

		private void _menuExit_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void _menuNewDiagram_Click(object sender, System.EventArgs e)
		{
			if(_project == null)
				return;

			// add new diagram dialog
			AddDiagramDialog d = new AddDiagramDialog();
			if(d.ShowDialog(this) == DialogResult.OK)
			{
				// create unique name
				string fileName = Tools.FixFileName(d.DiagramName);
				// The Id doubles as the diagram's file name, so it must differ from every existing
				// Id. With Ids "Class" and "Class0" taken, "Class" fails, "Class0" (dCnt 0) fails,
				// and "Class1" is chosen. The display name stays as typed.
				string diagName = fileName;
				int dCnt = 0;
				bool nameexists;
				do
				{
					nameexists = false;
					foreach(Diagram dg in _project.Diagrams)
					{
						if(dg.Id == diagName)
						{
							nameexists = true;
							break;
						}
					}
					if(nameexists == false)
						break;

					diagName = fileName + dCnt.ToString();
					dCnt++;
				}while(nameexists == true);

				// diagram object and adding it to the project
				Diagram dg2 = new Diagram(d.DiagramName, diagName);
				// AddDiagram subscribes the project to the diagram's Changed event and marks the
				// project modified.
				_project.AddDiagram(dg2);

				// create treenode for the diagram
				TreeNode node = new TreeNode(dg2.Name);
				node.Tag = dg2;
				_tvProject.Nodes[0].Nodes.Add(node);
				_tvProject.SelectedNode = node;

				// open diagram window
				_tvProject_DoubleClick(null, null);
			}
		}

		private void _menuDelete_Click(object sender, System.EventArgs e)
		{
			// is selected node a diagram
			Diagram d = SelectedDiagram;
			if(d == null)
				return;

			DialogResult r = MessageBox.Show("Confirm delete?", "Delete diagram", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
			if(r != DialogResult.Yes)
				return;

			// close the diagram window if it's open
			foreach(Form df in this.MdiChildren)
			{
				// The cast assumes every MDI child is a DiagramForm.
				DiagramForm dof = (DiagramForm)df;
				if(dof.Diagram == d)
					dof.Close();
			}

			// remove it from the project
			this._tvProject.SelectedNode.Remove();
			_project.RemoveDiagram(d);
		}
		//////////////////////////////////////////////////////////////////////////

		private void MainForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// The window stays open when the user cancels the save prompt.
			e.Cancel = !CloseProject();
		}

		private void _tvProject_DoubleClick(object sender, System.EventArgs e)
		{
			// is it a valid selected node
			Diagram d = SelectedDiagram;
			if(d == null)
				return;

			// is there a window for this already?
			foreach(Form df in this.MdiChildren)
			{
				DiagramForm diagView = (DiagramForm)df;
				// At most one window is kept per Diagram, matched by reference.
				if(diagView.Diagram == d)
				{
					diagView.Activate();
					return;
				}
			}

			// create diagram window
			DiagramForm ndf = new DiagramForm();
			ndf.Diagram = d;
			ndf.Text = "Class diagram - [" +d.Name + "]";
			ndf.MdiParent = this;
			ndf.Show();
			
		}

		private void _cmenuRename_Click(object sender, System.EventArgs e)
		{
			Diagram d = SelectedDiagram;
			if(d == null)
				return;
			AddDiagramDialog rn = new AddDiagramDialog();
			rn.Text = "Rename diagram";
			rn.DiagramName = d.Name;
			if(rn.ShowDialog(this) == DialogResult.OK)
			{
				// Setting Name raises Changed, which marks the project modified through
				// DiagramChanged.
				d.Name = rn.DiagramName;
				_tvProject.SelectedNode.Text = d.Name;
				// make sure diagram window is renamed too			
				foreach(Form df in this.MdiChildren)
				{
					DiagramForm diagView = (DiagramForm)df;
					if(diagView.Diagram == d)
					{
						// Only the first window matching the diagram is retitled.
						diagView.Text = "Class diagram - [" +d.Name + "]";
						break;
					}
				}
			}
		}

		/////////////////////////////////////////////////////////////////////

		private static void Application_Idle(object sender, EventArgs e)
		{
			_this.UpdateMenus();
		}

		void UpdateMenus()
		{
			// New, Open and Exit stay enabled at all times; these four need an open project.
			_menuClose.Enabled = (_project != null);
			_menuDelete.Enabled = (_project != null);
			_menuAdd.Enabled = (_project != null);
			_menuSave.Enabled = (_project != null);
			
		}

		// respond to ENTER key on the project tree
		private void _tvProject_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Enter)
				_tvProject_DoubleClick(sender, e);
		}

		public static string ProjectFolder
		{
			get
			{
				// The Projects folder sits beside the executable. It ends with a separator because
				// callers append names directly.
				return(Path.GetDirectoryName(Application.ExecutablePath) + Path.DirectorySeparatorChar + "Projects" + Path.DirectorySeparatorChar);
			}
		}

	}
}
