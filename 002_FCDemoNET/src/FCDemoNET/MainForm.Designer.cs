using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;
using System.Resources;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// FlowChart.NET sample application.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		// Required designer variable.
		private System.ComponentModel.Container components = null;

		// User-interface elements
		private System.Windows.Forms.Panel _descriptionPanel;
		/// <summary>
		/// Read-only multiline text showing the current sample's description.
		/// </summary>
		private System.Windows.Forms.TextBox _description;
		private System.Windows.Forms.MenuItem _menuItemExit;
		private System.Windows.Forms.MenuItem _menuItemSep1;
		private System.Windows.Forms.MenuItem _menuItemFile;
		private System.Windows.Forms.MenuItem _menuItemClear;
		private System.Windows.Forms.MenuItem _menuItemOpen;
		private System.Windows.Forms.MenuItem _menuItemSave;
		private System.Windows.Forms.MenuItem _menuItemSep5;
		private System.Windows.Forms.MenuItem _menuItemImport;
		private System.Windows.Forms.MenuItem _menuItemExport;
		private System.Windows.Forms.MenuItem _menuItemPrintPreview;
		private System.Windows.Forms.MenuItem _menuItemPrint;
		private System.Windows.Forms.MenuItem _menuItemSep2;
		private System.Windows.Forms.Splitter _mainSplitter;
		private System.Windows.Forms.MainMenu _mainMenu;
		private System.Windows.Forms.MenuItem _menuItemEdit;
		private System.Windows.Forms.MenuItem _menuItemUndo;
		private System.Windows.Forms.MenuItem _menuItemRedo;
		private System.Windows.Forms.MenuItem _menuSep3;
		private System.Windows.Forms.MenuItem _menuCut;
		private System.Windows.Forms.MenuItem _menuCopy;
		private System.Windows.Forms.MenuItem _menuPaste;
		private System.Windows.Forms.MenuItem _menuItemObject;
		private System.Windows.Forms.MenuItem _menuItemDelete;
		private System.Windows.Forms.MenuItem _menuItemSep4;
		private System.Windows.Forms.MenuItem _menuItemGroup;
		private System.Windows.Forms.MenuItem _menuItemUngroup;
		private System.Windows.Forms.MenuItem _menuSep2;
		private System.Windows.Forms.MenuItem _menuUnlock;
		private System.Windows.Forms.MenuItem _menuItemArrow;
		private System.Windows.Forms.MenuItem _menuItemRouteAll;
		private System.Windows.Forms.MenuItem _menuItemView;
		private System.Windows.Forms.MenuItem _menuItemOverview;
		private System.Windows.Forms.MenuItem _menuItemRuler;
		private System.Windows.Forms.MenuItem _menuItemHelp;
		private System.Windows.Forms.MenuItem _menuItemPurchase;
		private System.Windows.Forms.MenuItem _menuItemSep3;
		private System.Windows.Forms.MenuItem _menuItemAbout;
		/// <summary>
		/// Hidden from the menu bar. It is reachable only through its Ctrl+Shift+0 shortcut, if at
		/// all.
		/// </summary>
		private System.Windows.Forms.MenuItem _menuSaveRich;
		/// <summary>
		/// Hidden like _menuSaveRich, with the Ctrl+Shift+S shortcut.
		/// </summary>
		private System.Windows.Forms.MenuItem _menuSaveXml;
		private System.Windows.Forms.Panel _mainPanel;
		private System.Windows.Forms.Panel _topPanel;
		private System.Windows.Forms.Splitter _vSplitter2;
		/// <summary>
		/// Holds every sample's option panel. Several share overlapping locations, so only the
		/// current sample's panel should be visible at a time.
		/// </summary>
		private System.Windows.Forms.Panel _bottomPanel;
		private System.Windows.Forms.Panel _rotationPanel;
		private System.Windows.Forms.Panel _spanTablePannel;
		private System.Windows.Forms.Panel _xmlPanel;
		private System.Windows.Forms.Panel _gridLayoutPanel;
		private System.Windows.Forms.Panel _layeredLayoutPanel;
		private System.Windows.Forms.Panel _photoAlbumPanel;
		private System.Windows.Forms.Panel _controlHostingPanel;
		private System.Windows.Forms.Panel _findPathPanel;
		private System.Windows.Forms.Panel _ermPanel;
		private System.Windows.Forms.Panel _bigRadialPanel;
		private System.Windows.Forms.Panel _patientPanel;
		private System.Windows.Forms.Panel _oviewPanel;
		private System.Windows.Forms.Panel _vesselsPanel;
		private System.Windows.Forms.Panel _dbPanel;
		private System.Windows.Forms.Panel _netSamplePanel;
		private System.Windows.Forms.Panel _dialoguePanel;
		private System.Windows.Forms.Panel _dragPanel;
		private System.Windows.Forms.Panel _genealogyPanel;
		private System.Windows.Forms.Panel _graphPanel;
		private System.Windows.Forms.Panel _springLayoutPanel;
		private System.Windows.Forms.Panel _clusteredLayoutPanel;
		private System.Windows.Forms.Panel _treeLayoutPanel;
		private System.Windows.Forms.Splitter _hSplitter;
		private System.Windows.Forms.Panel _leftPanel;
		private System.Windows.Forms.PropertyGrid _propertyGrid;
		private System.Windows.Forms.Splitter _vSplitter1;
		/// <summary>
		/// Selecting a step raises OnStepChanged.
		/// </summary>
		private System.Windows.Forms.ListBox _stepsList;
		private System.Windows.Forms.TabControl _infoTab;
		private System.Windows.Forms.TabPage _pageDiagram;
		private System.Windows.Forms.TabPage _pageCode;
		private System.Windows.Forms.Button _btnCopySource;
		/// <summary>
		/// Offers C# and VB.NET. A change raises OnLanguageChanged to reload the source view.
		/// </summary>
		private System.Windows.Forms.ComboBox _languageCombo;
		private System.Windows.Forms.Label _languageLabel;
		private System.Windows.Forms.RichTextBox _sourceCode;
		private System.Windows.Forms.Button _purchaseBtnBig;
		private System.Windows.Forms.ImageList _tabImageList;
		/// <summary>
		/// Flat tab strip above the diagram. Changing the selection raises OnSubChartChanged, which
		/// switches samples.
		/// </summary>
		private System.Windows.Forms.TabControl _tab;
		/// <summary>
		/// Parent of _flowChart, with its context menu choosing the scale unit. Removing the ruler
		/// also removes the chart from the diagram page.
		/// </summary>
		private MindFusion.FlowChartX.Ruler _ruler;
		/// <summary>
		/// Its DocExtents is loaded from the form resources. Hosted controls ignore mouse input
		/// here because HostedCtrlMouseAction is Ignore.
		/// </summary>
		private MindFusion.FlowChartX.FlowChart _flowChart;
		private System.Windows.Forms.ImageList _generalImageList;
		private System.Windows.Forms.ContextMenu _menuRuler;
		private System.Windows.Forms.MenuItem _menuMillimeters;
		private System.Windows.Forms.MenuItem _menuPixels;
		private System.Windows.Forms.MenuItem _menuInches;
		private System.Windows.Forms.MenuItem _menuPoints;
		private System.Windows.Forms.MenuItem _menuSep1;
		private System.Windows.Forms.MenuItem _menuPercents;
		private Label _controlTypeLabel;
		private ComboBox _controlTypeCombo;
		private Button _testFormBtn;
		/// <summary>
		/// Open and save use the .fns diagram format. Import and export use XML through their own
		/// dialogs.
		/// </summary>
		private System.Windows.Forms.OpenFileDialog _openFileDialog;
		private System.Windows.Forms.SaveFileDialog _saveFileDialog;
		private System.Windows.Forms.OpenFileDialog _openXMLFileDialog;
		/// <summary>
		/// Uses the default Timer interval because none is set, and raises OnTracePath on each
		/// tick.
		/// </summary>
		private System.Windows.Forms.Timer _tracePathTimer;
		private System.Windows.Forms.SaveFileDialog _exportFileDialog;
		private System.Windows.Forms.OpenFileDialog _importFileDialog;
		/// <summary>
		/// Ticks every 40 ms, about 25 times a second, raising OnERMTimer while enabled.
		/// </summary>
		private System.Windows.Forms.Timer _ermTimer;
		private ImageList _backgroundImageList3;
		private ImageList _backgroundImageList2;
		private ImageList _backgroundImageList;
		private ImageList _genderImageList;
		private ImageList _netImageList;
		private ImageList _frameImageList;
		private ImageList _icons;
		private Button _animateBtn;
		private Label _label1;
		/// <summary>
		/// Each picture sits in a 48 px column with a caption label below it. For example,
		/// _picture1 is at x 8 and _picture2 at x 56.
		/// </summary>
		private PictureControl _picture10;
		private PictureControl _picture14;
		private PictureControl _picture13;
		private PictureControl _picture12;
		private PictureControl _picture11;
		private PictureControl _picture1;
		private PictureControl _picture2;
		private PictureControl _picture3;
		private PictureControl _picture4;
		private PictureControl _picture5;
		private PictureControl _picture6;
		private PictureControl _picture7;
		private PictureControl _picture8;
		private PictureControl _picture9;
		private Label _label2;
		private Label _label3;
		private Label _label4;
		private Label _label5;
		private Label _label6;
		private Label _label7;
		private Label _label8;
		private Label _label9;
		private Label _label10;
		private Label _label11;
		private Label _label12;
		/// <summary>
		/// Invisible picture boxes kept only to carry the images loaded into them. They are never
		/// shown on the span-table panel.
		/// </summary>
		private PictureBox _dummy1;
		private Button _createBtn;
		private PictureBox _dummy2;
		private PictureBox _dummy3;
		private Button _showSampleBtn;
		private Button _loadXMLBtn;
		/// <summary>
		/// Default grid size is 25 and default iterations is 1500. Both are kept as text in the
		/// box.
		/// </summary>
		private TextBox _gridSizeEdit;
		private Label _gridSizeLabel;
		private TextBox _iterationsEdit2;
		private Label _iterationsLabel2;
		private Button _layoutBtn5;
		private TextBox _levelSpacingEdit2;
		private Label _levelSpacingLabel2;
		private Label _nodeSpacingLabel;
		private TextBox _nodeSpacingEdit;
		private CheckBox _compactCheck;
		private RadioButton _horizontalRadio;
		private RadioButton _verticalRadio;
		private Button _layoutBtn4;
		private Button _createRecordBtn;
		private Button _tracePathBtn;
		private Button _findAllPathsBtn;
		private Button _detectCycleBtn;
		private Button _findCycleBtn;
		private Button _findAllCyclesBtn;
		private Button _createEntityBtn;
		private Button _layoutBtn3;
		private Label _depthLabel;
		private TextBox _depthEdit;
		private Button _addPatientBtn;
		private Button _purchaseBtn;
		private PictureBox _dragPicture;
		private Label _label13;
		private Label _label14;
		private TextBox _textEdit;
		private CheckBox _textCheck;
		private ComboBox _objectsCombo;
		private Label _objectsLabel;
		private ComboBox _typeCombo;
		private Label _typeLabel;
		private Button _addPersonBtn;
		private Label _genderLabel;
		private ComboBox _genderCombo;
		private Button _takeATourBtn;
		private Button _parentsBtn;
		private Button _successorsBtn;
		private Button _childrenBtn;
		private Button _incomingBtn;
		private Button _outgoingBtn;
		private Button _predecessorsBtn;
		/// <summary>
		/// Spring layout defaults are 100 iterations and a node distance of 15.
		/// </summary>
		private TextBox _iterationsEdit;
		private Label _iterationsLabel;
		private TextBox _nodeDistanceEdit;
		private Label _nodeDistanceLabel;
		private Button _layoutBtn2;
		private Button _layoutBtn6;
		private Button _layoutBtn;
		private TextBox _levelSpacingEdit;
		private Label _levelSpacingLabel;
		private Label _directionLabel;
		private ComboBox _directionCombo;
		private Label _arrowsLabel;
		private ComboBox _arrowsCombo;
		private Label _itemSpacingLabel;
		private TextBox _itemSpacingEdit;
		private Button _addFieldBtn;
		private Button _addTableBtn;
		private ListBox _dragList;

		#region Clean up

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed members are released only on an explicit Dispose. On the finalizer path they
			// may already be collected.
			if( disposing )
			{
				// The container owns the timers and image lists created with it, so disposing it
				// stops both timers and frees the images. It is still null if InitializeComponent
				// failed before assigning it.
				if(components != null) components.Dispose();
			}
			// Called after our own cleanup so the base form can still dispose its child controls,
			// including the chart and ruler.
			base.Dispose( disposing );
		}

		#endregion

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{ 
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager( typeof( MainForm ) );
			this._menuItemExit = new System.Windows.Forms.MenuItem();
			this._menuItemSep1 = new System.Windows.Forms.MenuItem();
			this._menuItemFile = new System.Windows.Forms.MenuItem();
			this._menuItemClear = new System.Windows.Forms.MenuItem();
			this._menuItemOpen = new System.Windows.Forms.MenuItem();
			this._menuItemSave = new System.Windows.Forms.MenuItem();
			this._menuItemSep5 = new System.Windows.Forms.MenuItem();
			this._menuItemImport = new System.Windows.Forms.MenuItem();
			this._menuItemExport = new System.Windows.Forms.MenuItem();
			this._menuItemPrintPreview = new System.Windows.Forms.MenuItem();
			this._menuItemPrint = new System.Windows.Forms.MenuItem();
			this._menuItemSep2 = new System.Windows.Forms.MenuItem();
			this._mainMenu = new System.Windows.Forms.MainMenu();
			this._menuItemEdit = new System.Windows.Forms.MenuItem();
			this._menuItemUndo = new System.Windows.Forms.MenuItem();
			this._menuItemRedo = new System.Windows.Forms.MenuItem();
			this._menuSep3 = new System.Windows.Forms.MenuItem();
			this._menuCut = new System.Windows.Forms.MenuItem();
			this._menuCopy = new System.Windows.Forms.MenuItem();
			this._menuPaste = new System.Windows.Forms.MenuItem();
			this._menuItemObject = new System.Windows.Forms.MenuItem();
			this._menuItemDelete = new System.Windows.Forms.MenuItem();
			this._menuItemSep4 = new System.Windows.Forms.MenuItem();
			this._menuItemGroup = new System.Windows.Forms.MenuItem();
			this._menuItemUngroup = new System.Windows.Forms.MenuItem();
			this._menuSep2 = new System.Windows.Forms.MenuItem();
			this._menuUnlock = new System.Windows.Forms.MenuItem();
			this._menuItemArrow = new System.Windows.Forms.MenuItem();
			this._menuItemRouteAll = new System.Windows.Forms.MenuItem();
			this._menuItemView = new System.Windows.Forms.MenuItem();
			this._menuItemOverview = new System.Windows.Forms.MenuItem();
			this._menuItemRuler = new System.Windows.Forms.MenuItem();
			this._menuItemHelp = new System.Windows.Forms.MenuItem();
			this._menuItemPurchase = new System.Windows.Forms.MenuItem();
			this._menuItemSep3 = new System.Windows.Forms.MenuItem();
			this._menuItemAbout = new System.Windows.Forms.MenuItem();
			this._menuSaveRich = new System.Windows.Forms.MenuItem();
			this._menuSaveXml = new System.Windows.Forms.MenuItem();
			this._descriptionPanel = new System.Windows.Forms.Panel();
			this._description = new System.Windows.Forms.TextBox();
			this._purchaseBtnBig = new System.Windows.Forms.Button();
			this._mainSplitter = new System.Windows.Forms.Splitter();
			this._mainPanel = new System.Windows.Forms.Panel();
			this._topPanel = new System.Windows.Forms.Panel();
			this._infoTab = new System.Windows.Forms.TabControl();
			this._pageDiagram = new System.Windows.Forms.TabPage();
			this._ruler = new MindFusion.FlowChartX.Ruler();
			this._menuRuler = new System.Windows.Forms.ContextMenu();
			this._menuMillimeters = new System.Windows.Forms.MenuItem();
			this._menuPixels = new System.Windows.Forms.MenuItem();
			this._menuInches = new System.Windows.Forms.MenuItem();
			this._menuPoints = new System.Windows.Forms.MenuItem();
			this._menuSep1 = new System.Windows.Forms.MenuItem();
			this._menuPercents = new System.Windows.Forms.MenuItem();
			this._flowChart = new MindFusion.FlowChartX.FlowChart();
			this._pageCode = new System.Windows.Forms.TabPage();
			this._btnCopySource = new System.Windows.Forms.Button();
			this._languageCombo = new System.Windows.Forms.ComboBox();
			this._languageLabel = new System.Windows.Forms.Label();
			this._sourceCode = new System.Windows.Forms.RichTextBox();
			this._tab = new System.Windows.Forms.TabControl();
			this._tabImageList = new System.Windows.Forms.ImageList(this.components);
			this._vSplitter2 = new System.Windows.Forms.Splitter();
			this._bottomPanel = new System.Windows.Forms.Panel();
			this._rotationPanel = new System.Windows.Forms.Panel();
			this._label14 = new System.Windows.Forms.Label();
			this._label13 = new System.Windows.Forms.Label();
			this._label12 = new System.Windows.Forms.Label();
			this._label11 = new System.Windows.Forms.Label();
			this._label10 = new System.Windows.Forms.Label();
			this._label1 = new System.Windows.Forms.Label();
			this._picture10 = new PictureControl();
			this._picture14 = new PictureControl();
			this._picture13 = new PictureControl();
			this._picture12 = new PictureControl();
			this._picture11 = new PictureControl();
			this._picture1 = new PictureControl();
			this._picture2 = new PictureControl();
			this._picture3 = new PictureControl();
			this._picture4 = new PictureControl();
			this._picture5 = new PictureControl();
			this._picture6 = new PictureControl();
			this._picture7 = new PictureControl();
			this._picture8 = new PictureControl();
			this._picture9 = new PictureControl();
			this._label2 = new System.Windows.Forms.Label();
			this._label3 = new System.Windows.Forms.Label();
			this._label4 = new System.Windows.Forms.Label();
			this._label5 = new System.Windows.Forms.Label();
			this._label6 = new System.Windows.Forms.Label();
			this._label7 = new System.Windows.Forms.Label();
			this._label8 = new System.Windows.Forms.Label();
			this._label9 = new System.Windows.Forms.Label();
			this._spanTablePannel = new System.Windows.Forms.Panel();
			this._dummy1 = new System.Windows.Forms.PictureBox();
			this._createBtn = new System.Windows.Forms.Button();
			this._dummy2 = new System.Windows.Forms.PictureBox();
			this._dummy3 = new System.Windows.Forms.PictureBox();
			this._xmlPanel = new System.Windows.Forms.Panel();
			this._showSampleBtn = new System.Windows.Forms.Button();
			this._loadXMLBtn = new System.Windows.Forms.Button();
			this._gridLayoutPanel = new System.Windows.Forms.Panel();
			this._gridSizeEdit = new System.Windows.Forms.TextBox();
			this._gridSizeLabel = new System.Windows.Forms.Label();
			this._iterationsEdit2 = new System.Windows.Forms.TextBox();
			this._iterationsLabel2 = new System.Windows.Forms.Label();
			this._layoutBtn5 = new System.Windows.Forms.Button();
			this._layeredLayoutPanel = new System.Windows.Forms.Panel();
			this._levelSpacingEdit2 = new System.Windows.Forms.TextBox();
			this._levelSpacingLabel2 = new System.Windows.Forms.Label();
			this._nodeSpacingLabel = new System.Windows.Forms.Label();
			this._nodeSpacingEdit = new System.Windows.Forms.TextBox();
			this._compactCheck = new System.Windows.Forms.CheckBox();
			this._horizontalRadio = new System.Windows.Forms.RadioButton();
			this._verticalRadio = new System.Windows.Forms.RadioButton();
			this._layoutBtn4 = new System.Windows.Forms.Button();
			this._photoAlbumPanel = new System.Windows.Forms.Panel();
			this._createRecordBtn = new System.Windows.Forms.Button();
			this._controlHostingPanel = new System.Windows.Forms.Panel();
			this._controlTypeLabel = new System.Windows.Forms.Label();
			this._controlTypeCombo = new System.Windows.Forms.ComboBox();
			this._testFormBtn = new System.Windows.Forms.Button();
			this._findPathPanel = new System.Windows.Forms.Panel();
			this._tracePathBtn = new System.Windows.Forms.Button();
			this._findAllPathsBtn = new System.Windows.Forms.Button();
			this._detectCycleBtn = new System.Windows.Forms.Button();
			this._findCycleBtn = new System.Windows.Forms.Button();
			this._findAllCyclesBtn = new System.Windows.Forms.Button();
			this._ermPanel = new System.Windows.Forms.Panel();
			this._createEntityBtn = new System.Windows.Forms.Button();
			this._bigRadialPanel = new System.Windows.Forms.Panel();
			this._layoutBtn3 = new System.Windows.Forms.Button();
			this._depthLabel = new System.Windows.Forms.Label();
			this._depthEdit = new System.Windows.Forms.TextBox();
			this._patientPanel = new System.Windows.Forms.Panel();
			this._addPatientBtn = new System.Windows.Forms.Button();
			this._oviewPanel = new System.Windows.Forms.Panel();
			this._purchaseBtn = new System.Windows.Forms.Button();
			this._vesselsPanel = new System.Windows.Forms.Panel();
			this._animateBtn = new System.Windows.Forms.Button();
			this._dbPanel = new System.Windows.Forms.Panel();
			this._addFieldBtn = new System.Windows.Forms.Button();
			this._addTableBtn = new System.Windows.Forms.Button();
			this._netSamplePanel = new System.Windows.Forms.Panel();
			this._textEdit = new System.Windows.Forms.TextBox();
			this._textCheck = new System.Windows.Forms.CheckBox();
			this._objectsCombo = new System.Windows.Forms.ComboBox();
			this._objectsLabel = new System.Windows.Forms.Label();
			this._dialoguePanel = new System.Windows.Forms.Panel();
			this._takeATourBtn = new System.Windows.Forms.Button();
			this._dragPanel = new System.Windows.Forms.Panel();
			this._dragList = new System.Windows.Forms.ListBox();
			this._dragPicture = new System.Windows.Forms.PictureBox();
			this._genealogyPanel = new System.Windows.Forms.Panel();
			this._addPersonBtn = new System.Windows.Forms.Button();
			this._genderLabel = new System.Windows.Forms.Label();
			this._genderCombo = new System.Windows.Forms.ComboBox();
			this._graphPanel = new System.Windows.Forms.Panel();
			this._parentsBtn = new System.Windows.Forms.Button();
			this._successorsBtn = new System.Windows.Forms.Button();
			this._childrenBtn = new System.Windows.Forms.Button();
			this._incomingBtn = new System.Windows.Forms.Button();
			this._outgoingBtn = new System.Windows.Forms.Button();
			this._predecessorsBtn = new System.Windows.Forms.Button();
			this._springLayoutPanel = new System.Windows.Forms.Panel();
			this._iterationsEdit = new System.Windows.Forms.TextBox();
			this._iterationsLabel = new System.Windows.Forms.Label();
			this._nodeDistanceEdit = new System.Windows.Forms.TextBox();
			this._nodeDistanceLabel = new System.Windows.Forms.Label();
			this._layoutBtn2 = new System.Windows.Forms.Button();
			this._clusteredLayoutPanel = new System.Windows.Forms.Panel();
			this._layoutBtn6 = new System.Windows.Forms.Button();
			this._treeLayoutPanel = new System.Windows.Forms.Panel();
			this._layoutBtn = new System.Windows.Forms.Button();
			this._levelSpacingEdit = new System.Windows.Forms.TextBox();
			this._levelSpacingLabel = new System.Windows.Forms.Label();
			this._directionLabel = new System.Windows.Forms.Label();
			this._typeCombo = new System.Windows.Forms.ComboBox();
			this._typeLabel = new System.Windows.Forms.Label();
			this._directionCombo = new System.Windows.Forms.ComboBox();
			this._arrowsLabel = new System.Windows.Forms.Label();
			this._arrowsCombo = new System.Windows.Forms.ComboBox();
			this._itemSpacingLabel = new System.Windows.Forms.Label();
			this._itemSpacingEdit = new System.Windows.Forms.TextBox();
			this._hSplitter = new System.Windows.Forms.Splitter();
			this._leftPanel = new System.Windows.Forms.Panel();
			this._propertyGrid = new System.Windows.Forms.PropertyGrid();
			this._vSplitter1 = new System.Windows.Forms.Splitter();
			this._stepsList = new System.Windows.Forms.ListBox();
			this._generalImageList = new System.Windows.Forms.ImageList(this.components);
			this._openFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._saveFileDialog = new System.Windows.Forms.SaveFileDialog();
			this._openXMLFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._tracePathTimer = new System.Windows.Forms.Timer(this.components);
			this._exportFileDialog = new System.Windows.Forms.SaveFileDialog();
			this._importFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._ermTimer = new System.Windows.Forms.Timer(this.components);
			this._backgroundImageList3 = new System.Windows.Forms.ImageList(this.components);
			this._backgroundImageList2 = new System.Windows.Forms.ImageList(this.components);
			this._backgroundImageList = new System.Windows.Forms.ImageList(this.components);
			this._genderImageList = new System.Windows.Forms.ImageList(this.components);
			this._netImageList = new System.Windows.Forms.ImageList(this.components);
			this._frameImageList = new System.Windows.Forms.ImageList(this.components);
			this._icons = new System.Windows.Forms.ImageList(this.components);
			this._descriptionPanel.SuspendLayout();
			this._mainPanel.SuspendLayout();
			this._topPanel.SuspendLayout();
			this._infoTab.SuspendLayout();
			this._pageDiagram.SuspendLayout();
			this._ruler.SuspendLayout();
			this._pageCode.SuspendLayout();
			this._bottomPanel.SuspendLayout();
			this._rotationPanel.SuspendLayout();
			this._spanTablePannel.SuspendLayout();
			this._xmlPanel.SuspendLayout();
			this._gridLayoutPanel.SuspendLayout();
			this._layeredLayoutPanel.SuspendLayout();
			this._photoAlbumPanel.SuspendLayout();
			this._controlHostingPanel.SuspendLayout();
			this._findPathPanel.SuspendLayout();
			this._ermPanel.SuspendLayout();
			this._bigRadialPanel.SuspendLayout();
			this._patientPanel.SuspendLayout();
			this._oviewPanel.SuspendLayout();
			this._vesselsPanel.SuspendLayout();
			this._dbPanel.SuspendLayout();
			this._netSamplePanel.SuspendLayout();
			this._dialoguePanel.SuspendLayout();
			this._dragPanel.SuspendLayout();
			this._genealogyPanel.SuspendLayout();
			this._graphPanel.SuspendLayout();
			this._springLayoutPanel.SuspendLayout();
			this._clusteredLayoutPanel.SuspendLayout();
			this._treeLayoutPanel.SuspendLayout();
			this._leftPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// _menuItemExit
			// 
			this._menuItemExit.Index = 10;
			this._menuItemExit.Text = "E&xit";
			this._menuItemExit.Click += new System.EventHandler(this.OnExit);
			// 
			// _menuItemSep1
			// 
			this._menuItemSep1.Index = 6;
			this._menuItemSep1.Text = "-";
			// 
			// _menuItemFile
			// 
			this._menuItemFile.Index = 0;
			this._menuItemFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemClear,
			this._menuItemOpen,
			this._menuItemSave,
			this._menuItemSep5,
			this._menuItemImport,
			this._menuItemExport,
			this._menuItemSep1,
			this._menuItemPrintPreview,
			this._menuItemPrint,
			this._menuItemSep2,
			this._menuItemExit});
			this._menuItemFile.Text = "&File";
			// 
			// _menuItemClear
			// 
			this._menuItemClear.Index = 0;
			this._menuItemClear.Shortcut = System.Windows.Forms.Shortcut.CtrlN;
			this._menuItemClear.Text = "&Clear";
			this._menuItemClear.Click += new System.EventHandler(this.OnClear);
			// 
			// _menuItemOpen
			// 
			this._menuItemOpen.Index = 1;
			this._menuItemOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO;
			this._menuItemOpen.Text = "&Open...";
			this._menuItemOpen.Click += new System.EventHandler(this.OnOpen);
			// 
			// _menuItemSave
			// 
			this._menuItemSave.Index = 2;
			this._menuItemSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
			this._menuItemSave.Text = "&Save...";
			this._menuItemSave.Click += new System.EventHandler(this.OnSave);
			// 
			// _menuItemSep5
			// 
			this._menuItemSep5.Index = 3;
			this._menuItemSep5.Text = "-";
			// 
			// _menuItemImport
			// 
			this._menuItemImport.Index = 4;
			this._menuItemImport.Shortcut = System.Windows.Forms.Shortcut.CtrlI;
			this._menuItemImport.Text = "&Import...";
			this._menuItemImport.Click += new System.EventHandler(this.OnImport);
			// 
			// _menuItemExport
			// 
			this._menuItemExport.Index = 5;
			this._menuItemExport.Shortcut = System.Windows.Forms.Shortcut.CtrlE;
			this._menuItemExport.Text = "&Export...";
			this._menuItemExport.Click += new System.EventHandler(this.OnExport);
			// 
			// _menuItemPrintPreview
			// 
			this._menuItemPrintPreview.Index = 7;
			this._menuItemPrintPreview.Text = "P&rint preview...";
			this._menuItemPrintPreview.Click += new System.EventHandler(this.OnPrintPreview);
			// 
			// _menuItemPrint
			// 
			this._menuItemPrint.Index = 8;
			this._menuItemPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP;
			this._menuItemPrint.Text = "&Print";
			this._menuItemPrint.Click += new System.EventHandler(this.OnPrint);
			// 
			// _menuItemSep2
			// 
			this._menuItemSep2.Index = 9;
			this._menuItemSep2.Text = "-";
			// 
			// _mainMenu
			// 
			this._mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemFile,
			this._menuItemEdit,
			this._menuItemObject,
			this._menuItemArrow,
			this._menuItemView,
			this._menuItemHelp,
			this._menuSaveRich,
			this._menuSaveXml});
			// 
			// _menuItemEdit
			// 
			this._menuItemEdit.Index = 1;
			this._menuItemEdit.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemUndo,
			this._menuItemRedo,
			this._menuSep3,
			this._menuCut,
			this._menuCopy,
			this._menuPaste});
			this._menuItemEdit.Text = "&Edit";
			this._menuItemEdit.Popup += new System.EventHandler(this.OnEditPopup);
			// 
			// _menuItemUndo
			// 
			this._menuItemUndo.Index = 0;
			this._menuItemUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ;
			this._menuItemUndo.Text = "&Undo";
			this._menuItemUndo.Click += new System.EventHandler(this.OnUndo);
			// 
			// _menuItemRedo
			// 
			this._menuItemRedo.Index = 1;
			this._menuItemRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY;
			this._menuItemRedo.Text = "&Redo";
			this._menuItemRedo.Click += new System.EventHandler(this.OnRedo);
			// 
			// _menuSep3
			// 
			this._menuSep3.Index = 2;
			this._menuSep3.Text = "-";
			// 
			// _menuCut
			// 
			this._menuCut.Index = 3;
			this._menuCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX;
			this._menuCut.Text = "Cu&t";
			this._menuCut.Click += new System.EventHandler(this.OnCut);
			// 
			// _menuCopy
			// 
			this._menuCopy.Index = 4;
			this._menuCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC;
			this._menuCopy.Text = "&Copy";
			this._menuCopy.Click += new System.EventHandler(this.OnCopy);
			// 
			// _menuPaste
			// 
			this._menuPaste.Index = 5;
			this._menuPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV;
			this._menuPaste.Text = "&Paste";
			this._menuPaste.Click += new System.EventHandler(this.OnPaste);
			// 
			// _menuItemObject
			// 
			this._menuItemObject.Index = 2;
			this._menuItemObject.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemDelete,
			this._menuItemSep4,
			this._menuItemGroup,
			this._menuItemUngroup,
			this._menuSep2,
			this._menuUnlock});
			this._menuItemObject.Text = "&Object";
			this._menuItemObject.Popup += new System.EventHandler(this.OnObjectPopup);
			// 
			// _menuItemDelete
			// 
			this._menuItemDelete.Index = 0;
			this._menuItemDelete.Text = "&Delete";
			this._menuItemDelete.Click += new System.EventHandler(this.OnDelete);
			// 
			// _menuItemSep4
			// 
			this._menuItemSep4.Index = 1;
			this._menuItemSep4.Text = "-";
			// 
			// _menuItemGroup
			// 
			this._menuItemGroup.Index = 2;
			this._menuItemGroup.Shortcut = System.Windows.Forms.Shortcut.CtrlG;
			this._menuItemGroup.Text = "&Group";
			this._menuItemGroup.Click += new System.EventHandler(this.OnGroup);
			// 
			// _menuItemUngroup
			// 
			this._menuItemUngroup.Index = 3;
			this._menuItemUngroup.Shortcut = System.Windows.Forms.Shortcut.CtrlU;
			this._menuItemUngroup.Text = "&Ungroup";
			this._menuItemUngroup.Click += new System.EventHandler(this.OnUngroup);
			// 
			// _menuSep2
			// 
			this._menuSep2.Index = 4;
			this._menuSep2.Text = "-";
			// 
			// _menuUnlock
			// 
			this._menuUnlock.Index = 5;
			this._menuUnlock.Text = "&Unlock all";
			this._menuUnlock.Click += new System.EventHandler(this.OnUnlock);
			// 
			// _menuItemArrow
			// 
			this._menuItemArrow.Index = 3;
			this._menuItemArrow.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemRouteAll});
			this._menuItemArrow.Text = "&Arrow";
			// 
			// _menuItemRouteAll
			// 
			this._menuItemRouteAll.Index = 0;
			this._menuItemRouteAll.Text = "&Route all";
			this._menuItemRouteAll.Click += new System.EventHandler(this.OnRouteAll);
			// 
			// _menuItemView
			// 
			this._menuItemView.Index = 4;
			this._menuItemView.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemOverview,
			this._menuItemRuler});
			this._menuItemView.Text = "&View";
			this._menuItemView.Popup += new System.EventHandler(this.OnViewPopup);
			// 
			// _menuItemOverview
			// 
			this._menuItemOverview.Checked = true;
			this._menuItemOverview.Index = 0;
			this._menuItemOverview.Text = "&Overview";
			this._menuItemOverview.Click += new System.EventHandler(this.OnOverview);
			// 
			// _menuItemRuler
			// 
			this._menuItemRuler.Checked = true;
			this._menuItemRuler.Index = 1;
			this._menuItemRuler.Shortcut = System.Windows.Forms.Shortcut.CtrlR;
			this._menuItemRuler.Text = "&Ruler";
			this._menuItemRuler.Click += new System.EventHandler(this.OnRuler);
			// 
			// _menuItemHelp
			// 
			this._menuItemHelp.Index = 5;
			this._menuItemHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuItemPurchase,
			this._menuItemSep3,
			this._menuItemAbout});
			this._menuItemHelp.Text = "&Help";
			// 
			// _menuItemPurchase
			// 
			this._menuItemPurchase.Index = 0;
			this._menuItemPurchase.Text = "&Purchase...";
			this._menuItemPurchase.Click += new System.EventHandler(this.OnPurchaseBtn);
			// 
			// _menuItemSep3
			// 
			this._menuItemSep3.Index = 1;
			this._menuItemSep3.Text = "-";
			// 
			// _menuItemAbout
			// 
			this._menuItemAbout.Index = 2;
			this._menuItemAbout.Text = "&About...";
			this._menuItemAbout.Click += new System.EventHandler(this.OnAbout);
			// 
			// _menuSaveRich
			// 
			this._menuSaveRich.Index = 6;
			this._menuSaveRich.Shortcut = System.Windows.Forms.Shortcut.CtrlShift0;
			this._menuSaveRich.Text = "save rich edit source text";
			this._menuSaveRich.Visible = false;
			this._menuSaveRich.Click += new System.EventHandler(this.OnSaveRich);
			// 
			// _menuSaveXml
			// 
			this._menuSaveXml.Index = 7;
			this._menuSaveXml.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS;
			this._menuSaveXml.Text = "save xml source";
			this._menuSaveXml.Visible = false;
			this._menuSaveXml.Click += new System.EventHandler(this.OnSaveXml);
			// 
			// _descriptionPanel
			// 
			this._descriptionPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._descriptionPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._description,
			this._purchaseBtnBig});
			this._descriptionPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this._descriptionPanel.Location = new System.Drawing.Point(0, 0);
			this._descriptionPanel.Name = "_descriptionPanel";
			this._descriptionPanel.Size = new System.Drawing.Size(734, 76);
			this._descriptionPanel.TabIndex = 0;
			// 
			// _description
			// 
			this._description.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._description.BackColor = System.Drawing.SystemColors.Info;
			this._description.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._description.Font = new System.Drawing.Font("Times New Roman", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._description.Location = new System.Drawing.Point(0, 0);
			this._description.Multiline = true;
			this._description.Name = "_description";
			this._description.ReadOnly = true;
			this._description.Size = new System.Drawing.Size(652, 72);
			this._description.TabIndex = 4;
			this._description.Text = "";
			// 
			// _purchaseBtnBig
			// 
			this._purchaseBtnBig.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this._purchaseBtnBig.BackColor = System.Drawing.Color.PaleGreen;
			this._purchaseBtnBig.Location = new System.Drawing.Point(656, 4);
			this._purchaseBtnBig.Name = "_purchaseBtnBig";
			this._purchaseBtnBig.Size = new System.Drawing.Size(72, 64);
			this._purchaseBtnBig.TabIndex = 2;
			this._purchaseBtnBig.Text = "&Purchase...";
			this._purchaseBtnBig.Click += new System.EventHandler(this.OnPurchaseBtn);
			// 
			// _mainSplitter
			// 
			this._mainSplitter.Dock = System.Windows.Forms.DockStyle.Top;
			this._mainSplitter.Location = new System.Drawing.Point(0, 76);
			this._mainSplitter.MinExtra = 0;
			this._mainSplitter.MinSize = 0;
			this._mainSplitter.Name = "_mainSplitter";
			this._mainSplitter.Size = new System.Drawing.Size(734, 3);
			this._mainSplitter.TabIndex = 1;
			this._mainSplitter.TabStop = false;
			// 
			// _mainPanel
			// 
			this._mainPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._topPanel,
			this._vSplitter2,
			this._bottomPanel,
			this._hSplitter,
			this._leftPanel});
			this._mainPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this._mainPanel.Location = new System.Drawing.Point(0, 79);
			this._mainPanel.Name = "_mainPanel";
			this._mainPanel.Size = new System.Drawing.Size(734, 455);
			this._mainPanel.TabIndex = 2;
			// 
			// _topPanel
			// 
			this._topPanel.AllowDrop = true;
			this._topPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._topPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._infoTab,
			this._tab});
			this._topPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this._topPanel.Location = new System.Drawing.Point(220, 0);
			this._topPanel.Name = "_topPanel";
			this._topPanel.Size = new System.Drawing.Size(514, 355);
			this._topPanel.TabIndex = 12;
			// 
			// _infoTab
			// 
			this._infoTab.Alignment = System.Windows.Forms.TabAlignment.Left;
			this._infoTab.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._pageDiagram,
			this._pageCode});
			this._infoTab.Dock = System.Windows.Forms.DockStyle.Fill;
			this._infoTab.Location = new System.Drawing.Point(0, 27);
			this._infoTab.Multiline = true;
			this._infoTab.Name = "_infoTab";
			this._infoTab.SelectedIndex = 0;
			this._infoTab.ShowToolTips = true;
			this._infoTab.Size = new System.Drawing.Size(510, 324);
			this._infoTab.TabIndex = 4;
			// 
			// _pageDiagram
			// 
			this._pageDiagram.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._ruler});
			this._pageDiagram.Location = new System.Drawing.Point(23, 4);
			this._pageDiagram.Name = "_pageDiagram";
			this._pageDiagram.Size = new System.Drawing.Size(483, 316);
			this._pageDiagram.TabIndex = 0;
			this._pageDiagram.Text = "Diagram";
			this._pageDiagram.ToolTipText = "Diagram";
			// 
			// _ruler
			// 
			this._ruler.AllowDrop = true;
			this._ruler.BackColor = System.Drawing.Color.White;
			this._ruler.ContextMenu = this._menuRuler;
			this._ruler.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._flowChart});
			this._ruler.Dock = System.Windows.Forms.DockStyle.Fill;
			this._ruler.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._ruler.HorizontalScaleVisible = true;
			this._ruler.Location = new System.Drawing.Point(0, 0);
			this._ruler.Name = "_ruler";
			this._ruler.Size = new System.Drawing.Size(483, 316);
			this._ruler.TabIndex = 0;
			this._ruler.VerticalScaleVisible = true;
			// 
			// _menuRuler
			// 
			this._menuRuler.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._menuMillimeters,
			this._menuPixels,
			this._menuInches,
			this._menuPoints,
			this._menuSep1,
			this._menuPercents});
			this._menuRuler.Popup += new System.EventHandler(this.OnMenuRulerPopup);
			// 
			// _menuMillimeters
			// 
			this._menuMillimeters.Index = 0;
			this._menuMillimeters.Text = "&Millimeters";
			this._menuMillimeters.Click += new System.EventHandler(this.OnMillimeters);
			// 
			// _menuPixels
			// 
			this._menuPixels.Index = 1;
			this._menuPixels.Text = "&Pixels";
			this._menuPixels.Click += new System.EventHandler(this.OnPixels);
			// 
			// _menuInches
			// 
			this._menuInches.Index = 2;
			this._menuInches.Text = "&Inches";
			this._menuInches.Click += new System.EventHandler(this.OnInches);
			// 
			// _menuPoints
			// 
			this._menuPoints.Index = 3;
			this._menuPoints.Text = "&Points";
			this._menuPoints.Click += new System.EventHandler(this.OnPoints);
			// 
			// _menuSep1
			// 
			this._menuSep1.Index = 4;
			this._menuSep1.Text = "-";
			// 
			// _menuPercents
			// 
			this._menuPercents.Index = 5;
			this._menuPercents.Text = "Pe&rcents";
			this._menuPercents.Click += new System.EventHandler(this.OnPercents);
			// 
			// _flowChart
			// 
			this._flowChart.ActiveMnpColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(255)));
			this._flowChart.AllowDrop = true;
			this._flowChart.ArrowColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this._flowChart.ArrowPen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
			this._flowChart.BoxFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this._flowChart.BoxPen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
			this._flowChart.DefaultControlType = typeof(System.Windows.Forms.Button);
			this._flowChart.DocExtents = ((System.Drawing.RectangleF)(resources.GetObject("_flowChart.DocExtents")));
			this._flowChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this._flowChart.HostedCtrlMouseAction = MindFusion.FlowChartX.HostMouseAction.Ignore;
			this._flowChart.InplaceEditFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this._flowChart.Location = new System.Drawing.Point(0, 0);
			this._flowChart.Name = "_flowChart";
			this._flowChart.PreviewOptions.DisplayPrintDialog = false;
			this._flowChart.ShowHandlesOnDrag = true;
			this._flowChart.Size = new System.Drawing.Size(483, 316);
			this._flowChart.TabIndex = 1;
			this._flowChart.TableFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
			this._flowChart.TablePen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
			this._flowChart.TableRowHeight = 5F;
			this._flowChart.TableStyle = MindFusion.FlowChartX.TableStyle.Rectangle;
			this._flowChart.DrawArrow += new MindFusion.FlowChartX.ArrowCustomDraw(this.OnDrawArrow);
			this._flowChart.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnDragDropControl);
			this._flowChart.TableClicked += new MindFusion.FlowChartX.TableMouseEvent(this.OnTableClicked);
			this._flowChart.TreeCollapsed += new MindFusion.FlowChartX.NodeEventHandler(this.OnCollapsed);
			this._flowChart.ArrowActivated += new MindFusion.FlowChartX.ArrowEvent(this.OnActiveChanged);
			this._flowChart.TableDeleting += new MindFusion.FlowChartX.TableConfirmation(this.OnTableDeleting);
			this._flowChart.BoxCreated += new MindFusion.FlowChartX.BoxEvent(this.OnBoxCreated);
			this._flowChart.BoxDeactivated += new MindFusion.FlowChartX.BoxEvent(this.OnBoxDeactivated);
			this._flowChart.DragOver += new System.Windows.Forms.DragEventHandler(this.OnDragOverControl);
			this._flowChart.TableActivated += new MindFusion.FlowChartX.TableEvent(this.OnActiveChanged);
			this._flowChart.TableCreated += new MindFusion.FlowChartX.TableEvent(this.OnTableCreated);
			this._flowChart.ControlHostDeserializing += new MindFusion.FlowChartX.ControlHostSerializeEvent(this.OnControlHostDeserializing);
			this._flowChart.ArrowDeactivated += new MindFusion.FlowChartX.ArrowEvent(this.OnActiveChanged);
			this._flowChart.TreeExpanded += new MindFusion.FlowChartX.NodeEventHandler(this.OnExpanded);
			this._flowChart.BoxClicked += new MindFusion.FlowChartX.BoxMouseEvent(this.OnBoxClicked);
			this._flowChart.DrawBox += new MindFusion.FlowChartX.BoxCustomDraw(this.OnDrawBox);
			this._flowChart.ControlHostActivated += new MindFusion.FlowChartX.ControlHostEvent(this.OnControlHostActivated);
			this._flowChart.TableInplaceEditing += new MindFusion.FlowChartX.TableConfirmation(this.OnTableInplaceEditing);
			this._flowChart.BoxDeleting += new MindFusion.FlowChartX.BoxConfirmation(this.OnBoxDeleting);
			this._flowChart.ArrowAttaching += new MindFusion.FlowChartX.AttachConfirmation(this.OnArrowAttaching);
			this._flowChart.SelectionChanged += new MindFusion.FlowChartX.SelectionEvent(this.OnSelectionChanged);
			this._flowChart.PaintControlHost += new MindFusion.FlowChartX.ControlHostPaint(this.OnPaintControlHost);
			this._flowChart.ControlHostCreated += new MindFusion.FlowChartX.ControlHostEvent(this.OnControlHostCreated);
			this._flowChart.TableDblClicked += new MindFusion.FlowChartX.TableMouseEvent(this.OnTableDblClicked);
			this._flowChart.ArrowCreating += new MindFusion.FlowChartX.AttachConfirmation(this.OnArrowCreating);
			this._flowChart.ArrowCreated += new MindFusion.FlowChartX.ArrowEvent(this.OnArrowCreated);
			this._flowChart.TableDeactivated += new MindFusion.FlowChartX.TableEvent(this.OnActiveChanged);
			this._flowChart.DocClicked += new MindFusion.FlowChartX.DocMouseEvent(this.OnDocClicked);
			this._flowChart.ControlHostDeactivated += new MindFusion.FlowChartX.ControlHostEvent(this.OnActiveChanged);
			this._flowChart.BoxActivated += new MindFusion.FlowChartX.BoxEvent(this.OnActiveChanged);
			this._flowChart.ControlHostSerializing += new MindFusion.FlowChartX.ControlHostSerializeEvent(this.OnControlHostSerializing);
			// 
			// _pageCode
			// 
			this._pageCode.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._btnCopySource,
			this._languageCombo,
			this._languageLabel,
			this._sourceCode});
			this._pageCode.Location = new System.Drawing.Point(23, 4);
			this._pageCode.Name = "_pageCode";
			this._pageCode.Size = new System.Drawing.Size(483, 316);
			this._pageCode.TabIndex = 1;
			this._pageCode.Text = "Source Code";
			this._pageCode.ToolTipText = "Sample Source Code";
			this._pageCode.Visible = false;
			// 
			// _btnCopySource
			// 
			this._btnCopySource.Location = new System.Drawing.Point(200, 6);
			this._btnCopySource.Name = "_btnCopySource";
			this._btnCopySource.Size = new System.Drawing.Size(104, 21);
			this._btnCopySource.TabIndex = 3;
			this._btnCopySource.Text = "Copy to Clipboard";
			this._btnCopySource.Click += new System.EventHandler(this.OnCopySourceBtn);
			// 
			// _languageCombo
			// 
			this._languageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._languageCombo.Items.AddRange(new object[] {
			"C#",
			"VB.NET"});
			this._languageCombo.Location = new System.Drawing.Point(72, 6);
			this._languageCombo.Name = "_languageCombo";
			this._languageCombo.Size = new System.Drawing.Size(120, 21);
			this._languageCombo.TabIndex = 2;
			this._languageCombo.SelectedIndexChanged += new System.EventHandler(this.OnLanguageChanged);
			// 
			// _languageLabel
			// 
			this._languageLabel.Location = new System.Drawing.Point(8, 9);
			this._languageLabel.Name = "_languageLabel";
			this._languageLabel.Size = new System.Drawing.Size(64, 16);
			this._languageLabel.TabIndex = 1;
			this._languageLabel.Text = "Language:";
			// 
			// _sourceCode
			// 
			this._sourceCode.AcceptsTab = true;
			this._sourceCode.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._sourceCode.BackColor = System.Drawing.SystemColors.Info;
			this._sourceCode.Cursor = System.Windows.Forms.Cursors.Default;
			this._sourceCode.Location = new System.Drawing.Point(0, 32);
			this._sourceCode.Name = "_sourceCode";
			this._sourceCode.Size = new System.Drawing.Size(483, 288);
			this._sourceCode.TabIndex = 0;
			this._sourceCode.Text = "";
			// 
			// _tab
			// 
			this._tab.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
			this._tab.Dock = System.Windows.Forms.DockStyle.Top;
			this._tab.HotTrack = true;
			this._tab.ImageList = this._tabImageList;
			this._tab.Location = new System.Drawing.Point(0, 0);
			this._tab.Name = "_tab";
			this._tab.SelectedIndex = 0;
			this._tab.ShowToolTips = true;
			this._tab.Size = new System.Drawing.Size(510, 27);
			this._tab.TabIndex = 0;
			this._tab.SelectedIndexChanged += new System.EventHandler(this.OnSubChartChanged);
			// 
			// _tabImageList
			// 
			this._tabImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this._tabImageList.ImageSize = new System.Drawing.Size(21, 21);
			this._tabImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_tabImageList.ImageStream")));
			this._tabImageList.TransparentColor = System.Drawing.Color.Silver;
			// 
			// _vSplitter2
			// 
			this._vSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._vSplitter2.Location = new System.Drawing.Point(220, 355);
			this._vSplitter2.MinExtra = 0;
			this._vSplitter2.MinSize = 0;
			this._vSplitter2.Name = "_vSplitter2";
			this._vSplitter2.Size = new System.Drawing.Size(514, 5);
			this._vSplitter2.TabIndex = 11;
			this._vSplitter2.TabStop = false;
			this._vSplitter2.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.OnSplitterMoved);
			// 
			// _bottomPanel
			// 
			this._bottomPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._bottomPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._rotationPanel,
			this._spanTablePannel,
			this._xmlPanel,
			this._gridLayoutPanel,
			this._layeredLayoutPanel,
			this._photoAlbumPanel,
			this._controlHostingPanel,
			this._findPathPanel,
			this._ermPanel,
			this._bigRadialPanel,
			this._patientPanel,
			this._oviewPanel,
			this._vesselsPanel,
			this._dbPanel,
			this._netSamplePanel,
			this._dialoguePanel,
			this._dragPanel,
			this._genealogyPanel,
			this._graphPanel,
			this._springLayoutPanel,
			this._clusteredLayoutPanel,
			this._treeLayoutPanel});
			this._bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._bottomPanel.ForeColor = System.Drawing.SystemColors.WindowText;
			this._bottomPanel.Location = new System.Drawing.Point(220, 360);
			this._bottomPanel.Name = "_bottomPanel";
			this._bottomPanel.Size = new System.Drawing.Size(514, 95);
			this._bottomPanel.TabIndex = 10;
			// 
			// _rotationPanel
			// 
			this._rotationPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._label14,
			this._label13,
			this._label12,
			this._label11,
			this._label10,
			this._label1,
			this._picture10,
			this._picture14,
			this._picture13,
			this._picture12,
			this._picture11,
			this._picture1,
			this._picture2,
			this._picture3,
			this._picture4,
			this._picture5,
			this._picture6,
			this._picture7,
			this._picture8,
			this._picture9,
			this._label2,
			this._label3,
			this._label4,
			this._label5,
			this._label6,
			this._label7,
			this._label8,
			this._label9});
			this._rotationPanel.Location = new System.Drawing.Point(8, 8);
			this._rotationPanel.Name = "_rotationPanel";
			this._rotationPanel.Size = new System.Drawing.Size(712, 80);
			this._rotationPanel.TabIndex = 0;
			this._rotationPanel.Visible = false;
			// 
			// _label14
			// 
			this._label14.Location = new System.Drawing.Point(632, 64);
			this._label14.Name = "_label14";
			this._label14.Size = new System.Drawing.Size(48, 16);
			this._label14.TabIndex = 1;
			this._label14.Text = "Person7";
			this._label14.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label13
			// 
			this._label13.Location = new System.Drawing.Point(584, 64);
			this._label13.Name = "_label13";
			this._label13.Size = new System.Drawing.Size(48, 16);
			this._label13.TabIndex = 1;
			this._label13.Text = "Person6";
			this._label13.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label12
			// 
			this._label12.Location = new System.Drawing.Point(536, 64);
			this._label12.Name = "_label12";
			this._label12.Size = new System.Drawing.Size(48, 16);
			this._label12.TabIndex = 1;
			this._label12.Text = "Person5";
			this._label12.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label11
			// 
			this._label11.Location = new System.Drawing.Point(488, 64);
			this._label11.Name = "_label11";
			this._label11.Size = new System.Drawing.Size(48, 16);
			this._label11.TabIndex = 1;
			this._label11.Text = "Person4";
			this._label11.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label10
			// 
			this._label10.Location = new System.Drawing.Point(440, 64);
			this._label10.Name = "_label10";
			this._label10.Size = new System.Drawing.Size(48, 16);
			this._label10.TabIndex = 1;
			this._label10.Text = "Person3";
			this._label10.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label1
			// 
			this._label1.Location = new System.Drawing.Point(8, 64);
			this._label1.Name = "_label1";
			this._label1.Size = new System.Drawing.Size(48, 16);
			this._label1.TabIndex = 1;
			this._label1.Text = "Car1";
			this._label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _picture10
			// 
			this._picture10.Image = ((System.Drawing.Image)(resources.GetObject("_picture10.Image")));
			this._picture10.ImageAlignment = ImageAlignment.Fit;
			this._picture10.Location = new System.Drawing.Point(440, 8);
			this._picture10.Name = "_picture10";
			this._picture10.Size = new System.Drawing.Size(48, 56);
			this._picture10.TabIndex = 0;
			this._picture10.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture10MouseDown);
			// 
			// _picture14
			// 
			this._picture14.Image = ((System.Drawing.Image)(resources.GetObject("_picture14.Image")));
			this._picture14.ImageAlignment = ImageAlignment.Fit;
			this._picture14.Location = new System.Drawing.Point(632, 8);
			this._picture14.Name = "_picture14";
			this._picture14.Size = new System.Drawing.Size(48, 56);
			this._picture14.TabIndex = 0;
			this._picture14.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture14MouseDown);
			// 
			// _picture13
			// 
			this._picture13.Image = ((System.Drawing.Image)(resources.GetObject("_picture13.Image")));
			this._picture13.ImageAlignment = ImageAlignment.Fit;
			this._picture13.Location = new System.Drawing.Point(584, 8);
			this._picture13.Name = "_picture13";
			this._picture13.Size = new System.Drawing.Size(48, 56);
			this._picture13.TabIndex = 0;
			this._picture13.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture13MouseDown);
			// 
			// _picture12
			// 
			this._picture12.Image = ((System.Drawing.Image)(resources.GetObject("_picture12.Image")));
			this._picture12.ImageAlignment = ImageAlignment.Fit;
			this._picture12.Location = new System.Drawing.Point(536, 8);
			this._picture12.Name = "_picture12";
			this._picture12.Size = new System.Drawing.Size(48, 56);
			this._picture12.TabIndex = 0;
			this._picture12.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture12MouseDown);
			// 
			// _picture11
			// 
			this._picture11.Image = ((System.Drawing.Image)(resources.GetObject("_picture11.Image")));
			this._picture11.ImageAlignment = ImageAlignment.Fit;
			this._picture11.Location = new System.Drawing.Point(488, 8);
			this._picture11.Name = "_picture11";
			this._picture11.Size = new System.Drawing.Size(48, 56);
			this._picture11.TabIndex = 0;
			this._picture11.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture11MouseDown);
			// 
			// _picture1
			// 
			this._picture1.Image = ((System.Drawing.Image)(resources.GetObject("_picture1.Image")));
			this._picture1.ImageAlignment = ImageAlignment.Fit;
			this._picture1.Location = new System.Drawing.Point(8, 8);
			this._picture1.Name = "_picture1";
			this._picture1.Size = new System.Drawing.Size(48, 56);
			this._picture1.TabIndex = 0;
			this._picture1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture1MouseDown);
			// 
			// _picture2
			// 
			this._picture2.Image = ((System.Drawing.Image)(resources.GetObject("_picture2.Image")));
			this._picture2.ImageAlignment = ImageAlignment.Fit;
			this._picture2.Location = new System.Drawing.Point(56, 8);
			this._picture2.Name = "_picture2";
			this._picture2.Size = new System.Drawing.Size(48, 56);
			this._picture2.TabIndex = 0;
			this._picture2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture2MouseDown);
			// 
			// _picture3
			// 
			this._picture3.Image = ((System.Drawing.Image)(resources.GetObject("_picture3.Image")));
			this._picture3.ImageAlignment = ImageAlignment.Fit;
			this._picture3.Location = new System.Drawing.Point(104, 8);
			this._picture3.Name = "_picture3";
			this._picture3.Size = new System.Drawing.Size(48, 56);
			this._picture3.TabIndex = 0;
			this._picture3.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture3MouseDown);
			// 
			// _picture4
			// 
			this._picture4.Image = ((System.Drawing.Image)(resources.GetObject("_picture4.Image")));
			this._picture4.ImageAlignment = ImageAlignment.Fit;
			this._picture4.Location = new System.Drawing.Point(152, 8);
			this._picture4.Name = "_picture4";
			this._picture4.Size = new System.Drawing.Size(48, 56);
			this._picture4.TabIndex = 0;
			this._picture4.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture4MouseDown);
			// 
			// _picture5
			// 
			this._picture5.Image = ((System.Drawing.Image)(resources.GetObject("_picture5.Image")));
			this._picture5.ImageAlignment = ImageAlignment.Fit;
			this._picture5.Location = new System.Drawing.Point(200, 8);
			this._picture5.Name = "_picture5";
			this._picture5.Size = new System.Drawing.Size(48, 56);
			this._picture5.TabIndex = 0;
			this._picture5.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture5MouseDown);
			// 
			// _picture6
			// 
			this._picture6.Image = ((System.Drawing.Image)(resources.GetObject("_picture6.Image")));
			this._picture6.ImageAlignment = ImageAlignment.Fit;
			this._picture6.Location = new System.Drawing.Point(248, 8);
			this._picture6.Name = "_picture6";
			this._picture6.Size = new System.Drawing.Size(48, 56);
			this._picture6.TabIndex = 0;
			this._picture6.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture6MouseDown);
			// 
			// _picture7
			// 
			this._picture7.Image = ((System.Drawing.Image)(resources.GetObject("_picture7.Image")));
			this._picture7.ImageAlignment = ImageAlignment.Fit;
			this._picture7.Location = new System.Drawing.Point(296, 8);
			this._picture7.Name = "_picture7";
			this._picture7.Size = new System.Drawing.Size(48, 56);
			this._picture7.TabIndex = 0;
			this._picture7.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture7MouseDown);
			// 
			// _picture8
			// 
			this._picture8.Image = ((System.Drawing.Image)(resources.GetObject("_picture8.Image")));
			this._picture8.ImageAlignment = ImageAlignment.Fit;
			this._picture8.Location = new System.Drawing.Point(344, 8);
			this._picture8.Name = "_picture8";
			this._picture8.Size = new System.Drawing.Size(48, 56);
			this._picture8.TabIndex = 0;
			this._picture8.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture8MouseDown);
			// 
			// _picture9
			// 
			this._picture9.Image = ((System.Drawing.Image)(resources.GetObject("_picture9.Image")));
			this._picture9.ImageAlignment = ImageAlignment.Fit;
			this._picture9.Location = new System.Drawing.Point(392, 8);
			this._picture9.Name = "_picture9";
			this._picture9.Size = new System.Drawing.Size(48, 56);
			this._picture9.TabIndex = 0;
			this._picture9.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture9MouseDown);
			// 
			// _label2
			// 
			this._label2.Location = new System.Drawing.Point(56, 64);
			this._label2.Name = "_label2";
			this._label2.Size = new System.Drawing.Size(48, 16);
			this._label2.TabIndex = 1;
			this._label2.Text = "Car2";
			this._label2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label3
			// 
			this._label3.Location = new System.Drawing.Point(104, 64);
			this._label3.Name = "_label3";
			this._label3.Size = new System.Drawing.Size(48, 16);
			this._label3.TabIndex = 1;
			this._label3.Text = "Car3";
			this._label3.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label4
			// 
			this._label4.Location = new System.Drawing.Point(152, 64);
			this._label4.Name = "_label4";
			this._label4.Size = new System.Drawing.Size(48, 16);
			this._label4.TabIndex = 1;
			this._label4.Text = "Car4";
			this._label4.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label5
			// 
			this._label5.Location = new System.Drawing.Point(200, 64);
			this._label5.Name = "_label5";
			this._label5.Size = new System.Drawing.Size(48, 16);
			this._label5.TabIndex = 1;
			this._label5.Text = "Car5";
			this._label5.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label6
			// 
			this._label6.Location = new System.Drawing.Point(248, 64);
			this._label6.Name = "_label6";
			this._label6.Size = new System.Drawing.Size(48, 16);
			this._label6.TabIndex = 1;
			this._label6.Text = "Car6";
			this._label6.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label7
			// 
			this._label7.Location = new System.Drawing.Point(296, 64);
			this._label7.Name = "_label7";
			this._label7.Size = new System.Drawing.Size(48, 16);
			this._label7.TabIndex = 1;
			this._label7.Text = "Tree";
			this._label7.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label8
			// 
			this._label8.Location = new System.Drawing.Point(344, 64);
			this._label8.Name = "_label8";
			this._label8.Size = new System.Drawing.Size(48, 16);
			this._label8.TabIndex = 1;
			this._label8.Text = "Person1";
			this._label8.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label9
			// 
			this._label9.Location = new System.Drawing.Point(392, 64);
			this._label9.Name = "_label9";
			this._label9.Size = new System.Drawing.Size(48, 16);
			this._label9.TabIndex = 1;
			this._label9.Text = "Person2";
			this._label9.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _spanTablePannel
			// 
			this._spanTablePannel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._dummy1,
			this._createBtn,
			this._dummy2,
			this._dummy3});
			this._spanTablePannel.Location = new System.Drawing.Point(136, 8);
			this._spanTablePannel.Name = "_spanTablePannel";
			this._spanTablePannel.Size = new System.Drawing.Size(137, 80);
			this._spanTablePannel.TabIndex = 0;
			this._spanTablePannel.Visible = false;
			// 
			// _dummy1
			// 
			this._dummy1.Image = ((System.Drawing.Image)(resources.GetObject("_dummy1.Image")));
			this._dummy1.Location = new System.Drawing.Point(16, 40);
			this._dummy1.Name = "_dummy1";
			this._dummy1.Size = new System.Drawing.Size(32, 32);
			this._dummy1.TabIndex = 1;
			this._dummy1.TabStop = false;
			this._dummy1.Visible = false;
			// 
			// _createBtn
			// 
			this._createBtn.Location = new System.Drawing.Point(8, 9);
			this._createBtn.Name = "_createBtn";
			this._createBtn.Size = new System.Drawing.Size(121, 25);
			this._createBtn.TabIndex = 0;
			this._createBtn.Text = "Create";
			this._createBtn.Click += new System.EventHandler(this.OnCreateBtn);
			// 
			// _dummy2
			// 
			this._dummy2.Image = ((System.Drawing.Image)(resources.GetObject("_dummy2.Image")));
			this._dummy2.Location = new System.Drawing.Point(56, 40);
			this._dummy2.Name = "_dummy2";
			this._dummy2.Size = new System.Drawing.Size(32, 32);
			this._dummy2.TabIndex = 1;
			this._dummy2.TabStop = false;
			this._dummy2.Visible = false;
			// 
			// _dummy3
			// 
			this._dummy3.Image = ((System.Drawing.Image)(resources.GetObject("_dummy3.Image")));
			this._dummy3.Location = new System.Drawing.Point(96, 40);
			this._dummy3.Name = "_dummy3";
			this._dummy3.Size = new System.Drawing.Size(32, 32);
			this._dummy3.TabIndex = 1;
			this._dummy3.TabStop = false;
			this._dummy3.Visible = false;
			// 
			// _xmlPanel
			// 
			this._xmlPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._showSampleBtn,
			this._loadXMLBtn});
			this._xmlPanel.Location = new System.Drawing.Point(8, 9);
			this._xmlPanel.Name = "_xmlPanel";
			this._xmlPanel.Size = new System.Drawing.Size(137, 80);
			this._xmlPanel.TabIndex = 0;
			this._xmlPanel.Visible = false;
			// 
			// _showSampleBtn
			// 
			this._showSampleBtn.Location = new System.Drawing.Point(8, 44);
			this._showSampleBtn.Name = "_showSampleBtn";
			this._showSampleBtn.Size = new System.Drawing.Size(121, 26);
			this._showSampleBtn.TabIndex = 1;
			this._showSampleBtn.Text = "Show sample";
			this._showSampleBtn.Click += new System.EventHandler(this.ShowSampleBtn);
			// 
			// _loadXMLBtn
			// 
			this._loadXMLBtn.Location = new System.Drawing.Point(8, 9);
			this._loadXMLBtn.Name = "_loadXMLBtn";
			this._loadXMLBtn.Size = new System.Drawing.Size(121, 25);
			this._loadXMLBtn.TabIndex = 0;
			this._loadXMLBtn.Text = "Load XML";
			this._loadXMLBtn.Click += new System.EventHandler(this.OnLoadXMLBtn);
			// 
			// _gridLayoutPanel
			// 
			this._gridLayoutPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._gridSizeEdit,
			this._gridSizeLabel,
			this._iterationsEdit2,
			this._iterationsLabel2,
			this._layoutBtn5});
			this._gridLayoutPanel.Location = new System.Drawing.Point(72, 8);
			this._gridLayoutPanel.Name = "_gridLayoutPanel";
			this._gridLayoutPanel.Size = new System.Drawing.Size(360, 80);
			this._gridLayoutPanel.TabIndex = 17;
			// 
			// _gridSizeEdit
			// 
			this._gridSizeEdit.BackColor = System.Drawing.SystemColors.Info;
			this._gridSizeEdit.Location = new System.Drawing.Point(88, 48);
			this._gridSizeEdit.Name = "_gridSizeEdit";
			this._gridSizeEdit.Size = new System.Drawing.Size(51, 20);
			this._gridSizeEdit.TabIndex = 11;
			this._gridSizeEdit.Text = "25";
			// 
			// _gridSizeLabel
			// 
			this._gridSizeLabel.Location = new System.Drawing.Point(8, 50);
			this._gridSizeLabel.Name = "_gridSizeLabel";
			this._gridSizeLabel.Size = new System.Drawing.Size(80, 16);
			this._gridSizeLabel.TabIndex = 9;
			this._gridSizeLabel.Text = "Grid size";
			// 
			// _iterationsEdit2
			// 
			this._iterationsEdit2.BackColor = System.Drawing.SystemColors.Info;
			this._iterationsEdit2.Location = new System.Drawing.Point(88, 16);
			this._iterationsEdit2.Name = "_iterationsEdit2";
			this._iterationsEdit2.Size = new System.Drawing.Size(51, 20);
			this._iterationsEdit2.TabIndex = 12;
			this._iterationsEdit2.Text = "1500";
			// 
			// _iterationsLabel2
			// 
			this._iterationsLabel2.Location = new System.Drawing.Point(8, 18);
			this._iterationsLabel2.Name = "_iterationsLabel2";
			this._iterationsLabel2.Size = new System.Drawing.Size(80, 16);
			this._iterationsLabel2.TabIndex = 10;
			this._iterationsLabel2.Text = "Iterations";
			// 
			// _layoutBtn5
			// 
			this._layoutBtn5.Location = new System.Drawing.Point(144, 8);
			this._layoutBtn5.Name = "_layoutBtn5";
			this._layoutBtn5.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn5.TabIndex = 6;
			this._layoutBtn5.Text = "Layout";
			this._layoutBtn5.Click += new System.EventHandler(this.OnLayout5Btn);
			// 
			// _layeredLayoutPanel
			// 
			this._layeredLayoutPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._levelSpacingEdit2,
			this._levelSpacingLabel2,
			this._nodeSpacingLabel,
			this._nodeSpacingEdit,
			this._compactCheck,
			this._horizontalRadio,
			this._verticalRadio,
			this._layoutBtn4});
			this._layeredLayoutPanel.Location = new System.Drawing.Point(56, 6);
			this._layeredLayoutPanel.Name = "_layeredLayoutPanel";
			this._layeredLayoutPanel.Size = new System.Drawing.Size(360, 80);
			this._layeredLayoutPanel.TabIndex = 16;
			// 
			// _levelSpacingEdit2
			// 
			this._levelSpacingEdit2.BackColor = System.Drawing.SystemColors.Info;
			this._levelSpacingEdit2.Location = new System.Drawing.Point(192, 14);
			this._levelSpacingEdit2.Name = "_levelSpacingEdit2";
			this._levelSpacingEdit2.Size = new System.Drawing.Size(51, 20);
			this._levelSpacingEdit2.TabIndex = 12;
			this._levelSpacingEdit2.Text = "10";
			// 
			// _levelSpacingLabel2
			// 
			this._levelSpacingLabel2.Location = new System.Drawing.Point(112, 16);
			this._levelSpacingLabel2.Name = "_levelSpacingLabel2";
			this._levelSpacingLabel2.Size = new System.Drawing.Size(80, 16);
			this._levelSpacingLabel2.TabIndex = 10;
			this._levelSpacingLabel2.Text = "Level spacing";
			// 
			// _nodeSpacingLabel
			// 
			this._nodeSpacingLabel.Location = new System.Drawing.Point(112, 48);
			this._nodeSpacingLabel.Name = "_nodeSpacingLabel";
			this._nodeSpacingLabel.Size = new System.Drawing.Size(80, 16);
			this._nodeSpacingLabel.TabIndex = 9;
			this._nodeSpacingLabel.Text = "Node spacing";
			// 
			// _nodeSpacingEdit
			// 
			this._nodeSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
			this._nodeSpacingEdit.Location = new System.Drawing.Point(192, 46);
			this._nodeSpacingEdit.Name = "_nodeSpacingEdit";
			this._nodeSpacingEdit.Size = new System.Drawing.Size(51, 20);
			this._nodeSpacingEdit.TabIndex = 11;
			this._nodeSpacingEdit.Text = "20";
			// 
			// _compactCheck
			// 
			this._compactCheck.Location = new System.Drawing.Point(248, 8);
			this._compactCheck.Name = "_compactCheck";
			this._compactCheck.Size = new System.Drawing.Size(92, 20);
			this._compactCheck.TabIndex = 12;
			this._compactCheck.Text = "Compact";
			// 
			// _horizontalRadio
			// 
			this._horizontalRadio.Location = new System.Drawing.Point(8, 48);
			this._horizontalRadio.Name = "_horizontalRadio";
			this._horizontalRadio.Size = new System.Drawing.Size(80, 16);
			this._horizontalRadio.TabIndex = 8;
			this._horizontalRadio.Text = "Horizontal";
			// 
			// _verticalRadio
			// 
			this._verticalRadio.Checked = true;
			this._verticalRadio.Location = new System.Drawing.Point(8, 16);
			this._verticalRadio.Name = "_verticalRadio";
			this._verticalRadio.Size = new System.Drawing.Size(80, 16);
			this._verticalRadio.TabIndex = 7;
			this._verticalRadio.TabStop = true;
			this._verticalRadio.Text = "Vertical";
			// 
			// _layoutBtn4
			// 
			this._layoutBtn4.Location = new System.Drawing.Point(348, 8);
			this._layoutBtn4.Name = "_layoutBtn4";
			this._layoutBtn4.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn4.TabIndex = 6;
			this._layoutBtn4.Text = "Layout";
			this._layoutBtn4.Click += new System.EventHandler(this.OnLayout4Btn);
			// 
			// _photoAlbumPanel
			// 
			this._photoAlbumPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._createRecordBtn});
			this._photoAlbumPanel.Location = new System.Drawing.Point(104, 6);
			this._photoAlbumPanel.Name = "_photoAlbumPanel";
			this._photoAlbumPanel.Size = new System.Drawing.Size(285, 80);
			this._photoAlbumPanel.TabIndex = 15;
			// 
			// _createRecordBtn
			// 
			this._createRecordBtn.BackColor = System.Drawing.SystemColors.Control;
			this._createRecordBtn.Location = new System.Drawing.Point(8, 8);
			this._createRecordBtn.Name = "_createRecordBtn";
			this._createRecordBtn.Size = new System.Drawing.Size(72, 64);
			this._createRecordBtn.TabIndex = 2;
			this._createRecordBtn.Text = "Create record";
			this._createRecordBtn.Click += new System.EventHandler(this.OnCreateRecordBtn);
			// 
			// _controlHostingPanel
			// 
			this._controlHostingPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._controlTypeLabel,
			this._controlTypeCombo,
			this._testFormBtn});
			this._controlHostingPanel.Location = new System.Drawing.Point(144, 8);
			this._controlHostingPanel.Name = "_controlHostingPanel";
			this._controlHostingPanel.Size = new System.Drawing.Size(285, 80);
			this._controlHostingPanel.TabIndex = 2;
			// 
			// _controlTypeLabel
			// 
			this._controlTypeLabel.Location = new System.Drawing.Point(8, 8);
			this._controlTypeLabel.Name = "_controlTypeLabel";
			this._controlTypeLabel.Size = new System.Drawing.Size(80, 16);
			this._controlTypeLabel.TabIndex = 7;
			this._controlTypeLabel.Text = "Control type:";
			// 
			// _controlTypeCombo
			// 
			this._controlTypeCombo.BackColor = System.Drawing.SystemColors.Info;
			this._controlTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._controlTypeCombo.Items.AddRange(new object[] {
			"Button",
			"EditBox",
			"Label",
			"CheckBox",
			"ListView",
			"Calendar",
			"FlowChart.NET"});
			this._controlTypeCombo.Location = new System.Drawing.Point(8, 32);
			this._controlTypeCombo.Name = "_controlTypeCombo";
			this._controlTypeCombo.Size = new System.Drawing.Size(130, 21);
			this._controlTypeCombo.TabIndex = 1;
			this._controlTypeCombo.SelectedIndexChanged += new System.EventHandler(this.OnControlTypeChanged);
			// 
			// _testFormBtn
			// 
			this._testFormBtn.BackColor = System.Drawing.Color.LightSteelBlue;
			this._testFormBtn.Location = new System.Drawing.Point(146, 8);
			this._testFormBtn.Name = "_testFormBtn";
			this._testFormBtn.Size = new System.Drawing.Size(96, 45);
			this._testFormBtn.TabIndex = 2;
			this._testFormBtn.Text = "Test form";
			this._testFormBtn.Click += new System.EventHandler(this.OnFormTestBtn);
			// 
			// _findPathPanel
			// 
			this._findPathPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._tracePathBtn,
			this._findAllPathsBtn,
			this._detectCycleBtn,
			this._findCycleBtn,
			this._findAllCyclesBtn});
			this._findPathPanel.Location = new System.Drawing.Point(51, 9);
			this._findPathPanel.Name = "_findPathPanel";
			this._findPathPanel.Size = new System.Drawing.Size(285, 80);
			this._findPathPanel.TabIndex = 2;
			// 
			// _tracePathBtn
			// 
			this._tracePathBtn.Location = new System.Drawing.Point(8, 9);
			this._tracePathBtn.Name = "_tracePathBtn";
			this._tracePathBtn.Size = new System.Drawing.Size(121, 25);
			this._tracePathBtn.TabIndex = 0;
			this._tracePathBtn.Text = "Trace path";
			this._tracePathBtn.Click += new System.EventHandler(this.OnTracePathBtn);
			// 
			// _findAllPathsBtn
			// 
			this._findAllPathsBtn.Location = new System.Drawing.Point(8, 40);
			this._findAllPathsBtn.Name = "_findAllPathsBtn";
			this._findAllPathsBtn.Size = new System.Drawing.Size(121, 25);
			this._findAllPathsBtn.TabIndex = 0;
			this._findAllPathsBtn.Text = "Find all paths";
			this._findAllPathsBtn.Click += new System.EventHandler(this.OnFindAllPathsBtn);
			// 
			// _detectCycleBtn
			// 
			this._detectCycleBtn.Location = new System.Drawing.Point(144, 8);
			this._detectCycleBtn.Name = "_detectCycleBtn";
			this._detectCycleBtn.Size = new System.Drawing.Size(121, 25);
			this._detectCycleBtn.TabIndex = 0;
			this._detectCycleBtn.Text = "Detect cycle";
			this._detectCycleBtn.Click += new System.EventHandler(this.OnDetectCycleBtn);
			// 
			// _findCycleBtn
			// 
			this._findCycleBtn.Location = new System.Drawing.Point(144, 40);
            this._findCycleBtn.Name = "_findCycleBtn";
            this._findCycleBtn.Size = new System.Drawing.Size(121, 25);
            this._findCycleBtn.TabIndex = 0;
            this._findCycleBtn.Text = "Find cycle";
            this._findCycleBtn.Click += new System.EventHandler(this.OnFindCycleBtn);
            // 
            // _findAllCyclesBtn
            // 
            this._findAllCyclesBtn.Location = new System.Drawing.Point(280, 8);
            this._findAllCyclesBtn.Name = "_findAllCyclesBtn";
            this._findAllCyclesBtn.Size = new System.Drawing.Size(121, 25);
            this._findAllCyclesBtn.TabIndex = 0;
            this._findAllCyclesBtn.Text = "Find all cycles";
            this._findAllCyclesBtn.Click += new System.EventHandler(this.OnFindAllCyclesBtn);
            // 
            // _ermPanel
            // 
            this._ermPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._createEntityBtn});
            this._ermPanel.Location = new System.Drawing.Point(96, 8);
            this._ermPanel.Name = "_ermPanel";
            this._ermPanel.Size = new System.Drawing.Size(200, 80);
            this._ermPanel.TabIndex = 14;
            // 
            // _createEntityBtn
            // 
            this._createEntityBtn.Location = new System.Drawing.Point(8, 8);
            this._createEntityBtn.Name = "_createEntityBtn";
            this._createEntityBtn.Size = new System.Drawing.Size(72, 62);
            this._createEntityBtn.TabIndex = 0;
            this._createEntityBtn.Text = "Create Entity";
            this._createEntityBtn.Click += new System.EventHandler(this.OnCreateEntityBtn);
            // 
            // _bigRadialPanel
            // 
            this._bigRadialPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._layoutBtn3,
            this._depthLabel,
            this._depthEdit});
            this._bigRadialPanel.Location = new System.Drawing.Point(208, 8);
            this._bigRadialPanel.Name = "_bigRadialPanel";
            this._bigRadialPanel.Size = new System.Drawing.Size(200, 80);
            this._bigRadialPanel.TabIndex = 13;
            // 
            // _layoutBtn3
            // 
            this._layoutBtn3.Location = new System.Drawing.Point(96, 8);
            this._layoutBtn3.Name = "_layoutBtn3";
            this._layoutBtn3.Size = new System.Drawing.Size(70, 62);
            this._layoutBtn3.TabIndex = 6;
            this._layoutBtn3.Text = "Layout directory structure";
            this._layoutBtn3.Click += new System.EventHandler(this.OnLayout3Btn);
            // 
            // _depthLabel
            // 
            this._depthLabel.Location = new System.Drawing.Point(8, 9);
            this._depthLabel.Name = "_depthLabel";
            this._depthLabel.Size = new System.Drawing.Size(80, 16);
            this._depthLabel.TabIndex = 7;
            this._depthLabel.Text = "Depth";
            // 
            // _depthEdit
            // 
            this._depthEdit.Location = new System.Drawing.Point(8, 35);
            this._depthEdit.Name = "_depthEdit";
            this._depthEdit.Size = new System.Drawing.Size(80, 20);
            this._depthEdit.TabIndex = 8;
            this._depthEdit.Text = "3";
            // 
            // _patientPanel
            // 
            this._patientPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._addPatientBtn});
            this._patientPanel.Location = new System.Drawing.Point(26, 9);
            this._patientPanel.Name = "_patientPanel";
            this._patientPanel.Size = new System.Drawing.Size(137, 80);
            this._patientPanel.TabIndex = 10;
            // 
            // _addPatientBtn
            // 
            this._addPatientBtn.Location = new System.Drawing.Point(8, 9);
            this._addPatientBtn.Name = "_addPatientBtn";
            this._addPatientBtn.Size = new System.Drawing.Size(121, 25);
            this._addPatientBtn.TabIndex = 0;
            this._addPatientBtn.Text = "Add patient";
            this._addPatientBtn.Click += new System.EventHandler(this.AddPatientBtn);
            // 
            // _oviewPanel
            // 
            this._oviewPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._purchaseBtn});
            this._oviewPanel.Location = new System.Drawing.Point(85, 9);
            this._oviewPanel.Name = "_oviewPanel";
            this._oviewPanel.Size = new System.Drawing.Size(137, 80);
            this._oviewPanel.TabIndex = 3;
            // 
            // _purchaseBtn
            // 
            this._purchaseBtn.Location = new System.Drawing.Point(8, 9);
            this._purchaseBtn.Name = "_purchaseBtn";
            this._purchaseBtn.Size = new System.Drawing.Size(121, 25);
            this._purchaseBtn.TabIndex = 0;
            this._purchaseBtn.Text = "Purchase...";
            this._purchaseBtn.Click += new System.EventHandler(this.OnPurchaseBtn);
            // 
            // _vesselsPanel
            // 
            this._vesselsPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._animateBtn});
            this._vesselsPanel.Location = new System.Drawing.Point(85, 9);
            this._vesselsPanel.Name = "_vesselsPanel";
            this._vesselsPanel.Size = new System.Drawing.Size(140, 80);
            this._vesselsPanel.TabIndex = 4;
            // 
            // _animateBtn
            // 
            this._animateBtn.Location = new System.Drawing.Point(8, 9);
            this._animateBtn.Name = "_animateBtn";
            this._animateBtn.Size = new System.Drawing.Size(70, 62);
            this._animateBtn.TabIndex = 0;
            this._animateBtn.Text = "Animate";
            this._animateBtn.Click += new System.EventHandler(this.OnAnimateBtn);
            // 
            // _dbPanel
            // 
            this._dbPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._addFieldBtn,
            this._addTableBtn});
            this._dbPanel.Location = new System.Drawing.Point(171, 9);
            this._dbPanel.Name = "_dbPanel";
            this._dbPanel.Size = new System.Drawing.Size(137, 80);
            this._dbPanel.TabIndex = 1;
            this._dbPanel.Visible = false;
            // 
            // _addFieldBtn
            // 
            this._addFieldBtn.Location = new System.Drawing.Point(8, 44);
            this._addFieldBtn.Name = "_addFieldBtn";
            this._addFieldBtn.Size = new System.Drawing.Size(121, 26);
            this._addFieldBtn.TabIndex = 1;
            this._addFieldBtn.Text = "Add field";
            this._addFieldBtn.Click += new System.EventHandler(this.OnAddFieldBtn);
            // 
            // _addTableBtn
            // 
            this._addTableBtn.Location = new System.Drawing.Point(8, 9);
            this._addTableBtn.Name = "_addTableBtn";
            this._addTableBtn.Size = new System.Drawing.Size(121, 25);
            this._addTableBtn.TabIndex = 0;
            this._addTableBtn.Text = "Add table";
            this._addTableBtn.Click += new System.EventHandler(this.OnAddTableBtn);
            // 
            // _netSamplePanel
            // 
            this._netSamplePanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._textEdit,
            this._textCheck,
            this._objectsCombo,
            this._objectsLabel});
            this._netSamplePanel.Location = new System.Drawing.Point(111, 9);
            this._netSamplePanel.Name = "_netSamplePanel";
            this._netSamplePanel.Size = new System.Drawing.Size(231, 80);
            this._netSamplePanel.TabIndex = 4;
            // 
            // _textEdit
            // 
            this._textEdit.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this._textEdit.Location = new System.Drawing.Point(116, 44);
            this._textEdit.Name = "_textEdit";
            this._textEdit.Size = new System.Drawing.Size(106, 20);
            this._textEdit.TabIndex = 3;
            this._textEdit.Text = "";
            // 
            // _textCheck
            // 
            this._textCheck.Location = new System.Drawing.Point(8, 48);
            this._textCheck.Name = "_textCheck";
            this._textCheck.Size = new System.Drawing.Size(95, 17);
            this._textCheck.TabIndex = 2;
            this._textCheck.Text = "Attach text";
            // 
            // _objectsCombo
            // 
            this._objectsCombo.BackColor = System.Drawing.SystemColors.Info;
            this._objectsCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._objectsCombo.Items.AddRange(new object[] {
            "Desktop computer",
            "Network computer",
            "Users group",
            "Globe",
            "Local network",
            "Building",
            "Printer"});
            this._objectsCombo.Location = new System.Drawing.Point(68, 9);
            this._objectsCombo.Name = "_objectsCombo";
            this._objectsCombo.Size = new System.Drawing.Size(154, 21);
            this._objectsCombo.TabIndex = 1;
            // 
            // _objectsLabel
            // 
            this._objectsLabel.Location = new System.Drawing.Point(8, 11);
            this._objectsLabel.Name = "_objectsLabel";
            this._objectsLabel.Size = new System.Drawing.Size(60, 19);
            this._objectsLabel.TabIndex = 0;
            this._objectsLabel.Text = "Objects";
            // 
            // _dialoguePanel
            // 
            this._dialoguePanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._takeATourBtn});
            this._dialoguePanel.Location = new System.Drawing.Point(137, 9);
            this._dialoguePanel.Name = "_dialoguePanel";
            this._dialoguePanel.Size = new System.Drawing.Size(137, 80);
            this._dialoguePanel.TabIndex = 5;
            // 
            // _takeATourBtn
            // 
            this._takeATourBtn.Location = new System.Drawing.Point(8, 9);
            this._takeATourBtn.Name = "_takeATourBtn";
            this._takeATourBtn.Size = new System.Drawing.Size(121, 26);
            this._takeATourBtn.TabIndex = 0;
            this._takeATourBtn.Text = "Take a tour";
            this._takeATourBtn.Click += new System.EventHandler(this.TakeATourBtn);
            // 
            // _dragPanel
            // 
            this._dragPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._dragList,
            this._dragPicture});
            this._dragPanel.Location = new System.Drawing.Point(188, 9);
            this._dragPanel.Name = "_dragPanel";
            this._dragPanel.Size = new System.Drawing.Size(239, 80);
            this._dragPanel.TabIndex = 7;
            // 
            // _dragList
            // 
            this._dragList.BackColor = System.Drawing.SystemColors.Info;
            this._dragList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._dragList.Items.AddRange(new object[] {
            "drag me!",
            "me too!",
            "don't leave me here!"});
            this._dragList.Location = new System.Drawing.Point(93, 9);
            this._dragList.Name = "_dragList";
            this._dragList.Size = new System.Drawing.Size(137, 41);
            this._dragList.TabIndex = 1;
            this._dragList.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnListMouseDown);
            // 
            // _dragPicture
            // 
            this._dragPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._dragPicture.Image = ((System.Drawing.Image)(resources.GetObject("_dragPicture.Image")));
            this._dragPicture.Location = new System.Drawing.Point(8, 9);
            this._dragPicture.Name = "_dragPicture";
            this._dragPicture.Size = new System.Drawing.Size(77, 72);
            this._dragPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this._dragPicture.TabIndex = 0;
            this._dragPicture.TabStop = false;
            this._dragPicture.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPictureMouseDown);
            // 
            // _genealogyPanel
            // 
            this._genealogyPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._addPersonBtn,
            this._genderLabel,
            this._genderCombo});
            this._genealogyPanel.Location = new System.Drawing.Point(214, 9);
            this._genealogyPanel.Name = "_genealogyPanel";
            this._genealogyPanel.Size = new System.Drawing.Size(204, 80);
            this._genealogyPanel.TabIndex = 8;
            // 
            // _addPersonBtn
            // 
            this._addPersonBtn.Location = new System.Drawing.Point(137, 9);
            this._addPersonBtn.Name = "_addPersonBtn";
            this._addPersonBtn.Size = new System.Drawing.Size(59, 53);
            this._addPersonBtn.TabIndex = 2;
            this._addPersonBtn.Text = "Add person";
            this._addPersonBtn.Click += new System.EventHandler(this.AddPersonBtn);
            // 
            // _genderLabel
            // 
            this._genderLabel.Location = new System.Drawing.Point(8, 9);
            this._genderLabel.Name = "_genderLabel";
            this._genderLabel.Size = new System.Drawing.Size(108, 25);
            this._genderLabel.TabIndex = 1;
            this._genderLabel.Text = "Gender";
            // 
            // _genderCombo
            // 
            this._genderCombo.BackColor = System.Drawing.SystemColors.Info;
            this._genderCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._genderCombo.Items.AddRange(new object[] {
            "Unspecified",
            "Male",
            "Female"});
            this._genderCombo.Location = new System.Drawing.Point(8, 35);
            this._genderCombo.Name = "_genderCombo";
            this._genderCombo.Size = new System.Drawing.Size(121, 21);
            this._genderCombo.TabIndex = 0;
            this._genderCombo.SelectedIndexChanged += new System.EventHandler(this.OnGenderChanged);
            // 
            // _graphPanel
            // 
            this._graphPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._parentsBtn,
            this._successorsBtn,
            this._childrenBtn,
            this._incomingBtn,
            this._outgoingBtn,
            this._predecessorsBtn});
            this._graphPanel.Location = new System.Drawing.Point(163, 9);
            this._graphPanel.Name = "_graphPanel";
            this._graphPanel.Size = new System.Drawing.Size(323, 80);
            this._graphPanel.TabIndex = 6;
            // 
            // _parentsBtn
            // 
            this._parentsBtn.Location = new System.Drawing.Point(111, 44);
            this._parentsBtn.Name = "_parentsBtn";
            this._parentsBtn.Size = new System.Drawing.Size(94, 26);
            this._parentsBtn.TabIndex = 4;
            this._parentsBtn.Text = "Parents";
            this._parentsBtn.Click += new System.EventHandler(this.ParentsBtn);
            // 
            // _successorsBtn
            // 
            this._successorsBtn.Location = new System.Drawing.Point(214, 9);
            this._successorsBtn.Name = "_successorsBtn";
            this._successorsBtn.Size = new System.Drawing.Size(102, 25);
            this._successorsBtn.TabIndex = 3;
            this._successorsBtn.Text = "Successors";
            this._successorsBtn.Click += new System.EventHandler(this.SuccessorsBtn);
            // 
            // _childrenBtn
            // 
            this._childrenBtn.Location = new System.Drawing.Point(111, 9);
            this._childrenBtn.Name = "_childrenBtn";
            this._childrenBtn.Size = new System.Drawing.Size(94, 25);
            this._childrenBtn.TabIndex = 2;
            this._childrenBtn.Text = "Children";
            this._childrenBtn.Click += new System.EventHandler(this.ChildrenBtn);
            // 
            // _incomingBtn
            // 
            this._incomingBtn.Location = new System.Drawing.Point(8, 44);
            this._incomingBtn.Name = "_incomingBtn";
            this._incomingBtn.Size = new System.Drawing.Size(95, 26);
            this._incomingBtn.TabIndex = 1;
            this._incomingBtn.Text = "Incoming";
            this._incomingBtn.Click += new System.EventHandler(this.IncomingBtn);
            // 
            // _outgoingBtn
            // 
            this._outgoingBtn.Location = new System.Drawing.Point(8, 9);
            this._outgoingBtn.Name = "_outgoingBtn";
            this._outgoingBtn.Size = new System.Drawing.Size(95, 26);
            this._outgoingBtn.TabIndex = 0;
            this._outgoingBtn.Text = "Outgoing";
            this._outgoingBtn.Click += new System.EventHandler(this.OutgoingBtn);
            // 
            // _predecessorsBtn
            // 
            this._predecessorsBtn.Location = new System.Drawing.Point(214, 44);
            this._predecessorsBtn.Name = "_predecessorsBtn";
            this._predecessorsBtn.Size = new System.Drawing.Size(102, 26);
            this._predecessorsBtn.TabIndex = 3;
            this._predecessorsBtn.Text = "Predecessors";
            this._predecessorsBtn.Click += new System.EventHandler(this.PredecessorsBtn);
            // 
            // _springLayoutPanel
            // 
            this._springLayoutPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._iterationsEdit,
            this._iterationsLabel,
            this._nodeDistanceEdit,
            this._nodeDistanceLabel,
            this._layoutBtn2});
            this._springLayoutPanel.Location = new System.Drawing.Point(24, 8);
            this._springLayoutPanel.Name = "_springLayoutPanel";
            this._springLayoutPanel.Size = new System.Drawing.Size(176, 80);
            this._springLayoutPanel.TabIndex = 12;
            // 
            // _iterationsEdit
            // 
            this._iterationsEdit.Location = new System.Drawing.Point(88, 14);
            this._iterationsEdit.Name = "_iterationsEdit";
            this._iterationsEdit.Size = new System.Drawing.Size(80, 20);
            this._iterationsEdit.TabIndex = 8;
            this._iterationsEdit.Text = "100";
            // 
            // _iterationsLabel
            // 
            this._iterationsLabel.Location = new System.Drawing.Point(8, 16);
            this._iterationsLabel.Name = "_iterationsLabel";
            this._iterationsLabel.Size = new System.Drawing.Size(80, 16);
            this._iterationsLabel.TabIndex = 7;
            this._iterationsLabel.Text = "Iterations";

            // 
            // _nodeDistanceEdit
            // 
            this._nodeDistanceEdit.Location = new System.Drawing.Point(88, 46);
            this._nodeDistanceEdit.Name = "_nodeDistanceEdit";
            this._nodeDistanceEdit.Size = new System.Drawing.Size(80, 20);
            this._nodeDistanceEdit.TabIndex = 10;
            this._nodeDistanceEdit.Text = "15";
            // 
            // _nodeDistanceLabel
            // 
            this._nodeDistanceLabel.Location = new System.Drawing.Point(8, 48);
            this._nodeDistanceLabel.Name = "_nodeDistanceLabel";
            this._nodeDistanceLabel.Size = new System.Drawing.Size(80, 16);
            this._nodeDistanceLabel.TabIndex = 9;
            this._nodeDistanceLabel.Text = "Node distance";

            // 
            // _layoutBtn2
            // 
            this._layoutBtn2.Location = new System.Drawing.Point(176, 8);
            this._layoutBtn2.Name = "_layoutBtn2";
            this._layoutBtn2.Size = new System.Drawing.Size(70, 62);
            this._layoutBtn2.TabIndex = 6;
            this._layoutBtn2.Text = "Layout";
            this._layoutBtn2.Click += new System.EventHandler(this.OnLayout2Btn);
            // 
            // _clusteredLayoutPanel
            // 
            this._clusteredLayoutPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._layoutBtn6});
            this._clusteredLayoutPanel.Location = new System.Drawing.Point(24, 8);
            this._clusteredLayoutPanel.Name = "_clusteredLayoutPanel";
            this._clusteredLayoutPanel.Size = new System.Drawing.Size(176, 80);
            this._clusteredLayoutPanel.TabIndex = 13;
            // 
            // _layoutBtn6
            // 
            this._layoutBtn6.Location = new System.Drawing.Point(8, 8);
            this._layoutBtn6.Name = "_layoutBtn6";
            this._layoutBtn6.Size = new System.Drawing.Size(70, 62);
            this._layoutBtn6.TabIndex = 0;
            this._layoutBtn6.Text = "Layout";
            this._layoutBtn6.Click += new System.EventHandler(this.OnLayout6Btn);
            // 
            // _treeLayoutPanel
            // 
            this._treeLayoutPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._layoutBtn,
            this._levelSpacingEdit,
            this._levelSpacingLabel,
            this._directionLabel,
            this._typeCombo,
            this._typeLabel,
            this._directionCombo,
            this._arrowsLabel,
            this._arrowsCombo,
            this._itemSpacingLabel,
            this._itemSpacingEdit});
            this._treeLayoutPanel.Location = new System.Drawing.Point(8, 9);
            this._treeLayoutPanel.Name = "_treeLayoutPanel";
            this._treeLayoutPanel.Size = new System.Drawing.Size(632, 80);
            this._treeLayoutPanel.TabIndex = 11;
            // 
            // _layoutBtn
            // 
            this._layoutBtn.Location = new System.Drawing.Point(581, 9);
            this._layoutBtn.Name = "_layoutBtn";
            this._layoutBtn.Size = new System.Drawing.Size(70, 62);
            this._layoutBtn.TabIndex = 5;
            this._layoutBtn.Text = "Layout";
            this._layoutBtn.Click += new System.EventHandler(this.OnLayoutBtn);
            // 
            // _levelSpacingEdit
            // 
            this._levelSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
            this._levelSpacingEdit.Location = new System.Drawing.Point(522, 9);
            this._levelSpacingEdit.Name = "_levelSpacingEdit";
            this._levelSpacingEdit.Size = new System.Drawing.Size(51, 20);
            this._levelSpacingEdit.TabIndex = 4;
            this._levelSpacingEdit.Text = "10";
            // 
            // _levelSpacingLabel
            // 
            this._levelSpacingLabel.Location = new System.Drawing.Point(418, 9);
            this._levelSpacingLabel.Name = "_levelSpacingLabel";
            this._levelSpacingLabel.Size = new System.Drawing.Size(94, 25);
            this._levelSpacingLabel.TabIndex = 3;
            this._levelSpacingLabel.Text = "Level spacing";
            // 
            // _directionLabel
            // 
            this._directionLabel.Location = new System.Drawing.Point(145, 9);
            this._directionLabel.Name = "_directionLabel";
            this._directionLabel.Size = new System.Drawing.Size(107, 25);
            this._directionLabel.TabIndex = 2;
            this._directionLabel.Text = "Direction";
            // 
            // _typeCombo
            // 
            this._typeCombo.BackColor = System.Drawing.SystemColors.Info;
            this._typeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._typeCombo.Items.AddRange(new object[] {
            "Bordered",
            "Centralized",
            "Radial"});
            this._typeCombo.Location = new System.Drawing.Point(8, 35);
            this._typeCombo.Name = "_typeCombo";
            this._typeCombo.Size = new System.Drawing.Size(130, 21);
            this._typeCombo.TabIndex = 1;
            // 
            // _typeLabel
            // 
            this._typeLabel.Location = new System.Drawing.Point(8, 9);
            this._typeLabel.Name = "_typeLabel";
            this._typeLabel.Size = new System.Drawing.Size(77, 26);
            this._typeLabel.TabIndex = 0;
            this._typeLabel.Text = "Type";
            // 
            // _directionCombo
            // 
            this._directionCombo.BackColor = System.Drawing.SystemColors.Info;
            this._directionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._directionCombo.Items.AddRange(new object[] {
            "Top-to-bottom",
            "Bottom-to-top",
            "Left-to-right",
            "Right-to-left"});
            this._directionCombo.Location = new System.Drawing.Point(145, 35);
            this._directionCombo.Name = "_directionCombo";
            this._directionCombo.Size = new System.Drawing.Size(130, 21);
            this._directionCombo.TabIndex = 1;
            // 
            // _arrowsLabel
            // 
            this._arrowsLabel.Location = new System.Drawing.Point(281, 9);
            this._arrowsLabel.Name = "_arrowsLabel";
            this._arrowsLabel.Size = new System.Drawing.Size(107, 25);
            this._arrowsLabel.TabIndex = 2;
            this._arrowsLabel.Text = "Arrows";
            // 
            // _arrowsCombo
            // 
            this._arrowsCombo.BackColor = System.Drawing.SystemColors.Info;
            this._arrowsCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._arrowsCombo.Items.AddRange(new object[] {
            "Straight",
            "Perpendicular-2",
            "Perpendicular-3",
            "Rounded"});
            this._arrowsCombo.Location = new System.Drawing.Point(281, 35);
            this._arrowsCombo.Name = "_arrowsCombo";
            this._arrowsCombo.Size = new System.Drawing.Size(131, 21);
            this._arrowsCombo.TabIndex = 1;
            // 
            // _itemSpacingLabel
            // 
            this._itemSpacingLabel.Location = new System.Drawing.Point(418, 44);
            this._itemSpacingLabel.Name = "_itemSpacingLabel";
            this._itemSpacingLabel.Size = new System.Drawing.Size(94, 26);
            this._itemSpacingLabel.TabIndex = 3;
            this._itemSpacingLabel.Text = "Item spacing";
            // 
            // _itemSpacingEdit
            // 
            this._itemSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
            this._itemSpacingEdit.Location = new System.Drawing.Point(522, 44);
            this._itemSpacingEdit.Name = "_itemSpacingEdit";
            this._itemSpacingEdit.Size = new System.Drawing.Size(51, 20);
            this._itemSpacingEdit.TabIndex = 4;
            this._itemSpacingEdit.Text = "10";
            // 
            // _hSplitter
            // 
            this._hSplitter.Location = new System.Drawing.Point(216, 0);
            this._hSplitter.MinExtra = 0;
            this._hSplitter.MinSize = 0;
            this._hSplitter.Name = "_hSplitter";
            this._hSplitter.Size = new System.Drawing.Size(4, 455);
            this._hSplitter.TabIndex = 9;
            this._hSplitter.TabStop = false;
            // 
            // _leftPanel
            // 
            this._leftPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this._propertyGrid,
            this._vSplitter1,
            this._stepsList});
            this._leftPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this._leftPanel.Location = new System.Drawing.Point(0, 0);
            this._leftPanel.Name = "_leftPanel";
            this._leftPanel.Size = new System.Drawing.Size(216, 455);
            this._leftPanel.TabIndex = 8;
            // 
            // _propertyGrid
            // 
            this._propertyGrid.CommandsVisibleIfAvailable = true;
            this._propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this._propertyGrid.HelpVisible = false;
            this._propertyGrid.LargeButtons = false;
            this._propertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
            this._propertyGrid.Location = new System.Drawing.Point(0, 137);
            this._propertyGrid.Name = "_propertyGrid";
            this._propertyGrid.Size = new System.Drawing.Size(216, 318);
            this._propertyGrid.TabIndex = 3;
            this._propertyGrid.Text = "_propertyGrid";
            this._propertyGrid.ToolbarVisible = false;
            this._propertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
            this._propertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
            // 
            // _vSplitter1
            // 
            this._vSplitter1.Dock = System.Windows.Forms.DockStyle.Top;
            this._vSplitter1.Location = new System.Drawing.Point(0, 132);
            this._vSplitter1.MinExtra = 0;
            this._vSplitter1.MinSize = 0;
            this._vSplitter1.Name = "_vSplitter1";
            this._vSplitter1.Size = new System.Drawing.Size(216, 5);
            this._vSplitter1.TabIndex = 2;
            this._vSplitter1.TabStop = false;
            // 
            // _stepsList
            // 
            this._stepsList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._stepsList.Dock = System.Windows.Forms.DockStyle.Top;
            this._stepsList.Location = new System.Drawing.Point(0, 0);
            this._stepsList.Name = "_stepsList";
            this._stepsList.Size = new System.Drawing.Size(216, 132);
            this._stepsList.TabIndex = 1;
            this._stepsList.SelectedIndexChanged += new System.EventHandler(this.OnStepChanged);
            // 
            // _generalImageList
            // 
            this._generalImageList.ImageSize = new System.Drawing.Size(20, 20);
            this._generalImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_generalImageList.ImageStream")));
            this._generalImageList.TransparentColor = System.Drawing.Color.White;
            // 
            // _openFileDialog
            // 
            this._openFileDialog.DefaultExt = "fns";
            this._openFileDialog.Filter = "FlowChart.NET files(*.fns)|*.fns|All files(*.*)|*.*||";
            this._openFileDialog.Title = "Locate a FlowChart.NET file";
            // 
            // _saveFileDialog
            // 
            this._saveFileDialog.DefaultExt = "fns";
            this._saveFileDialog.FileName = "Untitled";
            this._saveFileDialog.Filter = "FlowChart.NET files(*.fns)|*.fns|All files(*.*)|*.*||";
            this._saveFileDialog.Title = "Save FlowChart.NET diagram";
            // 
            // _openXMLFileDialog
            // 
            this._openXMLFileDialog.DefaultExt = "xml";
            this._openXMLFileDialog.Filter = "XML Files(*.xml)|*.xml|All Files|*.*||";
            this._openXMLFileDialog.Title = "Select the XML file to load";
            // 
            // _tracePathTimer
            // 
            this._tracePathTimer.Tick += new System.EventHandler(this.OnTracePath);
            // 
            // _exportFileDialog
            // 
            this._exportFileDialog.DefaultExt = "xml";
            this._exportFileDialog.FileName = "Untitled";
            this._exportFileDialog.Filter = "XML files(*.xml)|*.xml|All files(*.*)|*.*||";
            this._exportFileDialog.Title = "Export FlowChart.NET diagram";
            // 
            // _importFileDialog
            // 
            this._importFileDialog.DefaultExt = "xml";
            this._importFileDialog.Filter = "XML files(*.xml)|*.xml|All files(*.*)|*.*||";
            this._importFileDialog.Title = "Locate exported FlowChart diagrams";
            // 
            // _ermTimer
            // 
            this._ermTimer.Interval = 40;
            this._ermTimer.Tick += new System.EventHandler(this.OnERMTimer);
            // 
            // _backgroundImageList3
            // 
            this._backgroundImageList3.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._backgroundImageList3.ImageSize = new System.Drawing.Size(153, 202);
            this._backgroundImageList3.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList3.ImageStream")));
            this._backgroundImageList3.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // _backgroundImageList2
            // 
            this._backgroundImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._backgroundImageList2.ImageSize = new System.Drawing.Size(4, 128);
            this._backgroundImageList2.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList2.ImageStream")));
            this._backgroundImageList2.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // _backgroundImageList
            // 
            this._backgroundImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._backgroundImageList.ImageSize = new System.Drawing.Size(235, 156);
            this._backgroundImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList.ImageStream")));
            this._backgroundImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // _genderImageList
            // 
            this._genderImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._genderImageList.ImageSize = new System.Drawing.Size(32, 32);
            this._genderImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_genderImageList.ImageStream")));
            this._genderImageList.TransparentColor = System.Drawing.Color.Black;
            // 
            // _netImageList
            // 
            this._netImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._netImageList.ImageSize = new System.Drawing.Size(32, 32);
            this._netImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_netImageList.ImageStream")));
            this._netImageList.TransparentColor = System.Drawing.Color.Black;
            // 
            // _frameImageList
            // 
            this._frameImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this._frameImageList.ImageSize = new System.Drawing.Size(22, 22);
            this._frameImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_frameImageList.ImageStream")));
            this._frameImageList.TransparentColor = System.Drawing.Color.White;
            // 
            // _icons
            // 
            this._icons.ImageSize = new System.Drawing.Size(16, 16);
            this._icons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_icons.ImageStream")));
            this._icons.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // MainForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(734, 534);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
			this._mainPanel,
			this._mainSplitter,
			this._descriptionPanel});
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Menu = this._mainMenu;
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FlowChart.NET Demo";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.OnLoad);
            this._descriptionPanel.ResumeLayout(false);
            this._mainPanel.ResumeLayout(false);
            this._topPanel.ResumeLayout(false);
            this._infoTab.ResumeLayout(false);
            this._pageDiagram.ResumeLayout(false);
            this._ruler.ResumeLayout(false);
            this._pageCode.ResumeLayout(false);
            this._bottomPanel.ResumeLayout(false);
            this._rotationPanel.ResumeLayout(false);
            this._spanTablePannel.ResumeLayout(false);
            this._xmlPanel.ResumeLayout(false);
            this._gridLayoutPanel.ResumeLayout(false);
            this._layeredLayoutPanel.ResumeLayout(false);
            this._photoAlbumPanel.ResumeLayout(false);
            this._controlHostingPanel.ResumeLayout(false);
            this._findPathPanel.ResumeLayout(false);
            this._ermPanel.ResumeLayout(false);
            this._bigRadialPanel.ResumeLayout(false);
            this._patientPanel.ResumeLayout(false);
            this._oviewPanel.ResumeLayout(false);
            this._vesselsPanel.ResumeLayout(false);
            this._dbPanel.ResumeLayout(false);
            this._netSamplePanel.ResumeLayout(false);
            this._dialoguePanel.ResumeLayout(false);
            this._dragPanel.ResumeLayout(false);
            this._genealogyPanel.ResumeLayout(false);
            this._graphPanel.ResumeLayout(false);
            this._springLayoutPanel.ResumeLayout(false);
            this._clusteredLayoutPanel.ResumeLayout(false);
            this._treeLayoutPanel.ResumeLayout(false);
            this._leftPanel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion
	}
}
