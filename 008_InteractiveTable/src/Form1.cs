using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace InteractiveTable
{
        ///<summary>
    ///Summary description for Form1.
        ///</summary>
        public class Form1 : System.Windows.Forms.Form
    {
            private MindFusion.FlowChartX.FlowChart _flowChart;
            private System.Windows.Forms.ComboBox _comboBox;

            private System.ComponentModel.Container components = null;

            /// <summary>
            /// Together these name the cell the list edits. Here -1 and null mean none, and they
            /// are always set or cleared together.
            /// </summary>
            private int _row = -1;
            private int _col = -1;
            private MindFusion.FlowChartX.Table _table = null;

            public Form1()
            {
                //
                // Required for Windows Forms Designer support
                //
                InitializeComponent();

                // Scrolling moves the table under the combo box, which stays where it was placed,
                // so the list is hidden.
                _flowChart.HScrollBar.Scroll += new ScrollEventHandler(this.ScrollEvent);
                _flowChart.VScrollBar.Scroll += new ScrollEventHandler(this.ScrollEvent);

                Box box = _flowChart.CreateBox(5, 5, 80, 40);
                box.FillColor = Color.White;
                box.Text = "This sample shows how to use a combo "
                    + "box with values available for a table's cell. "
                    + "Draw a table here and click on its cells to "     
                    + "display the combo box.";
                // Locked keeps users from moving or editing the instruction box.
                box.Locked = true;
                box.Transparent = true;
            }

            /// <summary>
            /// Clean up any resources being used.
            /// </summary>
            protected override void Dispose( bool disposing )
        {
            if ( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

            #region Windows Form Designer generated code
            /// <summary>
            /// Required method for Designer support - do not modify 
            /// the contents of this method with the code editor.
            /// </summary>

            private void InitializeComponent()
            {
            System.Resources.ResourceManager resources = new 
                System.Resources.ResourceManager(typeof(Form1));
            this._flowChart = new MindFusion.FlowChartX.FlowChart();
            this._comboBox = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // _flowChart
            // 
            this._flowChart.ActiveMnpColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(255)));
            this._flowChart.AntiAlias = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            this._flowChart.ArrowBrush = new MindFusion.FlowChartX.SolidBrush("#FF78DCFF");
            this._flowChart.ArrowColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
            this._flowChart.ArrowPen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
            this._flowChart.BackBrush = new MindFusion.FlowChartX.SolidBrush("#FFF2FFDE");
            this._flowChart.Behavior = MindFusion.FlowChartX.BehaviorType.CreateBoxesAndTables;
            this._flowChart.BoxBrush = new MindFusion.FlowChartX.SolidBrush("#FFDCDCFF");
            this._flowChart.BoxFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
            this._flowChart.BoxPen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
            this._flowChart.CurArrowCannotCreate = System.Windows.Forms.Cursors.No;
            this._flowChart.CurArrowEnd = System.Windows.Forms.Cursors.Hand;
            this._flowChart.CurArrowStart = System.Windows.Forms.Cursors.Hand;
            this._flowChart.CurCannotCreate = System.Windows.Forms.Cursors.No;
            this._flowChart.CurHorzResize = System.Windows.Forms.Cursors.SizeWE;
            this._flowChart.CurMainDgnlResize = System.Windows.Forms.Cursors.SizeNWSE;
            this._flowChart.CurModify = System.Windows.Forms.Cursors.SizeAll;
            this._flowChart.CurPointer = System.Windows.Forms.Cursors.Arrow;
            this._flowChart.CurSecDgnlResize = System.Windows.Forms.Cursors.SizeNESW;
            this._flowChart.CurVertResize = System.Windows.Forms.Cursors.SizeNS;
            this._flowChart.DefaultControlType = typeof(System.Windows.Forms.Button);
            this._flowChart.DocExtents = ((System.Drawing.RectangleF)(resources.GetObject("_flowChart.DocExtents")));
            this._flowChart.Dock = System.Windows.Forms.DockStyle.Fill;
            this._flowChart.InplaceEditFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Regular)), System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this._flowChart.Name = "_flowChart";
            this._flowChart.Size = new System.Drawing.Size(474, 446);
            this._flowChart.TabIndex = 0;
            this._flowChart.TableBrush = new MindFusion.FlowChartX.SolidBrush("#FFFFFFFF");
            this._flowChart.CellFrameStyle = MindFusion.FlowChartX.CellFrameStyle.SingleLine;
            this._flowChart.TableColumnCount = 1;
            this._flowChart.TableFrameColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0)));
            this._flowChart.TablePen = new MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;");
            this._flowChart.TablesScrollable = true;
            this._flowChart.TextFormat.Alignment = System.Drawing.StringAlignment.Near;
            this._flowChart.TextFormat.FormatFlags = System.Drawing.StringFormatFlags.NoWrap;
            this._flowChart.TextFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None;
            this._flowChart.TextFormat.LineAlignment = System.Drawing.StringAlignment.Near;
            this._flowChart.TextFormat.Trimming = System.Drawing.StringTrimming.Character;
            this._flowChart.TableCellClicked += new MindFusion.FlowChartX.TableMouseEvent(this.OnTableCellClicked);
            this._flowChart.DocClicked += new MindFusion.FlowChartX.DocMouseEvent(this.OnDocClicked);
            this._flowChart.TableActivated += new MindFusion.FlowChartX.TableEvent(this.OnTableActivated);
            this._flowChart.TableClicked += new MindFusion.FlowChartX.TableMouseEvent(this.OnTableClicked);
            this._flowChart.Resize += new System.EventHandler(this.OnResize);
            this._flowChart.TableCreated += new MindFusion.FlowChartX.TableEvent(this._flowChart_TableCreated);
            this._flowChart.Move += new System.EventHandler(this.OnMove);
            this._flowChart.TableDeleted += new MindFusion.FlowChartX.TableEvent(this._flowChart_TableDeleted);
            this._flowChart.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnMouseDown);
            this._flowChart.Click += new System.EventHandler(this.OnFCClick);
            // 
            // _comboBox
            // 
            this._comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._comboBox.Items.AddRange(new object[] {
                                                         "",
                                                         "Bear",
                                                         "Eagle",
                                                         "Elephant",
                                                         "Mouse",
                                                         "Whale"});
            this._comboBox.Location = new System.Drawing.Point(80, 417);
            this._comboBox.Name = "_comboBox";
            this._comboBox.Size = new System.Drawing.Size(111, 21);
            this._comboBox.Sorted = true;
            this._comboBox.TabIndex = 1;
            this._comboBox.Visible = false;
            this._comboBox.SelectedIndexChanged += new System.EventHandler(this.OnItemSelected);
            this._comboBox.Leave += new System.EventHandler(this._comboBox_Leave);
            // 
            // Form1
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(474, 446);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this._comboBox,
                                                                          this._flowChart});
            this.Name = "Form1";
            this.Text = "InteractiveTable FlowChart.NET Demo";
            this.ResumeLayout(false);

            }
            #endregion

            /// <summary>
            /// The main entry point for the application.
            /// </summary>
            [STAThread]
            static void Main() 
            {
                Application.Run(new Form1());
            }

            /// <summary>
            /// This event is implemented in order to hide the active combo
            /// box when it's not needed.
            /// </summary>
            private void Reset()
            {
                _comboBox.Visible = false;
                _row = -1;
                _col = -1;
                _table = null;
            }

        private void OnDocClicked(object sender, MindFusion.FlowChartX.MousePosArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to be able to 
        /// show the active combo box in appropriate position
        /// and initialize it
        /// </summary>
        private void OnTableCellClicked(object sender, MindFusion.FlowChartX.TableMouseArgs e)
        {
            RectangleF rect = e.Table.BoundingRect;
            
            Point pt1 = _flowChart.DocToClient( new PointF(rect.Left, rect.Top) ); 
            Point pt2 = _flowChart.DocToClient( new PointF(rect.Right, rect.Bottom) ); 

            Rectangle bounds = new Rectangle( pt1.X, pt1.Y, 
                                pt2.X - pt1.X, pt2.Y - pt1.Y );
            // DocToClient gives coordinates relative to the chart. The combo box is a sibling on
            // the form, so the chart's own position in the form is added.
            bounds.Offset(_flowChart.Bounds.X, _flowChart.Bounds.Y);

            // This snaps the click to the top of its row. Integer division drops the part of a
            // row. For example, with caption 5, row height 6 and Y 20: (20 - 5) / 6 = 2, so the
            // row top is 5 + 2 * 6 = 17. ScrollY is added before converting to client space.
            float yCoord = e.Table.CaptionHeight +
                ( (int)(e.Y - e.Table.CaptionHeight) / (int) e.Table.RowHeight ) * (int) e.Table.RowHeight + _flowChart.ScrollY;
            Point p = _flowChart.DocToClient( new PointF( 0, yCoord ) );

            bounds.Offset(1, p.Y + 3);

            // Setting SelectedIndex below raises OnItemSelected, which still holds the previous
            // cell's row and column. Clearing the table first makes that handler skip the write,
            // so no cell gets the blank entry.
            _table = null;

            // Because the list is sorted, the empty entry is at index 0. The list starts blank, so
            // a cell whose text matches no entry shows nothing selected.
            _comboBox.SelectedIndex = 0;
            _row = e.Row;
            _col = e.Column;
            _table = e.Table;
            
            _comboBox.Bounds = bounds;
            _comboBox.Visible = true;

            for (int i=0; i < _comboBox.Items.Count; i++)
            {
                if (_comboBox.Items[i].ToString() == e.Table[_col, _row].Text)
                {
                    // This raises OnItemSelected with the new cell already stored, which writes
                    // the cell's own text back unchanged. Only the first equal entry is selected.
                    _comboBox.SelectedIndex = i;
                    break;
                }
            }
        }

        /// <summary>
        /// Update the table's cell when you select an item in the combo box.
        /// </summary>
        private void OnItemSelected(object sender, System.EventArgs e)
        {
            int index = _comboBox.SelectedIndex;
            // A row or column of -1 or a null table means no cell is being edited. Selection
            // changes made then must not write anywhere.
            if (_col != -1 && _row != -1 && _table != null)
            {
                _table[_col, _row].Text = _comboBox.Items[index].ToString();
            }
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnTableClicked(object sender, MindFusion.FlowChartX.TableMouseArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnTableActivated(object sender, MindFusion.FlowChartX.TableEventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnFCClick(object sender, System.EventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnMove(object sender, System.EventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnResize(object sender, System.EventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void OnMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            Reset();
        }
    
        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        public void ScrollEvent(object sender, System.Windows.Forms.ScrollEventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void _comboBox_Leave(object sender, System.EventArgs e)
        {
            // Does the same as Reset, when focus leaves the list.
            _comboBox.Visible = false;
            _row = -1;
            _col = -1;
            _table = null;
        }

        /// <summary>
        /// This event is implemented in order to hide the active combo
        /// box when it's not needed.
        /// </summary>
        private void _flowChart_TableDeleted(object sender, MindFusion.FlowChartX.TableEventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// This event is implemented in order to adjust the
        /// created table's column width.
        /// </summary>
        private void _flowChart_TableCreated(object sender, MindFusion.FlowChartX.TableEventArgs e)
        {
            // Minus 1 keeps the one column inside the table's frame. The designer sets
            // TableColumnCount to 1, so Columns[0] exists.
            e.Table.ColumnWidth = e.Table.BoundingRect.Width - 1;
            e.Table.Columns[0].ColumnStyle = MindFusion.FlowChartX.ColumnStyle.AutoWidth;
        }

    }
}
