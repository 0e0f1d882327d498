/*
 * Implements a modal dialog that edits a class drawn as a FlowChartX Table. Assigning EditedClass
 * fills the name box, fills the base and derived lists from the table's arrows, and fills the
 * method and property lists from the table's rows. The user changes those lists with add, delete
 * and move buttons, and with an edit box tied to the selected row. Only the OK click handler
 * writes back: it renames the table and rebuilds its rows from the lists. Cancel leaves the table
 * as it was.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;

namespace FCDemoNET
{
	public class ClassInfoForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _derivedLabel;
		private System.Windows.Forms.Label _baseLabel;
		private System.Windows.Forms.ListBox _baseList;
		private System.Windows.Forms.ListBox _derivedList;
		private System.Windows.Forms.ImageList _imageList;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ListBox _methodList;
		private System.Windows.Forms.Button _addMethodBtn;
		private System.Windows.Forms.Button _delMethodBtn;
		private System.Windows.Forms.Button _downMethodBtn;
		private System.Windows.Forms.Button _upMethodBtn;
		private System.Windows.Forms.Label _lbMethods;
		private System.Windows.Forms.Label _lbProperties;
		private System.Windows.Forms.TextBox _methodEdit;
		private System.Windows.Forms.Button _addPropertyBtn;
		private System.Windows.Forms.ListBox _propertyList;
		private System.Windows.Forms.Button _delPropertyBtn;
		private System.Windows.Forms.Button _upPropertyBtn;
		private System.Windows.Forms.Button _downPropertyBtn;
		private System.Windows.Forms.TextBox _propertyEdit;

		// Edited class
		private MindFusion.FlowChartX.Table _editedClass;

		public ClassInfoForm()
		{
			InitializeComponent();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			ResourceManager resources = new ResourceManager(typeof(ClassInfoForm));
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._derivedLabel = new System.Windows.Forms.Label();
			this._baseLabel = new System.Windows.Forms.Label();
			this._baseList = new System.Windows.Forms.ListBox();
			this._derivedList = new System.Windows.Forms.ListBox();
			this._lbMethods = new System.Windows.Forms.Label();
			this._methodList = new System.Windows.Forms.ListBox();
			this._addMethodBtn = new System.Windows.Forms.Button();
			this._imageList = new System.Windows.Forms.ImageList(this.components);
			this._delMethodBtn = new System.Windows.Forms.Button();
			this._downMethodBtn = new System.Windows.Forms.Button();
			this._upMethodBtn = new System.Windows.Forms.Button();
			this._methodEdit = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this._addPropertyBtn = new System.Windows.Forms.Button();
			this._propertyList = new System.Windows.Forms.ListBox();
			this._lbProperties = new System.Windows.Forms.Label();
			this._delPropertyBtn = new System.Windows.Forms.Button();
			this._upPropertyBtn = new System.Windows.Forms.Button();
			this._downPropertyBtn = new System.Windows.Forms.Button();
			this._propertyEdit = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(7, 20);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(46, 14);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(62, 17);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(154, 20);
			this._nameEdit.TabIndex = 1;
			this._nameEdit.Text = "";
			// 
			// _derivedLabel
			// 
			this._derivedLabel.Location = new System.Drawing.Point(224, 56);
			this._derivedLabel.Name = "_derivedLabel";
			this._derivedLabel.Size = new System.Drawing.Size(113, 14);
			this._derivedLabel.TabIndex = 2;
			this._derivedLabel.Text = "Derived classes:";
			// 
			// _baseLabel
			// 
			this._baseLabel.Location = new System.Drawing.Point(7, 51);
			this._baseLabel.Name = "_baseLabel";
			this._baseLabel.Size = new System.Drawing.Size(112, 14);
			this._baseLabel.TabIndex = 2;
			this._baseLabel.Text = "Base classes:";
			// 
			// _baseList
			// 
			this._baseList.Location = new System.Drawing.Point(7, 72);
			this._baseList.Name = "_baseList";
			this._baseList.Size = new System.Drawing.Size(209, 82);
			this._baseList.TabIndex = 3;
			// 
			// _derivedList
			// 
			this._derivedList.Location = new System.Drawing.Point(224, 72);
			this._derivedList.Name = "_derivedList";
			this._derivedList.Size = new System.Drawing.Size(208, 82);
			this._derivedList.TabIndex = 3;
			// 
			// _lbMethods
			// 
			this._lbMethods.Location = new System.Drawing.Point(7, 168);
			this._lbMethods.Name = "_lbMethods";
			this._lbMethods.Size = new System.Drawing.Size(209, 14);
			this._lbMethods.TabIndex = 2;
			this._lbMethods.Text = "Methods:";
			// 
			// _methodList
			// 
			this._methodList.IntegralHeight = false;
			this._methodList.Location = new System.Drawing.Point(7, 190);
			this._methodList.Name = "_methodList";
			this._methodList.Size = new System.Drawing.Size(185, 98);
			this._methodList.TabIndex = 4;
			this._methodList.SelectedIndexChanged += new System.EventHandler(this.OnMethodChanged);
			// 
			// _addMethodBtn
			// 
			this._addMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._addMethodBtn.ImageIndex = 0;
			this._addMethodBtn.ImageList = this._imageList;
			this._addMethodBtn.Location = new System.Drawing.Point(192, 192);
			this._addMethodBtn.Name = "_addMethodBtn";
			this._addMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._addMethodBtn.TabIndex = 5;
			this._addMethodBtn.Click += new System.EventHandler(this.OnAddMethodBtn);
			// 
			// _imageList
			// 
			this._imageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this._imageList.ImageSize = new System.Drawing.Size(16, 16);
			this._imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_imageList.ImageStream")));
			this._imageList.TransparentColor = System.Drawing.Color.White;
			// 
			// _delMethodBtn
			// 
			this._delMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._delMethodBtn.ImageIndex = 1;
			this._delMethodBtn.ImageList = this._imageList;
			this._delMethodBtn.Location = new System.Drawing.Point(192, 216);
			this._delMethodBtn.Name = "_delMethodBtn";
			this._delMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._delMethodBtn.TabIndex = 5;
			this._delMethodBtn.Click += new System.EventHandler(this.OnDelMethodBtn);
			// 
			// _downMethodBtn
			// 
			this._downMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._downMethodBtn.ImageIndex = 3;
			this._downMethodBtn.ImageList = this._imageList;
			this._downMethodBtn.Location = new System.Drawing.Point(192, 264);
			this._downMethodBtn.Name = "_downMethodBtn";
			this._downMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._downMethodBtn.TabIndex = 5;
			this._downMethodBtn.Click += new System.EventHandler(this.OnDownMethodBtn);
			// 
			// _upMethodBtn
			// 
			this._upMethodBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._upMethodBtn.ImageIndex = 2;
			this._upMethodBtn.ImageList = this._imageList;
			this._upMethodBtn.Location = new System.Drawing.Point(192, 240);
			this._upMethodBtn.Name = "_upMethodBtn";
			this._upMethodBtn.Size = new System.Drawing.Size(24, 24);
			this._upMethodBtn.TabIndex = 5;
			this._upMethodBtn.Click += new System.EventHandler(this.OnUpMethodBtn);
			// 
			// _methodEdit
			// 
			this._methodEdit.Location = new System.Drawing.Point(7, 296);
			this._methodEdit.Name = "_methodEdit";
			this._methodEdit.Size = new System.Drawing.Size(209, 20);
			this._methodEdit.TabIndex = 6;
			this._methodEdit.Text = "";
			this._methodEdit.TextChanged += new System.EventHandler(this.OnMethodTextChanged);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(159, 344);
			this._okBtn.Name = "_okBtn";
			this._okBtn.Size = new System.Drawing.Size(62, 20);
			this._okBtn.TabIndex = 7;
			this._okBtn.Text = "OK";
			this._okBtn.Click += new System.EventHandler(this.OnOkBtn);
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(230, 344);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.Size = new System.Drawing.Size(62, 20);
			this._cancelBtn.TabIndex = 8;
			this._cancelBtn.Text = "Cancel";
			// 
			// _addPropertyBtn
			// 
			this._addPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._addPropertyBtn.ImageIndex = 0;
			this._addPropertyBtn.ImageList = this._imageList;
			this._addPropertyBtn.Location = new System.Drawing.Point(408, 192);
			this._addPropertyBtn.Name = "_addPropertyBtn";
			this._addPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._addPropertyBtn.TabIndex = 5;
			this._addPropertyBtn.Click += new System.EventHandler(this.OnAddPropertyBtn);
			// 
			// _propertyList
			// 
			this._propertyList.IntegralHeight = false;
			this._propertyList.Location = new System.Drawing.Point(224, 192);
			this._propertyList.Name = "_propertyList";
			this._propertyList.Size = new System.Drawing.Size(185, 98);
			this._propertyList.TabIndex = 4;
			this._propertyList.SelectedIndexChanged += new System.EventHandler(this.OnPropertyChanged);
			// 
			// _lbProperties
			// 
			this._lbProperties.Location = new System.Drawing.Point(224, 168);
			this._lbProperties.Name = "_lbProperties";
			this._lbProperties.Size = new System.Drawing.Size(208, 14);
			this._lbProperties.TabIndex = 2;
			this._lbProperties.Text = "Properties:";
			// 
			// _delPropertyBtn
			// 
			this._delPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._delPropertyBtn.ImageIndex = 1;
			this._delPropertyBtn.ImageList = this._imageList;
			this._delPropertyBtn.Location = new System.Drawing.Point(408, 216);
			this._delPropertyBtn.Name = "_delPropertyBtn";
			this._delPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._delPropertyBtn.TabIndex = 5;
			this._delPropertyBtn.Click += new System.EventHandler(this.OnDelPropertyBtn);
			// 
			// _upPropertyBtn
			// 
			this._upPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._upPropertyBtn.ImageIndex = 2;
			this._upPropertyBtn.ImageList = this._imageList;
			this._upPropertyBtn.Location = new System.Drawing.Point(408, 240);
			this._upPropertyBtn.Name = "_upPropertyBtn";
			this._upPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._upPropertyBtn.TabIndex = 5;
			this._upPropertyBtn.Click += new System.EventHandler(this.OnUpPropertyBtn);
			// 
			// _downPropertyBtn
			// 
			this._downPropertyBtn.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this._downPropertyBtn.ImageIndex = 3;
			this._downPropertyBtn.ImageList = this._imageList;
			this._downPropertyBtn.Location = new System.Drawing.Point(408, 264);
			this._downPropertyBtn.Name = "_downPropertyBtn";
			this._downPropertyBtn.Size = new System.Drawing.Size(24, 24);
			this._downPropertyBtn.TabIndex = 5;
			this._downPropertyBtn.Click += new System.EventHandler(this.OnDownPropertyBtn);
			// 
			// _propertyEdit
			// 
			this._propertyEdit.Location = new System.Drawing.Point(224, 296);
			this._propertyEdit.Name = "_propertyEdit";
			this._propertyEdit.Size = new System.Drawing.Size(209, 20);
			this._propertyEdit.TabIndex = 6;
			this._propertyEdit.Text = "";
			this._propertyEdit.TextChanged += new System.EventHandler(this.OnPropertyTextChanged);
			// 
			// ClassInfoForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(442, 367);
			this.Controls.Add(this._cancelBtn);
			this.Controls.Add(this._okBtn);
			this.Controls.Add(this._methodEdit);
			this.Controls.Add(this._addMethodBtn);
			this.Controls.Add(this._methodList);
			this.Controls.Add(this._baseList);
			this.Controls.Add(this._derivedLabel);
			this.Controls.Add(this._nameEdit);
			this.Controls.Add(this._nameLabel);
			this.Controls.Add(this._baseLabel);
			this.Controls.Add(this._derivedList);
			this.Controls.Add(this._lbMethods);
			this.Controls.Add(this._delMethodBtn);
			this.Controls.Add(this._downMethodBtn);
			this.Controls.Add(this._upMethodBtn);
			this.Controls.Add(this._addPropertyBtn);
			this.Controls.Add(this._propertyList);
			this.Controls.Add(this._lbProperties);
			this.Controls.Add(this._delPropertyBtn);
			this.Controls.Add(this._upPropertyBtn);
			this.Controls.Add(this._downPropertyBtn);
			this.Controls.Add(this._propertyEdit);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ClassInfoForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Class Information";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Shared by the method and property handlers. Each handler sets it while writing to the
		/// paired control, so the change event that write raises returns without copying the value
		/// back again.
		/// </summary>
		private bool cycleProtect = false;
		private void OnMethodChanged(object sender, System.EventArgs e)
		{
			if (!cycleProtect && _methodList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_methodEdit.Text = (string)_methodList.SelectedItem;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Keeps the selected list row equal to the edit box as the user types. With no row
		/// selected, typing changes nothing in the list.
		/// </summary>
		private void OnMethodTextChanged(object sender, System.EventArgs e)
		{
			if (!cycleProtect && _methodList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_methodList.Items[_methodList.SelectedIndex] = _methodEdit.Text;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Selecting the new placeholder row copies its text into the edit box, so it can be typed
		/// over at once.
		/// </summary>
		private void OnAddMethodBtn(object sender, System.EventArgs e)
		{
			_methodList.Items.Add("method(...)");
			_methodList.SelectedIndex = _methodList.Items.Count - 1;
		}

		private void OnDelMethodBtn(object sender, System.EventArgs e)
		{
			int sel;
			if ((sel = _methodList.SelectedIndex) >= 0)
			{
				_methodList.Items.RemoveAt(_methodList.SelectedIndex);
				// Selecting the row that took its place (the new last row when the last was
				// deleted) copies its text into the edit box.
				_methodList.SelectedIndex = Math.Min(sel, _methodList.Items.Count - 1);
			}
		}

		/// <summary>
		/// Swaps the selected row with the one above and moves the selection with it. Row 0 cannot
		/// move up.
		/// </summary>
		private void OnUpMethodBtn(object sender, System.EventArgs e)
		{
			if (_methodList.SelectedIndex > 0)
			{
				int sel = _methodList.SelectedIndex;
				string item = (string)_methodList.Items[sel];
				_methodList.Items[sel] = _methodList.Items[sel - 1];
				_methodList.Items[sel - 1] = item;
				_methodList.SelectedIndex--;
			}
		}

		/// <summary>
		/// Swaps the selected row with the one below. The last row and the no-selection case (-1)
		/// are excluded.
		/// </summary>
		private void OnDownMethodBtn(object sender, System.EventArgs e)
		{
			if (_methodList.SelectedIndex >= 0 && _methodList.SelectedIndex < _methodList.Items.Count - 1)
			{
				int sel = _methodList.SelectedIndex;
				string item = (string)_methodList.Items[sel];
				_methodList.Items[sel] = _methodList.Items[sel + 1];
				_methodList.Items[sel + 1] = item;
				_methodList.SelectedIndex++;
			}
		}

		private void OnPropertyChanged(object sender, System.EventArgs e)
		{
			if (!cycleProtect && _propertyList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_propertyEdit.Text = (string)_propertyList.SelectedItem;
				cycleProtect = false;
			}
		}

		private void OnAddPropertyBtn(object sender, System.EventArgs e)
		{
			_propertyList.Items.Add("property");
			_propertyList.SelectedIndex = _propertyList.Items.Count - 1;
		}

		private void OnDelPropertyBtn(object sender, System.EventArgs e)
		{
			int sel;
			if ((sel = _propertyList.SelectedIndex) >= 0)
			{
				_propertyList.Items.RemoveAt(_propertyList.SelectedIndex);
				_propertyList.SelectedIndex = Math.Min(sel, _propertyList.Items.Count - 1);
			}
		}

		private void OnUpPropertyBtn(object sender, System.EventArgs e)
		{
			if (_propertyList.SelectedIndex > 0)
			{
				int sel = _propertyList.SelectedIndex;
				string item = (string)_propertyList.Items[sel];
				_propertyList.Items[sel] = _propertyList.Items[sel - 1];
				_propertyList.Items[sel - 1] = item;
				_propertyList.SelectedIndex--;
			}
		}

		private void OnDownPropertyBtn(object sender, System.EventArgs e)
		{
			if (_propertyList.SelectedIndex >= 0 && _propertyList.SelectedIndex < _propertyList.Items.Count - 1)
			{
				int sel = _propertyList.SelectedIndex;
				string item = (string)_propertyList.Items[sel];
				_propertyList.Items[sel] = _propertyList.Items[sel + 1];
				_propertyList.Items[sel + 1] = item;
				_propertyList.SelectedIndex++;
			}
		}

		private void OnPropertyTextChanged(object sender, System.EventArgs e)
		{
			if (!cycleProtect && _propertyList.SelectedIndex >= 0)
			{
				cycleProtect = true;
				_propertyList.Items[_propertyList.SelectedIndex] = _propertyEdit.Text;
				cycleProtect = false;
			}
		}

		/// <summary>
		/// Must be set once, before the dialog is shown. The lists are appended to, never cleared,
		/// and the value must not be null because its Caption is read right away. Origins of
		/// incoming arrows are listed as base classes, and destinations of outgoing arrows as
		/// derived classes. Only ends that are Tables are listed.
		/// </summary>
		public MindFusion.FlowChartX.Table EditedClass
		{
			set
			{
				_editedClass = value;
				_nameEdit.Text = _editedClass.Caption;

				MindFusion.FlowChartX.ArrowCollection incoming = _editedClass.IncomingArrows;
				if (incoming != null)
				{
					foreach (MindFusion.FlowChartX.Arrow arrow in incoming)
					{
						if (arrow.Origin is MindFusion.FlowChartX.Table)
							_baseList.Items.Add((arrow.Origin as MindFusion.FlowChartX.Table).Caption);
					}
				}

				MindFusion.FlowChartX.ArrowCollection outgoing = _editedClass.OutgoingArrows;
				if (outgoing != null)
				{
					foreach (MindFusion.FlowChartX.Arrow arrow in outgoing)
					{
						if (arrow.Destination is MindFusion.FlowChartX.Table)
							_derivedList.Items.Add((arrow.Destination as MindFusion.FlowChartX.Table).Caption);
					}
				}

				// Header rows split the table into sections, and the text is read from column 1.
				// For rows [Methods header, a, b, Properties header, c], a and b fall in section 1
				// and become methods, and c in section 2 becomes a property. Rows before any
				// header also go to properties.
				int section = 0;
				for (int row=0; row<_editedClass.RowCount; ++row)
				{
					if (_editedClass.Rows[row].Header)
					{
						++section;
					}
					else
					{
						// methods
						if (section == 1)
						{
							_methodList.Items.Add(_editedClass[1, row].Text);
						}
						else
						// properties
						{
							_propertyList.Items.Add(_editedClass[1, row].Text);
						}
					}
				}
				// The edit box is filled directly as well as through the selection event, so the
				// first method shows even if no event fires.
				if (_methodList.Items.Count > 0)
				{
					_methodList.SelectedIndex = 0;
					_methodEdit.Text = (string)_methodList.Items[0];
				}
			}
		}

		/// <summary>
		/// Runs before the dialog closes with the OK result. It writes the caption and replaces
		/// every row of the table.
		/// </summary>
		private void OnOkBtn(object sender, System.EventArgs e)
		{
			if (_editedClass != null)
			{
				// store name
				_editedClass.Caption = _nameEdit.Text;

				// store methods and properties
				int rows = _methodList.Items.Count + _propertyList.Items.Count + 2;
				int y = 0;
				// Sized first to zero, then to two columns and the computed row count.
				_editedClass.RedimTable(0, 0);
				_editedClass.RedimTable(2, rows);

				// Each header cell spans both columns and uses the bold markup the table text
				// accepts.
				_editedClass[0, y].ColumnSpan = 2;
				_editedClass[0, y].Text = "<b>Methods</b>";
				_editedClass.Rows[y].Header = true;
				++y;
				// Column 0 is only as wide as a row is high. It holds just the picture position
				// for each entry, while column 1 holds the text.
				_editedClass.Columns[0].Width = _editedClass.RowHeight;
				foreach (string method in _methodList.Items)
				{
					_editedClass[0, y].PicturePos = MindFusion.FlowChartX.ImageAlign.ImageBefore;
					_editedClass[1, y].Text = method;
					++y;
				}

				_editedClass[0, y].ColumnSpan = 2;
				_editedClass[0, y].Text = "<b>Properties</b>";
				_editedClass.Rows[y].Header = true;
				++y;
				foreach (string property in _propertyList.Items)
				{
					_editedClass[0, y].PicturePos = MindFusion.FlowChartX.ImageAlign.ImageBefore;
					_editedClass[1, y].Text = property;
					++y;
				}
			}
		}
	}
}
