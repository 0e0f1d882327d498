/*
 * Edits one class diagram held on a FlowChart control. Toolbar buttons add class, interface, enum
 * and note shapes, or choose the style of the arrows drawn next, and a right-click menu edits the
 * rows of a table. The Diagram setter loads the chart from the diagram's Data string and syncs the
 * zoom list, while Save writes the chart back only when it has changed, and the Closing handler
 * calls Save. A right-click stores the clicked table and row, and the menu handlers act on that
 * stored pair. An arrow that touches a note box attaches the box to the object at the other end.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.FlowChartX;
using ColumnStyle = MindFusion.FlowChartX.ColumnStyle;

namespace SWDesigner
{
	public partial class DiagramForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.ToolTip _tooltip;
		private System.Windows.Forms.ImageList _icons;
		private System.Windows.Forms.Panel _pnlTools;
		private System.Windows.Forms.Button _btnNewClass;
		private System.Windows.Forms.ComboBox _cbZoom;
		private System.Windows.Forms.Button _btnDelete;
		private System.Windows.Forms.Button _btnNewIface;
		private System.Windows.Forms.Button _btnNewEnum;
		private System.Windows.Forms.Button _btnDerive;
		private System.Windows.Forms.Button _btnCompose;
		private System.Windows.Forms.Button _btnLinkNotation;
		private System.Windows.Forms.Button _btnNotation;
		private MindFusion.FlowChartX.FlowChart _fc;
		private System.Windows.Forms.ContextMenu _cmenu;
		private System.Windows.Forms.MenuItem _menuUp;
		private System.Windows.Forms.MenuItem _menuDown;
		private System.Windows.Forms.MenuItem _menuDelete;
		private System.Windows.Forms.MenuItem _menuSep;
		private System.Windows.Forms.MenuItem _menuInsert;
		private System.ComponentModel.IContainer components;

		private Diagram	_diagram;
		/// <summary>
		/// Italic and bold variants of the chart font, created in the constructor and disposed in
		/// Dispose.
		/// </summary>
		private Font	_fntIface;
		private Font	_fntEnum;
		/// <summary>
		/// Table and row captured by the last right-click in _fc_TableClicked; every context menu
		/// handler reads these, so a right-click must come first.
		/// </summary>
		private Table	_obj;
		private int		_r;

		public DiagramForm()
		{
			InitializeComponent();
			
			// Index 3 is the 100 entry in the zoom table of _cbZoom_SelectedIndexChanged.
			_cbZoom.SelectedIndex = 3;

			Font fnt = _fc.Font;
			_fntIface = new Font(fnt.FontFamily, fnt.Size, FontStyle.Italic, fnt.Unit);
			_fntEnum  = new Font(fnt.FontFamily, fnt.Size, FontStyle.Bold	, fnt.Unit);

			_fc.ShowDisabledHandles = false;
			_fc.Selection.Style = SelectionStyle.ResizeHandlesAlways;
		}

		public Diagram Diagram
		{
			set
			{
				_diagram = value;
				// Empty Data marks a diagram with nothing saved yet, so the chart keeps its blank
				// state.
				if ( _diagram.Data != "" )
				{
					_fc.LoadFromString(_diagram.Data);
				}
				// Selects the combo item whose text equals the loaded zoom, for example 150
				// selects "150". If no item matches, the previous selection stays.
				string zoom = _fc.ZoomFactor.ToString();
				for ( int i=0; i<_cbZoom.Items.Count; i++ )
				{
					if ( (string)_cbZoom.Items[i] == zoom )
					{
						_cbZoom.SelectedIndex = i; break;
					}
				}
			}

			get
			{
				return _diagram;
			}
		}

		public void Save()
		{
			// Nothing happens when the chart is unchanged or no diagram is bound; otherwise the
			// saved string replaces Data.
			if ( _fc.Dirty && _diagram != null )
			{
				_diagram.Data = _fc.SaveToString(true);
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null)
			{
				components.Dispose();
			}
			if( disposing )
			{
				_fntIface.Dispose();
				_fntEnum.Dispose();
			}
			base.Dispose( disposing );
		}

		private void DiagramForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			Save();
		}

		private void _cbZoom_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Each combo index maps by position to a zoom percentage, so the combo must list these
			// five values in this order. An index of -1 means no selection and is ignored.
			short[] vals = new short[] {10, 25, 50, 100, 150};

			if ( _cbZoom.SelectedIndex == -1 ) return;

			_fc.ZoomFactor = vals[_cbZoom.SelectedIndex];
		}

		private void _btnNewClass_Click(object sender, System.EventArgs e)
		{
			// New tables start at 10,10, are 30 wide and only tall enough for the caption plus 2,
			// so they show no rows until rows are inserted. Only the expander handle is enabled.
			Table tbl = _fc.CreateTable(10, 10, 30, _fc.TableCaptionHeight+2);
			tbl.Caption = "Class";

			tbl.Columns[0].ColumnStyle = ColumnStyle.Plain;
			tbl.AnchorPattern = AnchorPattern.TopInBottomOut;
			tbl.EnabledHandles = Handles.Expander;
		}

		private void _btnNewIface_Click(object sender, System.EventArgs e)
		{
			Table tbl = _fc.CreateTable(10, 10, 30, _fc.TableCaptionHeight+2);
			tbl.Font = _fntIface;
			tbl.Caption = "Interface";

			tbl.Columns[0].ColumnStyle = ColumnStyle.Plain;
			tbl.AnchorPattern = AnchorPattern.TopInBottomOut;
			tbl.FillColor = Color.FromArgb(150, Color.LightSteelBlue);
			tbl.EnabledHandles = Handles.Expander;
		}

		private void _btnNewEnum_Click(object sender, System.EventArgs e)
		{
			// Unlike the class and interface tables, an enum gets no anchor pattern.
			Table tbl = _fc.CreateTable(10, 10, 30, _fc.TableCaptionHeight+2);
			tbl.Font = _fntEnum;
			tbl.Caption = "Enum";

			tbl.Columns[0].ColumnStyle = ColumnStyle.Plain;
			tbl.FillColor = Color.FromArgb(150, Color.PaleGoldenrod);
			tbl.EnabledHandles = Handles.Expander;
		}

		private void _btnNotation_Click(object sender, System.EventArgs e)
		{
			Box box = _fc.CreateBox(10, 10, 25, 15);
			box.Brush = new LinearGradientBrush(Color.FromArgb(100, Color.White), Color.PaleGreen, 30);
			box.Text  = "<note>";
			box.Pen   = new MindFusion.FlowChartX.Pen(Color.Black, 0);
			// The compound array splits the outline into two bands, one at each edge of the pen.
			box.Pen.CompoundArray = new float[] {0, 0.1f, 0.9f, 1};
			box.TextFormat.Alignment = StringAlignment.Near;
			box.TextFormat.LineAlignment = StringAlignment.Near;
		}

		private void _fc_TableClicked(object sender, MindFusion.FlowChartX.TableMouseArgs e)
		{
			if ( e.Button == System.Windows.Forms.MouseButtons.Right )
			{
				_obj = e.Table;
				_r	 = e.Row;
				// A click outside any row gives a negative row, which becomes RowCount. Insert
				// then appends at the end, while Up, Down and Delete do nothing.
				if ( _r < 0 ) _r = _obj.RowCount;

				// e.X and e.Y are relative to the table, so the table's top-left corner is added
				// to reach document coordinates before converting to client pixels.
				_cmenu.Show(_fc, _fc.DocToClient(new PointF(e.X + _obj.BoundingRect.X, e.Y + _obj.BoundingRect.Y)));
			}
		}

		private void _menuUp_Click(object sender, System.EventArgs e)
		{
			// Swaps only the column 0 text with the row above; row 0 cannot move up.
			if ( _r > 0 && _r < _obj.RowCount )
			{
				string text = _obj[0, _r-1].Text;
				_obj[0, _r-1].Text = _obj[0, _r].Text;
				_obj[0, _r].Text = text;
			}
		}

		private void _menuDown_Click(object sender, System.EventArgs e)
		{
			// Swaps with the row below; the last row, or _r equal to RowCount, is left alone.
			if ( _r < _obj.RowCount-1 )
			{
				string text = _obj[0, _r+1].Text;
				_obj[0, _r+1].Text = _obj[0, _r].Text;
				_obj[0, _r].Text = text;
			}
		}

		private void _menuInsert_Click(object sender, System.EventArgs e)
		{
			_obj.InsertRow(_r);
			_obj[0, _r].Text = "<item>";

			// Grows the bounds by one row height so the new row stays visible: 3 rows of height h
			// become 4, and the table gains h in height.
			RectangleF rc = _obj.BoundingRect;
			rc.Height += _obj.RowHeight;
			_obj.BoundingRect = rc;
		}

		private void _menuDelete_Click(object sender, System.EventArgs e)
		{
			// _r equal to RowCount, set by a click outside the rows, has no row to delete.
			if ( _r >= _obj.RowCount ) return;

			_obj.DeleteRow(_r);

			// Shrinks the bounds by one row height to match the removed row.
			RectangleF rc = _obj.BoundingRect;
			rc.Height -= _obj.RowHeight;
			_obj.BoundingRect = rc;
		}

		private void _btnDelete_Click(object sender, System.EventArgs e)
		{
			// Keeps deleting the first selected object until the selection is empty.
			while ( _fc.Selection.Objects.Count > 0 )
				_fc.DeleteObject(_fc.Selection.Objects[0]);
		}

		private void _btnDerive_Click(object sender, System.EventArgs e)
		{
			// Sets chart defaults for arrows drawn afterwards and leaves existing arrows as they
			// are: inheritance arrows are 3-segment cascading arrows that start vertically.
			_fc.ArrowHead = ArrowHead.InheritanceArrow;
			_fc.ArrowStyle = ArrowStyle.Cascading;
			_fc.ArrowSegments = 3;
			_fc.PrpArrowStartOrnt = MindFusion.FlowChartX.Orientation.Vertical;
		}

		private void _btnCompose_Click(object sender, System.EventArgs e)
		{
			// Composition arrows use a filled diamond and start horizontally.
			_fc.ArrowHead = ArrowHead.DiamondFill;
			_fc.ArrowStyle = ArrowStyle.Cascading;
			_fc.ArrowSegments = 3;
			_fc.PrpArrowStartOrnt = MindFusion.FlowChartX.Orientation.Horizontal;
		}

		private void _btnLinkNotation_Click(object sender, System.EventArgs e)
		{
			// Note links are plain single-segment lines without a head.
			_fc.ArrowHead = ArrowHead.None;
			_fc.ArrowStyle = ArrowStyle.Polyline;
			_fc.ArrowSegments = 1;
		}

		private void _fc_ArrowCreated(object sender, MindFusion.FlowChartX.ArrowEventArgs e)
		{
			Box tail = null;
			ChartObject other = null;
			
			// When both ends are boxes, the destination check runs last and wins, so the origin
			// becomes the other end.
			if ( e.Arrow.Origin is Box ) 
			{ 
				tail = (Box)e.Arrow.Origin; 
				other = e.Arrow.Destination;
			}
			if ( e.Arrow.Destination is Box ) 
			{ 
				tail = (Box)e.Arrow.Destination; 
				other = e.Arrow.Origin;
			}
			// The other end gets a subordinate group, created on first use, and the note box is
			// attached to its corner 0 so that it moves with that object.
			if (tail != null)
			{
				if (other.SubordinateGroup == null) 
					_fc.CreateGroup(other);
				other.SubordinateGroup.AttachToCorner(tail, 0);
			}
		}

		private void _fc_ArrowDeleted(object sender, MindFusion.FlowChartX.ArrowEventArgs e)
		{
			Box tail = null;
			ChartObject other = null;
			
			if ( e.Arrow.Origin is Box ) 
			{ 
				tail = (Box)e.Arrow.Origin; 
				other = e.Arrow.Destination;
			}
			if ( e.Arrow.Destination is Box ) 
			{ 
				tail = (Box)e.Arrow.Destination; 
				other = e.Arrow.Origin;
			}
			// Detaches the note only while the other end still has a group; the group itself is
			// kept.
			if (tail != null && other.SubordinateGroup != null)
			{
				other.SubordinateGroup.Detach(tail);
			}
		}
	}
}
