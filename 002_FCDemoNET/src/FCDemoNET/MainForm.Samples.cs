/*
 * Hosts the program's entry point and the handlers that switch the chart among its samples and
 * give each sample its own behaviour. OnSubChartChanged does most of the work. It reads the step
 * from _stepsList and the index of the selected tab, loads a saved chart or builds one in code,
 * and picks a description text by index. It then shows only the option panel for that step and
 * tab, and refreshes the overview and source view. The other handlers read the same step and tab
 * pair to decide whether to act, so creating, deactivating or clicking an item does different
 * things in different samples. The button handlers at the end act on the current chart: they build
 * tables, add fields or start a path-trace animation.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// Summary description for MainForm.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{	
		/// <summary>
		/// Windows Forms needs a single-threaded apartment for OLE features such as drag and drop
		/// and the hosted ActiveX browser used below.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Runs the message loop on the main form and returns once that form closes.
			Application.Run(new MainForm());
		}

		/// <summary>
		/// True only while OnSplitterMoved writes the clamped position back.
		/// </summary>
		private bool _splitterSnapping = false;

		private void OnSplitterMoved(object sender, System.Windows.Forms.SplitterEventArgs e)
		{
			// The second vertical splitter may never go past 87 pixels, so any drag beyond that is
			// snapped back to 87. Setting SplitPosition raises SplitterMoved again, hence the guard.
			if (_vSplitter2.SplitPosition > 87 && !_splitterSnapping)
			{
				_splitterSnapping = true;
				_vSplitter2.SplitPosition = 87;
				_splitterSnapping = false;
			}
		}

		private void OnStepChanged(object sender, System.EventArgs e)
		{
			// The index is cast straight to Step, so the list's items must be in the same order as
			// the enum; with nothing selected, -1 becomes a Step outside the named values.
			ChangeStep((Step)_stepsList.SelectedIndex);
		}

		/// <summary>
		/// These four overloads exist because the chart raises activation events with different
		/// argument types; all of them just refresh the selected-object display.
		/// </summary>
		private void OnActiveChanged(object sender, MindFusion.FlowChartX.ArrowEventArgs e)
		{
			UpdateSelectedObject();
		}

		private void OnActiveChanged(object sender, MindFusion.FlowChartX.BoxEventArgs e)
		{
			UpdateSelectedObject();
		}

		private void OnActiveChanged(object sender, MindFusion.FlowChartX.TableEventArgs e)
		{
			UpdateSelectedObject();
		}

		private void OnActiveChanged(object sender, MindFusion.FlowChartX.ControlHostEventArgs e)
		{
			UpdateSelectedObject();
		}

		private void OnBoxCreated(object sender, MindFusion.FlowChartX.BoxEventArgs e)
		{
			Step step = (Step)this._stepsList.SelectedIndex;
			int theTab = this._tab.SelectedIndex;

			// Tab 4 under Arrows is the Vessels sample in the switch of OnSubChartChanged.
			if (step == Step.Arrows && theTab == 4)
			{
				// The Tag holds a boxed float 0, not an int, so any code that reads it back must
				// unbox it as float; full custom drawing hands the box's painting to the form's
				// draw handler.
				e.Box.Tag = 0.0f;
				e.Box.CustomDraw = CustomDraw.Full;
			}
		}

		private void OnArrowCreated(object sender, MindFusion.FlowChartX.ArrowEventArgs e)
		{
			Step step = (Step)this._stepsList.SelectedIndex;
			int theTab = this._tab.SelectedIndex;

			// Tab 4 under Layouts is the Grid Layout sample.
			if (step == Step.Layouts && theTab == 4)
			{
				// Cloning gives the head its own pen, so clearing the compound lines and zeroing
				// the width below changes only the head and leaves the shaft pen as it was.
				e.Arrow.HeadPen = e.Arrow.Pen.Clone() as MindFusion.FlowChartX.Pen;
				e.Arrow.HeadPen.CompoundArray = null;
				e.Arrow.HeadPen.Width = 0.0f;
			}
			else
				if (step == Step.Arrows && theTab == 4)
			{
				// Same float Tag and full custom drawing as new boxes in the Vessels sample, so
				// arrows and boxes are handled alike there.
				e.Arrow.Tag = 0.0f;
				e.Arrow.CustomDraw = CustomDraw.Full;
			}
		}

		private void OnBoxDeactivated(object sender, MindFusion.FlowChartX.BoxEventArgs e)
		{
			// Overload resolution picks the BoxEventArgs version, which refreshes the
			// selected-object display before the sample-specific check.
			OnActiveChanged(sender, e);

			Step step = (Step)this._stepsList.SelectedIndex;
			int theTab = this._tab.SelectedIndex;

			// Only on the ERM tab, the box that OnERMTimer fades in (the first box whose Tag is the
			// int 2) is hidden when it loses focus; an entity's button with Tag 2 stays. The "is int"
			// test also rejects a null Tag, so the null check is redundant but harmless.
			if (step == Step.Tables && theTab == 0 && e.Box.Tag != null && e.Box.Tag is int && 
				((int)e.Box.Tag == 2) && e.Box == _flowChart.FindBox(2))
			{
				e.Box.Visible = false;
			}
		}

		private void OnControlHostActivated(object sender, MindFusion.FlowChartX.ControlHostEventArgs e)
		{
			// Resolves to the ControlHostEventArgs overload, so activation refreshes the selection
			// display first.
			OnActiveChanged(sender, e);

			Step step = (Step)this._stepsList.SelectedIndex;
			int theTab = this._tab.SelectedIndex;

			// Tab 1 under ControlHosting is the Photo Album sample.
			if (step == Step.ControlHosting && theTab == 1)
			{
				Group group = _flowChart.FindGroup(e.ControlHost);
				// A host that is not the main object of a group has nothing attached to raise, so
				// the handler stops here.
				if (group == null)
					return;

				// Attached objects are scanned in order; the first whose string Tag begins with
				// "Album" has its Windows Forms control brought to the top of the z-order, and the
				// scan ends there.
				foreach (ChartObject obj in group.AttachedObjects)
					if (((string)obj.Tag).StartsWith("Album"))
					{
						((ControlHost)obj).Control.BringToFront();
						return;
					}
			}
		}

		private void OnDocClicked(object sender, MindFusion.FlowChartX.MousePosArgs e)
		{
			UpdateSelectedObject();

			Step step = (Step)this._stepsList.SelectedIndex;

			// Placement works on both Networking tabs, because only the step is tested here.
			if (e.Button == MouseButtons.Left &&
				step == Step.Networking)
			{
				int imageIndex = _objectsCombo.SelectedIndex;
				// SelectedIndex is -1 when no icon is picked in the combo, and then a left click
				// creates nothing.
				if (imageIndex != -1)
				{
					// The 1-by-1 size is only a start; FitSizeToPicture resizes the box to the
					// chosen image.
					MindFusion.FlowChartX.Box box = _flowChart.CreateBox(e.X, e.Y, 1, 1);
					box.Picture = _netImageList.Images[imageIndex];
					box.FitSizeToPicture();
					box.Transparent = true;
					// Only the move handle is enabled, so an icon can be dragged but not resized.
					box.EnabledHandles = MindFusion.FlowChartX.Handles.Move;

					if (_textCheck.Checked && _textEdit.Text != "")
					{
						// The caption sits just below the icon and is 10 units wider on each side;
						// e.g. a click at (50,40) on a 16-by-12 icon gives a caption at (40,52),
						// 36 wide and 5 high.
						Box cap = _flowChart.CreateBox(e.X - 10, 
							e.Y + box.BoundingRect.Height, box.BoundingRect.Width + 20, 5);
						Group group = _flowChart.CreateGroup(box);
						// Attaching the caption to the icon's group at corner index 3 makes it
						// follow the icon when the icon is moved.
						group.AttachToCorner(cap, 3);

						cap.Locked = true;
						cap.Transparent = true;
						cap.Text = _textEdit.Text;
					}
				}
			}

            if (e.Button == System.Windows.Forms.MouseButtons.Right &&
				step == Step.Networking)
			{
				// A right click in the Networking sample only clears the selection.
				_flowChart.Selection.Clear();
			}
		}

		private void OnSubChartChanged(object sender, System.EventArgs e)
		{
			// While _stepChanging is set, the event is ignored, so a tab change made during a step
			// change does not load a chart.
			if (this._stepChanging)
			{
				return;
			}

			Step step = (Step)this._stepsList.SelectedIndex;
			int theTab = this._tab.SelectedIndex;
			// The default is reset before loading, so custom drawing from an earlier sample does
			// not carry over; the Dialogue and Shadows cases turn it back on.
			_flowChart.BoxCustomDraw = CustomDraw.None;

			_flowChart.ScrollTo(_flowChart.DocExtents.Left, _flowChart.DocExtents.Top);
		
			// The vessels timer is stopped on every switch, Vessels included, so no earlier
			// animation keeps running over a new chart.
			_vesselsTimer.Stop();
		
			// -1 means no description; a tab that matches no case keeps it, and the description
			// box is then cleared below.
			int textIndex = -1;

			switch (step)
			{
				case Step.Flowcharts:
					switch (theTab) 
					{
						case 0:	// Flowchart 1
							// Each case pairs a chart file under _appPath with a description index
							// by hand; the number in the file name is not the text index.
							_flowChart.LoadFromFile(_appPath + "1.fns");
							textIndex = 0;						
							break;
						case 1:	// Flowchart 2
							_flowChart.LoadFromFile(_appPath + "30.fns");
							textIndex = 35;						
							break;
						case 2:	// Flowchart 3
							_flowChart.LoadFromFile(_appPath + "8.fns");
							foreach(Box aBox in _flowChart.Boxes)
							{
								// Styled text lets the box text in this file use inline formatting
								// markup.
								aBox.EnableStyledText = true;
							}
							textIndex = 1;						
							break;
						case 3:	// Flowchart 4
							_flowChart.LoadFromFile(_appPath + "2.fns");
							textIndex = 2;						
							break;
						case 4:	// Flowchart 5
							_flowChart.LoadFromFile(_appPath + "26.fns");
							foreach(Box aBox in _flowChart.Boxes)
							{
								aBox.EnableStyledText = true;
							}
							textIndex = 31;						
							break;
						case 5:	// Flowchart 6
							_flowChart.LoadFromFile(_appPath + "3.fns");
							textIndex = 3;						
							break;
						case 6:	// Dialogue
							_genderCombo.SelectedIndex = 0;
							_flowChart.LoadFromFile(_appPath + "9.fns");
							// The chart default and each loaded box are both set, so loaded boxes
							// and boxes drawn later get the extra drawing.
							_flowChart.BoxCustomDraw = CustomDraw.Additional;
							foreach(Box aBox in _flowChart.Boxes)
							{
								aBox.CustomDraw = CustomDraw.Additional;
							}
							textIndex = 4;
							break;
					}
					break;
				case Step.Tables:
					switch (theTab) 
					{
						case 0:	// ERM
							_flowChart.LoadFromFile(_appPath + "17.fns");
							// Disabled handles are hidden, so locked parts of the ERM entities
							// show no handles.
							_flowChart.ShowDisabledHandles = false;
							textIndex = 22;						
							break;
						case 1:	// Families
							_flowChart.LoadFromFile(_appPath + "6.fns");
							textIndex = 5;						
							break;
						case 2:	// DataBase Diagram
							_flowChart.LoadFromFile(_appPath + "7.fns");
							textIndex = 6;						
							break;
						case 3:	//SPC Table
							_flowChart.LoadFromFile(_appPath + "31.fns");
							_flowChart.AllowInplaceEdit = true;
							textIndex = 36;						
							break;
						case 4: //Patient
							_flowChart.LoadFromFile(_appPath + "12.fns");
							textIndex = 7;						
							break;
					}
					break;
				case Step.ControlHosting:
					switch (theTab) 
					{
						case 0:	// Events
							_flowChart.LoadFromFile(_appPath + "22.fns");
							_flowChart.ForeColor = System.Drawing.Color.Black;
							_flowChart.HostedCtrlMouseAction = HostMouseAction.ForwardClicksOnly;
							_flowChart.ShowDisabledHandles = false;
							textIndex = 27;
							break;
						case 1:	// Photo Album
							// The map is created empty right before the load and read right after
							// it, so its entries come from code run during LoadFromFile; entries
							// from an earlier visit are dropped.
							hostRefMap = new SortedList();
							_flowChart.LoadFromFile(_appPath + "24.fns");

							foreach(PhotoAlbumRecord pair in hostRefMap.Values)
							{
								// Reverse lookup: IndexOfValue finds the record's position by a
								// linear search and GetKey returns the host id stored at that
								// position.
								string controlID = (string)this.hostRefMap.GetKey(
									hostRefMap.IndexOfValue(pair));

								ControlHost control = _flowChart.FindControlHost(controlID);
								pair.Host = control;
								// The "as" cast yields null if the hosted control is not a
								// PhotoAlbum.
								pair.PhotoAlbum = control.Control as MindFusion.Controls.PhotoAlbum;
							}

							textIndex = 28;
							break;
						case 2:	// Hosting
							_flowChart.LoadFromFile(_appPath + "23.fns");
							// Controls hosted from now on default to the RichEdit type.
							_flowChart.DefaultControlType = typeof(RichEdit);

							ControlHost webHost = _flowChart.FindControlHost("Browser");
							if (webHost != null)
							{
								try 
								{
									// The browser navigates only while the first info tab is
									// shown; any exception from it is swallowed, so the sample
									// still loads when the browser or network is unavailable.
									if (_infoTab.SelectedIndex == 0)
									{
										((AxSHDocVw.AxWebBrowser)webHost.Control).Navigate(
											"http://vendor.example/features-net.html");
									}
								}
								catch (Exception) {}
							}
							textIndex = 29;
							break;
					}
					break;
				case Step.Networking:
					switch (theTab) 
					{
						case 0:	// Delivery
							_flowChart.LoadFromFile(_appPath + "11.fns");
							textIndex = 9;						
							break;
						case 1:	// Network
							// This sample starts from an empty chart, and its settings are applied
							// after ClearAll so that they hold for the objects the user creates.
							_flowChart.ClearAll();
							this.SetWorldFont();

							_flowChart.SelectAfterCreate = false;
							_flowChart.BackColor = Color.AliceBlue;
							// Dragging on the chart draws arrows between icons, while the icons
							// come from left clicks handled in OnDocClicked.
							_flowChart.Behavior = BehaviorType.CreateArrows;
							_flowChart.ArrowHead = ArrowHead.CircleSolid;
							_flowChart.ArrowColor = Color.Black;
							_flowChart.ArrowFillColor = Color.YellowGreen;
							_flowChart.BoxStyle = BoxStyle.Rectangle;
							_flowChart.DocExtents = _rcA4;	
							textIndex = 8;
							break;
					}
					break;
				case Step.Graphs:
					switch (theTab) 
					{
						case 0:	// Flow
							_flowChart.LoadFromFile(_appPath + "10.fns");
							HatchBrush brush1 = new HatchBrush(System.Drawing.Drawing2D.HatchStyle.ZigZag, Color.DarkTurquoise, 				
								Color.FromArgb(100, Color.Turquoise));
							// The same hatch brush becomes the default for new boxes and is also
							// given to each box loaded from the file.
							_flowChart.BoxBrush = brush1;
							foreach(MindFusion.FlowChartX.Box box in _flowChart.Boxes)
								box.Brush = brush1;

							textIndex = 11;						
							break;
						case 1:	// Path
							_flowChart.LoadFromFile(_appPath + "5.fns");
							textIndex = 10;		
							HatchBrush brush2 = new HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent50, Color.Blue, Color.Transparent);
							_flowChart.BoxBrush = brush2;
							foreach(MindFusion.FlowChartX.Box box in _flowChart.Boxes)
								box.Brush = brush2;
							break;
					}
					break;
				case Step.Arrows:
					switch (theTab) 
					{
						case 0: // Navigation
							_flowChart.LoadFromFile(_appPath + "19.fns");
							textIndex = 24;						
							break;
						case 1: // Appearance
							_flowChart.LoadFromFile(_appPath + "18.fns");
							textIndex = 23;						
							break;
						case 2: // Management
							_flowChart.LoadFromFile(_appPath + "21.fns");
							textIndex = 26;						
							break;
						case 3: // Floater
							_flowChart.LoadFromFile(_appPath + "20.fns");
							foreach (Box box in _flowChart.Boxes)
								box.Locked = false;
							textIndex = 25;						
							break;
						case 4: //Vessels
							_flowChart.LoadFromFile(_appPath + "29.fns");
							textIndex = 34;						
							break;

					}
					break;
				case Step.XML:
					// The XML sample starts empty with only a locked hint box; its content comes
					// from LoadXML, called by the buttons at the end of this file.
					_flowChart.ClearAll();
					this.SetWorldFont();
					_flowChart.BackColor = Color.White;
					_flowChart.RouteArrows = false;
					_flowChart.BoxesExpandable = true;

					MindFusion.FlowChartX.Box title1 = _flowChart.CreateBox(10, 10, 100, 20);
					title1.Transparent = true;
					title1.FillColor = Color.White;
					title1.TextColor = Color.Black;
					title1.Text = "Press the LoadXML button below to display XML content";
					title1.Font = new System.Drawing.Font("Times New Roman", 7, GraphicsUnit.World);	
					title1.Locked = true;

					_flowChart.DocExtents = _rcA4;	
					textIndex = 12;
					break;
				case Step.Misc:
					switch (theTab) 
					{
						case 0:	// Rotation
							_flowChart.LoadFromFile(_appPath + "32.fns");
							textIndex = 37;						
							break;
						case 1:	// Tool tips
							_flowChart.LoadFromFile(_appPath + "16.fns");
							_flowChart.ShowToolTips = true;
							textIndex = 20;						
							break;
						case 2: // Drag and drop
							_flowChart.ClearAll();
							this.SetWorldFont();
							_flowChart.BackColor = Color.White;

							MindFusion.FlowChartX.Box title2 = _flowChart.CreateBox(10, 10, 100, 20);
							title2.Transparent = true;
							title2.FillColor = Color.White;
							title2.TextColor = Color.Black;
							title2.Text = "Drag an image or listbox items over the document area";
							title2.Font = new System.Drawing.Font("Times New Roman", 7, GraphicsUnit.World);	
							title2.Locked = true;

							_flowChart.DocExtents = _rcA4;	
							textIndex = 13;
							break;
						case 3: // Shapes
							{
								_flowChart.ClearAll();

								this.SetWorldFont();
								_flowChart.BoxStyle = BoxStyle.Ellipse;
								_flowChart.ShadowsStyle = ShadowsStyle.OneLevel;
								_flowChart.SelectAfterCreate = false;
								_flowChart.BackColor = Color.Azure;
								_flowChart.BoxBrush = 
									new LinearGradientBrush(Color.FromArgb(100, 255, 255, 255), 
									Color.FromArgb(255, 0, 128, 192), 45);
								_flowChart.Font = new System.Drawing.Font("Tahoma", 2.5f, GraphicsUnit.World);	

								// Lays the shapes out in rows of eight: column x = (i % 8) * 22 +
								// 4 and row y = (i / 8) * 34 + 4, so shape 10 sits at (48,38).
								int index = 0;

								foreach (ShapeTemplate shape in ShapeTemplate.Shapes)
								{
									Box box = _flowChart.CreateBox((index % 8) * 22 + 4, (index / 8) * 34 + 4, 
										17, 19);
									box.Shape = shape;
									box.FrameColor = Color.Black;

									Group group = _flowChart.CreateGroup(box);

									// The caption starts 2 units left of the shape and 19 below
									// its top, which is the shape's bottom edge; it is 21 wide, so
									// shape 10's caption is at (46,57).
									Box cap = _flowChart.CreateBox((index % 8) * 22 + 2, (index / 8) * 34 + 19 + 4, 
										21, 8);
									cap.Text = shape.Id;
									cap.Locked = true;
									cap.Transparent = true;
									cap.Shape = ShapeTemplate.FromId("Rectangle");
									group.AttachToCorner(cap, 3);

									index++;
								}

								// Resizes the document to enclose every created shape with a
								// margin of 4 units.
								_flowChart.FitDocToObjects(4, false);
							}
							textIndex = 18;
							break;
						case 4: // Shadows
							_flowChart.LoadFromFile(_appPath + "13.fns");
							_flowChart.BoxCustomDraw = CustomDraw.Additional;
							textIndex = 15;						
							break;
					}
					break;
				case Step.Layouts:
					switch (theTab) 
					{
						case 0: // Tree Layout
							_flowChart.LoadFromFile(_appPath + "14.fns");
							textIndex = 17;						
							break;
						case 1: // Radial Layout
							// The radial sample starts empty; only chart defaults are set here,
							// and any nodes are added later.
							_flowChart.ClearAll();
							_flowChart.MeasureUnit = GraphicsUnit.Millimeter;

							_flowChart.ArrowBrush = new MindFusion.FlowChartX.SolidBrush(Color.Gainsboro);
							_flowChart.ArrowStyle = ArrowStyle.Direct;
							_flowChart.ArrowSegments = 1;
							_flowChart.DynamicArrows = true;
							_flowChart.ShowToolTips = true;
							_flowChart.ShadowsStyle = ShadowsStyle.OneLevel;
							_flowChart.DefaultShape = ShapeTemplate.FromId("Ellipse");
							_flowChart.BoxStyle = BoxStyle.Ellipse;
							_flowChart.BackColor = Color.White;
							_flowChart.ArrowHead = ArrowHead.NoHead;
							_flowChart.SelectAfterCreate = false;
							textIndex = 21;						
							break;
						case 2: // Spring Layout
							_flowChart.LoadFromFile(_appPath + "15.fns");
							textIndex = 19;						
							break;
						case 3: // Layered Layout
							_flowChart.LoadFromFile(_appPath + "25.fns");
							// One font object is shared by the chart default and each loaded box,
							// so all boxes use the same font.
							Font font3 = new System.Drawing.Font("Verdana", 2.9f, FontStyle.Bold, GraphicsUnit.World);

							_flowChart.ArrowColor = Color.FromArgb(0, 0, 96);
							_flowChart.ArrowBrush = new MindFusion.FlowChartX.SolidBrush(Color.FromArgb(192, 255, 255));
							_flowChart.ArrowHead = ArrowHead.TriangleSolid;
							_flowChart.ArrowSegments = 1;
							_flowChart.DynamicArrows = true;						
							_flowChart.BoxBrush = new LinearGradientBrush(Color.FromArgb(255, 255, 128), 				
								Color.FromArgb(255, 128, 0), 45);
							_flowChart.Font = font3;

							foreach(MindFusion.FlowChartX.Box box in _flowChart.Boxes)
								box.Font = font3;

							textIndex = 30;						
							break;
						case 4: // Grid Layout
							_flowChart.LoadFromFile(_appPath + "27.fns");
							_flowChart.BackBrush = new LinearGradientBrush(Color.Lavender, Color.LightSkyBlue, 30);
							textIndex = 32;						
							break;
						case 5: // Clustered Layout
							_flowChart.LoadFromFile(_appPath + "28.fns");
							textIndex = 33;						
							break;
					}
					break;
				case Step.Overview:
					_flowChart.LoadFromFile(_appPath + "4.fns");
					textIndex = 16;						
					break;
			}

			// Flowcharts tab 6 lets any object be modified through its handles; every other sample
			// allows changes only to selected objects.
			if (step == Step.Flowcharts && theTab == 6)
				_flowChart.ModificationStart = ModificationStyle.AutoHandles;
			else
				_flowChart.ModificationStart = ModificationStyle.SelectedOnly;

			// Flowcharts tab 4 keeps the unit it has after loading its file; every other sample is
			// switched to millimetres.
			if (step != Step.Flowcharts || theTab != 4)
			{
				_flowChart.MeasureUnit = GraphicsUnit.Millimeter;
			}

			// Each panel is visible for exactly one step and tab pair, except the XML and Overview
			// panels, which show for the whole step; Dock is reset to Fill on every switch.
			_dialoguePanel.Visible = (step == Step.Flowcharts && theTab == 2);
			_dialoguePanel.Dock = DockStyle.Fill;

			_genealogyPanel.Visible = (step == Step.Flowcharts && theTab == 6);
			_genealogyPanel.Dock = DockStyle.Fill;

			_ermPanel.Visible = (step == Step.Tables && theTab == 0);
			_ermPanel.Dock = DockStyle.Fill;

			_dbPanel.Visible = (step == Step.Tables && theTab == 2);
			_dbPanel.Dock = DockStyle.Fill;

			_spanTablePannel.Visible = (step == Step.Tables && theTab == 3);
			_spanTablePannel.Dock = DockStyle.Fill;

			_patientPanel.Visible = (step == Step.Tables && theTab == 4);
			_patientPanel.Dock = DockStyle.Fill;

			_controlHostingPanel.Visible = (step == Step.ControlHosting && theTab == 0);
			_controlHostingPanel.Dock = DockStyle.Fill;

			_photoAlbumPanel.Visible = (step == Step.ControlHosting && theTab == 1);
			_photoAlbumPanel.Dock = DockStyle.Fill;

			_netSamplePanel.Visible = (step == Step.Networking && theTab == 1);
			_netSamplePanel.Dock = DockStyle.Fill;

			_graphPanel.Visible = (step == Step.Graphs && theTab == 0);
			_graphPanel.Dock = DockStyle.Fill;

			_findPathPanel.Visible = (step == Step.Graphs && theTab == 1);
			_findPathPanel.Dock = DockStyle.Fill;

			_xmlPanel.Visible = (step == Step.XML);
			_xmlPanel.Dock = DockStyle.Fill;

			_dragPanel.Visible = (step == Step.Misc && theTab == 2);
			_dragPanel.Dock = DockStyle.Fill;

			_rotationPanel.Visible = (step == Step.Misc && theTab == 0);
			_rotationPanel.Dock = DockStyle.Fill;

			_treeLayoutPanel.Visible = (step == Step.Layouts && theTab == 0);
			_treeLayoutPanel.Dock = DockStyle.Fill;

			_bigRadialPanel.Visible = (step == Step.Layouts && theTab == 1);
			_bigRadialPanel.Dock = DockStyle.Fill;

			_springLayoutPanel.Visible = (step == Step.Layouts && theTab == 2);
			_springLayoutPanel.Dock = DockStyle.Fill;

			_layeredLayoutPanel.Visible = (step == Step.Layouts && theTab == 3);
			_layeredLayoutPanel.Dock = DockStyle.Fill;

			_gridLayoutPanel.Visible = (step == Step.Layouts && theTab == 4);
			_gridLayoutPanel.Dock = DockStyle.Fill;

			_clusteredLayoutPanel.Visible = (step == Step.Layouts && theTab == 5);
			_clusteredLayoutPanel.Dock = DockStyle.Fill;

			_oviewPanel.Visible = (step == Step.Overview);
			_oviewPanel.Dock = DockStyle.Fill;

			_vesselsPanel.Visible = (step == Step.Arrows && theTab == 4);
			_vesselsPanel.Dock = DockStyle.Fill;

			// The range check covers the -1 left by an unmatched tab as well as an index beyond
			// the loaded texts; both clear the description.
			if (textIndex >= 0 && textIndex < _texts.Count)
			{
				_description.Text = (string)_texts[textIndex];
			}
			else
			{
				_description.Text = "";
			}

			// The overview control may not exist yet, so its refresh is skipped when it is null.
			if (_overview != null)
			{
				_overview.UpdateDocument();
			}

            UpdateSourceCode();
		}

		private void OnLoadXMLBtn(object sender, System.EventArgs e)
		{
			// Only a confirmed file choice is loaded; a cancel leaves the chart as it is.
			if (_openXMLFileDialog.ShowDialog() == DialogResult.OK)
			{
				LoadXML(_openXMLFileDialog.FileName);
			}
		}

		private void ShowSampleBtn(object sender, System.EventArgs e)
		{
			// Loads the bundled sample XML file from the application folder.
			LoadXML(_appPath + "People.xml");
		}

		// create table button
		private void OnCreateBtn(object sender, System.EventArgs e)
		{
			MindFusion.FlowChartX.Table table = _flowChart.CreateTable(20, 20, 48, 40);
			// Cells are indexed [column, row], so this gives 2 columns and 4 rows.
			table.RedimTable(2, 4);

			// Column 0 keeps a fixed width, while column 1 starts at 10 units wide and grows with
			// its content.
			table.Columns[0].ColumnStyle = MindFusion.FlowChartX.ColumnStyle.FixedWidth;
			table.Columns[1].Width = 10;
			table.Columns[1].ColumnStyle = MindFusion.FlowChartX.ColumnStyle.AutoGrow;

			// The first cell spans rows 0 to 2 of column 0, and the last row is merged across both
			// columns.
			table[0, 0].RowSpan = 3;
			table[0, 3].ColumnSpan = 2;

			// The three pictures fill column 1 beside the tall merged cell, aligned to the
			// top-left of each cell.
			table[1, 0].Picture = _dummy3.Image;
			table[1, 1].Picture = _dummy1.Image;
			table[1, 2].Picture = _dummy2.Image;
			table[1, 0].PicturePos = ImageAlign.LeftTop;
			table[1, 1].PicturePos = ImageAlign.LeftTop;
			table[1, 2].PicturePos = ImageAlign.LeftTop;

			// Centres the edit hint both horizontally and vertically in the merged bottom row.
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Center;
			format.LineAlignment = StringAlignment.Center;

			table[0, 3].Text = "<double-click to edit>";
			table[0, 3].TextFormat = format;

		}
		
		private void OnAddTableBtn(object sender, System.EventArgs e)
		{
			AddTableForm dlg = new AddTableForm();
			dlg.TableName = "Table";

			if (dlg.ShowDialog(this) == DialogResult.OK)
			{
				Table table = _flowChart.CreateTable(10, 10, 20, 30);
				// The new table is placed at a fixed spot with the caption typed in the dialog.
				table.Caption = dlg.TableName;					
			}
		}

		// this method adds a field to the selected table
		private void OnAddFieldBtn(object sender, System.EventArgs e)
		{
			// Both a null and an empty table selection are rejected, with a prompt, before the
			// dialog opens.
			if (_flowChart.Selection.Tables == null || _flowChart.Selection.Tables.Count == 0)
			{
				MessageBox.Show(this, "Select the table to add the field to.");
				return;
			}

			// With several tables selected, only the first one gets the new field.
			Table t = _flowChart.Selection.Tables[0];
			AddFieldForm dlg = new AddFieldForm();
			dlg.FieldName = "Field";
			dlg.FieldType = 0;

			if (dlg.ShowDialog(this) == DialogResult.OK)
			{
				// AddRow returns the new row's index; the type text goes into column 0 and the
				// name into column 1.
				int fieldRow = t.AddRow();
				t[0, fieldRow].Text = dlg.FieldTypeText;
				t[1, fieldRow].Text = dlg.FieldName;	
			}
		}

		// this method shows how to trace a path between two selected nodes
		private void OnTracePathBtn(object sender, System.EventArgs e)
		{
			// The path is defined by exactly two selected boxes; any other count is refused.
			if(_flowChart.Selection.Boxes.Count != 2)
			{
				MessageBox.Show(this, "Select exactly two nodes!");
				return;
			}

			// reset graph links color
			foreach(Arrow link in _flowChart.Arrows)
			{
				link.FrameColor = Color.Black;
				link.FillColor = Color.BlanchedAlmond;
			}

			// The search runs from the first selected box to the second, so the selection order
			// sets the path's direction.
			Path path = PathFinder.FindShortestPath(_flowChart, _flowChart.Selection.Boxes[0], 
				_flowChart.Selection.Boxes[1]);

			if(path != null)
			{
				// drive the animation
				this._tracePath = path.Links;
				this._tracePathStep = 0;
				this._tracePathTimer.Start();
			}
			else
			{
				// No route between the two boxes means nothing is animated, and the arrows keep
				// the colours just reset.
				MessageBox.Show(this, "Path not found!");
			}
		}
    }
}
