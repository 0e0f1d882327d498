/*
 * The main window of a diagram demo that walks the user through groups of samples, called steps.
 * The constructor reads description blocks from texts.txt and a source-code catalog from
 * Sources.xml, fills the step list, and builds shadow and tinted bitmaps before opening the first
 * step. ChangeStep rebuilds the sample tabs for a step, and GetCurrentXmlSourceNode finds the
 * catalog entry for the current step, tab and language, which UpdateSourceCode shows as RTF.
 * LoadXML draws an XML document as an indented tree of boxes through the recursive DrawXMLNode,
 * which shares yIndent and maxXIndent with it. CheckAndClear, VisitSuccessors and
 * VisitPredecessors highlight the boxes that can be reached from a selected box.
 */
using System;
using System.IO;
using System.Text;
using System.Drawing;
using System.Drawing.Imaging;
using System.Xml;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Threading;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// Main form for FCDemo.NET 
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		private const int _tracePathDisp = 3;

		// used for shadow sample
		private Bitmap _shadow = null;

		private System.Drawing.Pen _pen = null;
		private System.Drawing.Pen _shadowPen = null;

		// used for owner drawn objects sample
		private Bitmap _tintedImage = null, _shadowImage = null;
		private Image _controlContents = null;

		// application path
		private string _appPath;

		private ArrowCollection _tracePath;
		/// <summary>
		/// _stepChanging is set while ChangeStep rebuilds the tabs and is cleared before ChangeStep
		/// calls OnSubChartChanged.
		/// </summary>
		private int _tracePathStep;
		private int _animSteps = 0;
		private bool _stepChanging = false;
		/// <summary>
		/// Holds one entry per block of texts.txt, where blocks are separated by blank lines.
		/// </summary>
		private ArrayList _texts;

		/// <summary>
		/// Holds the document extents set by the designer, captured in the constructor before any
		/// sample changes them.
		/// </summary>
		private RectangleF _rcA4;
		private OverviewForm _overview;
		/// <summary>
		/// Set to null when Sources.xml cannot be parsed, and GetCurrentXmlSourceNode then returns
		/// null.
		/// </summary>
		private XmlDocument _sources;

		private System.Random _random = new System.Random();

		private System.Windows.Forms.Timer _vesselsTimer = new System.Windows.Forms.Timer();
		private ProgressForm _progress = new ProgressForm();

		private SortedList hostRefMap = null;

		/// <summary>
		/// The constructor.
		/// </summary>
		public MainForm() : base() 
		{
			// InitializeComponent must run first, because every step below uses controls the
			// designer creates.
			this.InitializeComponent();
						
			_rcA4 = _flowChart.DocExtents;
			
			// Keeps the executable's directory plus a trailing separator, so data file names can
			// be appended directly.
			_appPath = Application.ExecutablePath;
			_appPath = System.IO.Path.GetDirectoryName(_appPath);
			_appPath = _appPath + System.IO.Path.DirectorySeparatorChar;

			_tracePath = null;

			_flowChart.AntiAlias = SmoothingMode.AntiAlias;

			// memorize description texts
			_texts = new ArrayList();
			// A missing or unreadable texts.txt is ignored, and _texts keeps whatever blocks were
			// read before the failure.
			try
			{
				FileStream fs = File.OpenRead( _appPath + "texts.txt"); 
				StreamReader sr = new StreamReader( fs, Encoding.ASCII);

				sr.BaseStream.Seek(0, System.IO.SeekOrigin.Begin);
				string text = "";
				while(sr.Peek() > -1)
				{
					string s = sr.ReadLine();
					// Blank lines close the current block, and repeated blank lines add no empty
					// entries. For example, the lines "A", "B", "", "", "C" give two entries,
					// "A\r\nB" and "C".
					if(s == "")
					{
						if(text != "")
						{
							this._texts.Add(text);
							text = "";
						}
					}
					else if(text == "")
						text += s;
					else text += "\r\n" + s;
				}

				// Adds the last block when the file does not end with a blank line.
				if(text != "")
					this._texts.Add(text);

				sr.Close();
			}
			catch (Exception)
			{
			}		

			// open Sources.xml
			_sources = new XmlDocument();
			// With no resolver, external DTDs and entities in Sources.xml are not fetched.
			_sources.XmlResolver = null;
			try {  _sources.Load(_appPath + "Sources.xml"); }
			catch (XmlException) {  _sources = null; }

			_propertyGrid.SelectedObject = _flowChart;
			_propertyGrid.ToolbarVisible = false;
		
			// Adds ten placeholder items so that the assignments below can index the list by Step
			// value.
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
			_stepsList.Items.Add("");
		
			// Each label is placed at the index of its Step value, so the list order follows the
			// enum numbering and not the order of these lines.
			_stepsList.Items[(int)Step.Flowcharts] = "Flowchart diagrams";
			_stepsList.Items[(int)Step.Tables] = "Table-related diagrams";
			_stepsList.Items[(int)Step.ControlHosting] = "Control hosting";
			_stepsList.Items[(int)Step.Networking] = "Network sample";
			_stepsList.Items[(int)Step.Graphs] = "Graph management";
			_stepsList.Items[(int)Step.Arrows] = "Arrows";
			_stepsList.Items[(int)Step.XML] = "Visual XML sample";
			_stepsList.Items[(int)Step.Misc] = "Miscellaneous features";
			_stepsList.Items[(int)Step.Layouts] = "Automatic layouts";
			_stepsList.Items[(int)Step.Overview] = "Overview";
			
			_objectsCombo.SelectedIndex = 0;
			_controlTypeCombo.SelectedIndex = 0;
			_typeCombo.SelectedIndex = 1;
			_directionCombo.SelectedIndex = 0;
			_arrowsCombo.SelectedIndex = 3;

			// prepare shadow
			_shadow = new Bitmap( 100, 100, System.Drawing.Imaging.PixelFormat.Format32bppArgb );
			// Builds a radial shadow whose alpha is 255 minus distance*255/50, clamped at zero.
			// The centre (50,50) has alpha 255, a distance of 25 gives 255-127.5, which truncates
			// to 127, and the corners at about 70.7 give 0.
			for(int x=0; x!=100; ++x)
			{
				for(int y=0; y!=100; ++y)
				{
					double dist = Math.Sqrt(Math.Pow(x-50, 2) + Math.Pow(y-50, 2));
					dist = dist * 255/50;
					if(dist > 255) dist = 255;
					_shadow.SetPixel( x, y, Color.FromArgb((int)(255-dist), 0, 0, 0));
				}
			}

			_pen = new System.Drawing.Pen(new System.Drawing.TextureBrush(_backgroundImageList3.Images[0]), 2);
			_shadowPen = new System.Drawing.Pen(Color.Black, 2);

			_tintedImage = new Bitmap( _backgroundImageList3.Images[0] );
			_shadowImage = new Bitmap( _backgroundImageList3.Images[0] );
			// The tinted copy keeps each colour at alpha 200, and the shadow copy uses the grey
			// average at alpha 100. For example, (30,60,90) becomes grey 60 at alpha 100.
			for(int x=0; x != _tintedImage.Width; ++x)
			{
				for(int y=0; y != _tintedImage.Height; ++y)
				{
					Color pixel = _tintedImage.GetPixel(x, y);
					Color newPixel = Color.FromArgb( 200, pixel.R, pixel.G, pixel.B );
					_tintedImage.SetPixel( x, y, newPixel );
					int avg = (pixel.R + pixel.G + pixel.B)/3;
					Color gray = Color.FromArgb( 100, avg, avg, avg );
					_shadowImage.SetPixel( x, y, gray );
				}
			}

			// Runs after the texts, catalog and combo boxes are ready, because ChangeStep ends by
			// calling OnSubChartChanged.
			ChangeStep( Step.Flowcharts );

			// For a non-trial library build, hides the purchase controls and lets the description
			// use the freed width.
			if (!_flowChart.IsTrialVersion)
			{
				_purchaseBtn.Visible = false;
				_purchaseBtnBig.Visible = false;
				_description.Width = ClientRectangle.Width - 4;
				_menuItemPurchase.Visible = false;
				_menuItemSep3.Visible = false;
			}

			// Until a language is selected, GetCurrentXmlSourceNode returns null.
			_languageCombo.SelectedIndex = 0;

			// The overview window is owned by this form and is bound to the same chart.
			_overview = new OverviewForm();
			_overview.Owner = this; 
			_overview.SetDocument(_flowChart);
			_overview.Show();

			_controlContents = new Metafile(_appPath + @"ControlContents.wmf");	

			// Sets the timer to tick every 100 ms, and ChangeStep stops it on every step change.
			_vesselsTimer.Interval = 100;
			_vesselsTimer.Tick += new EventHandler( OnVesselsTimer );
		}
		
		/// <summary>
		/// Gets application path.
		/// </summary>
		public string AppPath
		{
			get
			{
				return _appPath;
			}
		}

		private void ChangeStep( Step step )
		{
			_stepChanging = true;
			_vesselsTimer.Stop();

			// Keeps the list selection in step with the active step, because
			// GetCurrentXmlSourceNode reads the step back from this index.
			_stepsList.SelectedIndex = (int)step;			

			// Tabs are rebuilt from scratch, so a tab's position is the sample index matched
			// against the catalog.
			_tab.TabPages.Clear();
			TabPage page=null;

			switch ( step )
			{
				case Step.Flowcharts :				
					_tab.TabPages.Add(new TabPage("Flowchart"));
					_tab.TabPages.Add(new TabPage("Lane diagram"));
					_tab.TabPages.Add(new TabPage("Dialogue chart"));
					_tab.TabPages.Add(new TabPage("Hierarchy chart"));
					_tab.TabPages.Add(new TabPage("Chemistry synthesis tree"));
					_tab.TabPages.Add(new TabPage("Classification chart"));
					_tab.TabPages.Add(new TabPage("Genealogy tree"));
					break;

				case Step.Tables :
					_tab.TabPages.Add(new TabPage("ERM diagram"));
					_tab.TabPages.Add(new TabPage("Class-hierarchy diagram"));
					_tab.TabPages.Add(new TabPage("Database relationship diagram"));
					_tab.TabPages.Add(new TabPage("Spanning Cells"));
					_tab.TabPages.Add(new TabPage("Patient diagram"));
					break;

				case Step.ControlHosting :
					_tab.TabPages.Add(new TabPage("Form designer"));
					_tab.TabPages.Add(new TabPage("Photo album"));
					_tab.TabPages.Add(new TabPage("Control diagram"));
					break;

				case Step.Networking :
					_tab.TabPages.Add(new TabPage("Ready diagram"));
					_tab.TabPages.Add(new TabPage("NetSample"));
					break;

				case Step.Graphs :
					_tab.TabPages.Add(new TabPage("Basic operations"));
					// Image 0 and the tooltip mark samples that need a fuller edition of the
					// library.
					_tab.TabPages.Add(page = new TabPage("Pathfinding"));
					page.ImageIndex = 0;
					page.ToolTipText = "Available only in FlowChart.NET Pro";					
					break;

				case Step.Arrows :
					_tab.TabPages.Add(new TabPage("Heads"));
					_tab.TabPages.Add(page = new TabPage("Routing"));
					_tab.TabPages.Add(new TabPage("Text orientation"));
					_tab.TabPages.Add(new TabPage("Form preservation"));
                    _tab.TabPages.Add(new TabPage("Custom Drawn Arrows"));
					break;

				case Step.Misc :
					_tab.TabPages.Add(new TabPage("Rotation"));
					_tab.TabPages.Add(new TabPage("Grouping"));
					_tab.TabPages.Add(new TabPage("Drag and drop"));
					_tab.TabPages.Add(new TabPage("Complex box shapes"));
                    _tab.TabPages.Add(new TabPage("Owner-drawn objects"));
					break;

				case Step.Layouts :
					_tab.TabPages.Add(new TabPage("Tree layout"));
					_tab.TabPages.Add(new TabPage("Big Radial layout"));
					_tab.TabPages.Add(page = new TabPage("Spring layout"));
					page.ImageIndex = 0;
					page.ToolTipText = "Available only in FlowChart.NET Pro";
					_tab.TabPages.Add(page = new TabPage("Layered layout"));
					page.ImageIndex = 0;
					page.ToolTipText = "Available only in FlowChart.NET Pro";
					_tab.TabPages.Add(page = new TabPage("Grid layout"));
					page.ImageIndex = 0;
					page.ToolTipText = "Available only in FlowChart.NET Pro";
					_tab.TabPages.Add(page = new TabPage("Clustered layout"));
					page.ImageIndex = 0;
					page.ToolTipText = "Available only in FlowChart.NET Pro";
					break;

				// The XML and Overview steps add no tabs, so the check below hides the tab control
				// for them.
				case Step.XML :
					break;

				case Step.Overview :
					break;
			}

			_tab.Visible = ( _tab.TabCount > 0 );
			_stepChanging = false;
			// Called after the flag is cleared, with null sender and arguments, so the new step's
			// first sample is shown.
			OnSubChartChanged(null, null);
		}

		private XmlNode GetCurrentXmlSourceNode()
		{			
			// Returns null when the catalog failed to load or no language is selected.
			if(_sources == null ||
			   _languageCombo.SelectedItem == null)
				return null;

			// The Step name is used as the element name, so Step.Tables is looked up as a Tables
			// element under Sources.
			Step s = (Step)_stepsList.SelectedIndex;
			// Returns -1 when the step has no tabs, which then matches only a sample whose
			// attribute is -1.
			int sampleIndex = _tab.SelectedIndex;
			string language = _languageCombo.SelectedItem.ToString();

			XmlNode sourcesNode = null;
			XmlNode stepNode = null;
			XmlNode sampleNode = null;
			XmlNode sampleLanguageNode = null;

			// get 'Sources' node
			sourcesNode = _sources["Sources"];
			if(sourcesNode == null)	
				return null;

			// get step node
			stepNode = sourcesNode[s.ToString()];
			if(stepNode == null)
				return null;

			// get 'sample' node
			foreach( XmlNode node in stepNode.ChildNodes )
			{
				// Only the first attribute counts, whatever its name, and it is compared as an
				// integer with the tab index. Nodes with no attributes, such as comments, are
				// passed over.
				if ( node.Attributes != null &&
					node.Attributes.Count != 0 &&
					XmlConvert.ToInt32( node.Attributes[0].Value ) == sampleIndex )
				{
					sampleNode = node;
					break;
				}
			}

			if(sampleNode == null)
				return null;

			// get 'language node'
			foreach( XmlNode node in sampleNode.ChildNodes )
			{
				// Picks the first child whose first attribute equals the combo's language text
				// exactly.
				if (node.Attributes.Count != 0 &&
					node.Attributes[0].Value == language)
				{
					sampleLanguageNode = node;
					break;
				}
			}

			if(sampleLanguageNode == null)
				return null;

			return sampleLanguageNode;
		}

		private void UpdateSourceCode()
		{
			// A fallback RTF document that shows a red, bold notice in Courier New.
			string noSampleCodeMessage = 
				@"{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fprq1\fcharset0 Courier New;}}{\colortbl ;\red255\green0\blue0;}\viewkind4\uc1\pard\tx504\tx1008\tx1512\tx2016\tx2520\tx3024\f0\fs16\par\tab\cf1\b No sample code available!\b0\par\pard\cf0\par}";

			XmlNode sampleLanguageNode = GetCurrentXmlSourceNode();

			// The entry's first child must be a text or CDATA node holding RTF; an element child
			// has a null Value and gets the fallback.
			if (sampleLanguageNode != null && sampleLanguageNode.ChildNodes.Count > 0 && sampleLanguageNode.ChildNodes[0].Value != null )
				_sourceCode.Rtf = sampleLanguageNode.ChildNodes[0].Value;
			else _sourceCode.Rtf = noSampleCodeMessage;

			// Moves the caret to the start of the text without selecting anything.
			_sourceCode.Select(0, 0);
		}

		/// <summary>
		/// Sets world font size for the flowchart's font.
		/// </summary>
		public void SetWorldFont()
		{			
			System.Drawing.Font oldFont = _flowChart.Font;
			// Keeps the numeric size and only changes the unit, so a 10 point font becomes 10
			// world units and scales with the chart.
			if (oldFont.Unit != GraphicsUnit.World)
			{
				_flowChart.Font = new Font( oldFont.FontFamily, oldFont.Size, oldFont.Style, GraphicsUnit.World );
			}
		}

		/// <summary>
		/// Loads a XML file into a flowchart.
		/// </summary>
		private void LoadXML( string path )
		{
			XmlDocument doc = new	XmlDocument();
			doc.XmlResolver = null;
			try
			{
				// Loads before clearing, so a document that fails to parse leaves the current
				// chart untouched and only shows the message.
				doc.Load( path );
				_flowChart.ClearAll();
				SetWorldFont();
				_flowChart.BackColor = Color.PaleTurquoise;
				_flowChart.PrpArrowStartOrnt = MindFusion.FlowChartX.Orientation.Vertical;
				_flowChart.ArrowStyle = MindFusion.FlowChartX.ArrowStyle.Cascading;
				_flowChart.ArrowSegments = 2;
				// Rows start at y=5, and maxXIndent is reset to 5 before each top-level node is
				// drawn.
				yIndent = 5;
				foreach( XmlNode node in doc.ChildNodes ) // XmlDocument
					DrawXMLNode( maxXIndent = 5, null, node );
				// Sizes the document height to the last row plus 15 units of margin.
				RectangleF docExt = _flowChart.DocExtents;
				docExt.Height = yIndent + 15;
				_flowChart.DocExtents = docExt;
			}
			catch
			{
				MessageBox.Show("Unable to load the specified XML document!");
			}
		}

		/// <summary>
		/// Draws a single XML node into a flowchart.
		/// </summary>
		private void DrawXMLNode( int xIndent, Box parent, XmlNode node )	
		{
			if ( node == null )
				return;

			// Skips nodes whose Value is an empty string, together with their subtrees. Elements
			// have a null Value, so they are still drawn.
			if ( node.Value == "" )
				return;

			if ( xIndent < maxXIndent )
				maxXIndent=xIndent;

			// Each node gets a 30x5 box, and rows are 8 units apart. With children indented by 25,
			// a root at (5,5) has its first child at (30,13) and a grandchild at (55,21).
			Box child = _flowChart.CreateBox( xIndent, yIndent, 30, 5 );

			// Text nodes show their content, while other nodes show their Name, such as an
			// element's tag.
			if ( node.NodeType == XmlNodeType.Text )
			{
				child.Text = node.Value; 
 				child.FillColor = Color.LightYellow;
			}
			else 
			{
				child.Text = node.Name; 
				child.FillColor = Color.BurlyWood;
			}

			// yIndent advances before recursing, so children are drawn below their parent in
			// document order.
			yIndent += 8;

			if ( parent != null  )
				_flowChart.CreateArrow(parent, child);

			foreach( XmlNode subNode in node.ChildNodes )
				DrawXMLNode( xIndent + 25, child, subNode );		
		}

		/// <summary>
		/// Paint helpers.
		/// </summary>
		private int yIndent;

		/// <summary>
		/// Maximum indentation for XML output.
		/// </summary>
		private int maxXIndent;

		/// <summary>
		/// Checks that a box is selected and resets all pens.
		/// </summary>
		private bool CheckAndClear()
		{
			// Highlighting needs at least one selected box, and nothing is reset when none is
			// selected.
			if ( _flowChart.Selection.Boxes.Count == 0 )
			{
				MessageBox.Show( this, "Select a box first!" );
				return false;
			}

			// okay, clear everything
			foreach( Arrow a in _flowChart.Arrows )
				a.Pen = new MindFusion.FlowChartX.Pen( Color.Black, 0 );

			foreach( Box b in _flowChart.Boxes )
				b.Pen = new MindFusion.FlowChartX.Pen( Color.Black, 0 );

			_flowChart.Invalidate();
			return true;
		}

		/// <summary>
		/// Checks membership by reference with a linear scan.
		/// </summary>
		private bool Contains( BoxCollection c, Box b )
		{
			foreach( Box a in c )
				if ( a == b )
					return true;

			return false;
		}

		/// <summary>
		/// Walks outgoing arrows depth first and gives each newly reached box the blue pen. A box
		/// is added to visited before the recursion, so cycles end. The starting box is marked only
		/// if a cycle leads back to it.
		/// </summary>
		private void VisitSuccessors( Box b, BoxCollection visited )
		{
			// not quiet general but good enought for this sample
			foreach( Arrow arrow in b.OutgoingArrows )
			{
				Box dest = (Box)arrow.Destination;
				if ( !Contains( visited, dest ) )
				{
					MindFusion.FlowChartX.Pen pen = new MindFusion.FlowChartX.Pen( Color.Blue, 2 );
					pen.CompoundArray = new float[] { 0, 0.2f, 0.4f, 0.6f, 0.8f, 1f			};
					dest.Pen = pen;
					visited.Add( dest );
					VisitSuccessors( dest , visited );
				}
			}

			_flowChart.Invalidate();
		}

		/// <summary>
		/// The mirror of VisitSuccessors: it follows incoming arrows back to their origins and uses
		/// the same marking and cycle rule.
		/// </summary>
		private void VisitPredecessors( Box b, BoxCollection visited )
		{
			// not quiet general but good enought for this sample
			foreach( Arrow arrow in b.IncomingArrows )
			{
				Box source = (Box)arrow.Origin;
				if ( !Contains( visited, source ) )
				{
					MindFusion.FlowChartX.Pen pen = new MindFusion.FlowChartX.Pen( Color.Blue, 2 );
					pen.CompoundArray = new float[] { 0, 0.2f, 0.4f, 0.6f, 0.8f, 1f			};
					source.Pen = pen;
					visited.Add( source );
					VisitPredecessors( source , visited );
				}
			}

			_flowChart.Invalidate();
		}
	}
}
