/*
 * Event handlers for the main demo form, all working on the shared _flowChart control plus the
 * _progress bar, _ruler, _overview and _sourceCode widgets. They run layouts over the chart and
 * build composite objects: entity tables with picture buttons and anchors, photo-album records,
 * and a live dialog made from a group's hosted controls. They also handle file, XML, clipboard,
 * print, grouping, undo and ruler-unit commands, and keep popup menu states in sync. Table click
 * behaviour depends on the current _stepsList step and _tab page.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Xml;
using System.Windows.Forms;

using MindFusion.FlowChartX;
using MindFusion.FlowChartX.Xml;
using MindFusion.FlowChartX.LayoutSystem;

namespace FCDemoNET
{
	public partial class MainForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Lays out the chart on a grid, then fits the document to the objects and zooms. If either
		/// text box holds unparseable text, the default of 25 or 1000 is used instead. If a box is
		/// active, it becomes the layout root.
		/// </summary>
		private void OnLayout5Btn(object sender, System.EventArgs e)
		{
			GridLayout layout = new GridLayout();

			float gridSize = 25;
			int iterations = 1000;
			try { gridSize = float.Parse(_gridSizeEdit.Text);} catch { gridSize = 25; }
			try { iterations = int.Parse(_iterationsEdit2.Text); } catch { iterations = 1000; }

			layout.GridSize = gridSize;
			layout.Iterations = iterations;
			layout.XGap = 5;
			layout.YGap = 5;

			layout.Progress = new LayoutProgress(OnLayoutProgress);
			if (_flowChart.ActiveObject is Box)
				layout.Root = _flowChart.ActiveObject as Box;
			// The progress bar starts at zero before Arrange runs. OnLayoutProgress receives the
			// progress callbacks, and the bar is hidden again once Arrange returns.
			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_flowChart);

			_progress.Hide();

			_flowChart.FitDocToObjects(5, false);
			_flowChart.ZoomToFit();
		}

		/// <summary>
		/// Spring-layout counterpart of OnLayout5Btn. It uses fixed constructor settings with
		/// clustering on, and only fits the document afterwards, without zooming.
		/// </summary>
		private void OnLayout6Btn(object sender, System.EventArgs e)
		{
			SpringLayout layout = new SpringLayout(200, 8, false, true);

			layout.EnableClusters = true;
			layout.RepulsionFactor = 1.0;

			layout.Progress = new LayoutProgress(OnLayoutProgress);
			if (_flowChart.ActiveObject is Box)
				layout.Root = _flowChart.ActiveObject as Box;
			_progress.Minimum = 0;
			_progress.Value = 0;
			_progress.Show();

			layout.Arrange(_flowChart);

			_progress.Hide();

			_flowChart.FitDocToObjects(5, false);
		}

		/// <summary>
		/// Builds an entity from the dialog's data. The result is a rounded table of three rows
		/// plus three locked picture boxes attached to it, with each row getting in/out anchors for
		/// the inputs and outputs it has.
		/// </summary>
		private void OnCreateEntityBtn(object sender, System.EventArgs e)
		{
			AddEntityForm dlg = new AddEntityForm();
			if (dlg.ShowDialog(this) != DialogResult.OK)
				return;

			float rowHeight = _flowChart.TableRowHeight;
			float captionHeight = _flowChart.TableCaptionHeight;
			// The height reserves room for four rows even though RowCount is later set to 3. The
			// spare bottom strip is where the three picture boxes sit. For example, caption 10 and
			// row 5 give a height of 30.
			float height = captionHeight + 4 * rowHeight;
			// The width 30 + 2 * rowHeight matches the column widths set below: rowHeight + 15 +
			// 15 + rowHeight.
			Table table = _flowChart.CreateTable(5, 5, 30 + 2 * rowHeight, height);
			table.Caption = dlg.EntityName;
			table.Tag = dlg.EntityDescription;
			RectangleF rect = table.BoundingRect;

			// Each box is rowHeight square and placed in the bottom strip, two near the left edge
			// and one near the right edge. Each is attached to the table's group at corner 3 so it
			// moves with the table. Locking keeps it from being dragged separately, and the Tag
			// values 1, 2 and 3 tell the boxes apart.
			Box button = _flowChart.CreateBox(rect.Left + 1.4f, rect.Bottom - rowHeight,
				rowHeight, rowHeight);
			button.Transparent = true;
			button.Picture = _generalImageList.Images[2];
			button.PicturePos = ImageAlign.Fit;

			Group group = _flowChart.CreateGroup(table);
			group.AttachToCorner(button, 3);
			button.Locked = true;
			button.Tag = 1;

			button = _flowChart.CreateBox(rect.Left + 2 + rowHeight, rect.Bottom - rowHeight,
				rowHeight, rowHeight); 
			button.Transparent = true;
			button.Picture = _generalImageList.Images[3];
			button.PicturePos = ImageAlign.Fit;
			group.AttachToCorner(button, 3);
			button.Locked = true;
			button.Tag = 2; 

			button = _flowChart.CreateBox(rect.Right - 2 - rowHeight, rect.Bottom - rowHeight,
				rowHeight, rowHeight); 
			button.Transparent = true;
			button.Picture = _generalImageList.Images[4];
			button.PicturePos = ImageAlign.Fit;
			group.AttachToCorner(button, 3);
			button.Locked = true;
			button.Tag = 3;

			// Colour blend: two stops share the position captionHeight / height, so the colour
			// switches sharply at the caption's bottom edge instead of fading. With caption 10 and
			// height 30, both stops sit at about 0.333.
			LinearGradientBrush brush = new LinearGradientBrush(Color.LightBlue, Color.LightBlue, 90);
			System.Drawing.Drawing2D.ColorBlend cb = new System.Drawing.Drawing2D.ColorBlend(4);
			cb.Colors[0] = Color.LightBlue;
			cb.Colors[1] = Color.Black;
			cb.Colors[2] = Color.LightBlue;
			cb.Colors[3] = Color.LightBlue;
			cb.Positions[0] = 0;
			cb.Positions[1] = captionHeight / height;
			cb.Positions[2] = captionHeight / height;
			cb.Positions[3] = 1;
			brush.InterpolationColor = cb;
			table.Brush = brush;
			table.RowCount = 3;
			table.ColumnCount = 4;

			table.Scrollable = false;
			table.EnabledHandles = Handles.Move;
			table.CellFrameStyle = CellFrameStyle.None;
			table.HandlesStyle = HandlesStyle.HatchHandles3;
			table.Columns[0].Width = rowHeight;
			table.Columns[3].Width = rowHeight;
			table.Columns[1].Width = 15;
			table.Columns[2].Width = 15;
			table.Style = TableStyle.RoundedRectangle;
			table.CaptionColor = Color.White;

			// Both anchors sit at the centre point (50, 50); one accepts incoming arrows and the
			// other outgoing. Each row receives clones, so no two rows share an AnchorPoint
			// instance.
			AnchorPoint inAnchor = new AnchorPoint(50, 50, true, false, Color.Red, 0);
			AnchorPoint outAnchor = new AnchorPoint(50, 50, false, true, Color.Red, 3);
			ArrayList anchors = new ArrayList();
			for (int index = 0; index < 3; index++)
			{
				anchors.Clear();

				// A row with both an input and an output gets two anchors. A row with neither gets
				// an empty pattern, because the list is cleared on every pass.
				if (dlg.GetInput(index) != null)
				{	
					table[0, index].PicturePos = ImageAlign.Fit;
					table[0, index].Picture = _generalImageList.Images[0];
					table[1, index].Text = dlg.GetInput(index);
					anchors.Add(inAnchor.Clone());
				}
				if (dlg.GetOutput(index) != null)
				{
					table[3, index].PicturePos = ImageAlign.Fit;
					table[3, index].Picture = _generalImageList.Images[1];
					table[2, index].Text = dlg.GetOutput(index);	
					table[2, index].TextFormat.Alignment = StringAlignment.Far;
					anchors.Add(outAnchor.Clone());
				}

				table.Rows[index].AnchorPattern = 
					new AnchorPattern((AnchorPoint[])anchors.ToArray(typeof(AnchorPoint)));
			}
		}

		/// <summary>
		/// Sets the type of control created for new control hosts. Any index outside 0 to 6, such
		/// as -1 when nothing is selected, leaves type null and assigns null.
		/// </summary>
		private void OnControlTypeChanged(object sender, System.EventArgs e)
		{
			Type type = null;
			switch (_controlTypeCombo.SelectedIndex)
			{
				case 0: type = typeof(Button); break;
				case 1: type = typeof(TextBox); break;
				case 2: type = typeof(Label); break;
				case 3: type = typeof(CheckBox); break;
				case 4: type = typeof(ListView); break;
				case 5: type = typeof(MonthCalendar); break;
				case 6: type = typeof(FlowChart); break;
			}

			_flowChart.DefaultControlType = type;
		}

		/// <summary>
		/// Shows the group named "Form" as a real dialog. Each hosted control is moved from its
		/// host into a new Form at the same offset from the main box, in client pixels, and is
		/// handed back after the dialog closes. If the group doesn't exist, nothing happens.
		/// </summary>
		private void OnFormTestBtn(object sender, System.EventArgs e)
		{
			Group group = _flowChart.FindGroup("Form");
			if (group == null)
				return;

			Box mainBox = (Box)group.MainObject;
			RectangleF rect = mainBox.BoundingRect;
			Point pt1 = _flowChart.DocToClient(new PointF(rect.Left, rect.Top));
			Point pt2 = _flowChart.DocToClient(new PointF(rect.Right, rect.Bottom));
			Rectangle rcForm = new Rectangle(pt1.X, pt1.Y, pt2.X - pt1.X, pt2.Y - pt1.Y);

			Form form = new Form();
			form.Bounds = rcForm;
			form.StartPosition = FormStartPosition.CenterScreen;
			form.FormBorderStyle = FormBorderStyle.FixedDialog;
			form.Text = mainBox.Text;

			Point pointBox = _flowChart.DocToClient(
				new PointF(mainBox.BoundingRect.X, mainBox.BoundingRect.Y));
			foreach (ChartObject obj in group.AttachedObjects)
			{
				if (obj is ControlHost)
				{
					ControlHost host = (ControlHost)obj;
					Control ctrl = host.Control;
					// The host is stored in the control's Tag before it is detached, which lets
					// the loop after ShowDialog find the owner of each control.
					form.Controls.Add(ctrl);
					host.Control.Tag = host;
					host.Control = null;

					Point pointCtrl = _flowChart.DocToClient(
						new PointF(host.BoundingRect.X, host.BoundingRect.Y));
					ctrl.Location = new Point(pointCtrl.X - pointBox.X, pointCtrl.Y - pointBox.Y);
				}
			}

			form.ShowDialog();

			// The loop always takes index 0, so it relies on each reassignment to a host taking
			// the control out of the form's Controls collection.
			while (form.Controls.Count > 0)
			{
				Control ctrl = form.Controls[0];
				ControlHost host = (ControlHost)ctrl.Tag;
				if (host != null)
					host.Control = ctrl;
			}
			// Disposed only now that it holds none of the diagram's controls.
			form.Dispose();
		}

		/// <summary>
		/// Returns the first tag "Album0", "Album1" and so on that no control host uses yet. For
		/// example, with hosts tagged Album0 and Album1 it returns Album2.
		/// </summary>
		private string GenerateAlbumTag()
		{
			int index = 0;
			string tag = "";
			bool found = true;
			while (found)
			{
				tag = "Album" + (index++).ToString();
				found = false;
				foreach (ControlHost host in _flowChart.ControlHosts)
				{
					if ((string)host.Tag == tag)
					{
						found = true;
						break;
					}
				}
			}

			return tag;
		}

		/// <summary>
		/// Creates a photo-album record. The main host's group owns a hidden, locked PhotoAlbum
		/// host placed directly to its right, since 42 = 10 + 32. The record keeps references to
		/// that album and its host. The group's Tag points back to the main host.
		/// </summary>
		private void OnCreateRecordBtn(object sender, System.EventArgs e)
		{
			PhotoAlbumRecord albumRecord = new PhotoAlbumRecord();

			ControlHost mainHost = _flowChart.CreateControlHost(10, 10, 32, 48);	
			mainHost.Control = albumRecord;
			mainHost.Tag = "Main";

			Group group = _flowChart.CreateGroup(mainHost);
			group.Tag = mainHost;

			ControlHost photoHost = _flowChart.CreateControlHost(42, 10, 72, 48);
			photoHost.Control = new MindFusion.Controls.PhotoAlbum();
			photoHost.Control.BackColor = _flowChart.BackColor;
			photoHost.Locked = true;
			photoHost.Visible = false;
			photoHost.Tag = GenerateAlbumTag();
			group.AttachToCorner(photoHost, 2);

			albumRecord.PhotoAlbum = (MindFusion.Controls.PhotoAlbum)(photoHost.Control);
			albumRecord.Host = photoHost;
		}

		private void OnLanguageChanged(object sender, System.EventArgs e)
		{
			UpdateSourceCode();
		}

		private void OnCopySourceBtn(object sender, System.EventArgs e)
		{
			Clipboard.SetDataObject(_sourceCode.Text, true);
		}

		/// <summary>
		/// Identical to OnCopySourceBtn. Passing true to SetDataObject keeps the text on the
		/// clipboard after the application exits.
		/// </summary>
		private void OnCopyToClipboard(object sender, System.EventArgs e)
		{
			Clipboard.SetDataObject(_sourceCode.Text, true);
		}

		
		/// <summary>
		/// SetWorldFont runs after ClearAll, so whatever it sets applies to the emptied chart.
		/// </summary>
		private void OnClear(object sender, System.EventArgs e)
		{
			_flowChart.ClearAll();
			SetWorldFont();
		}

		private void OnOpen(object sender, System.EventArgs e)
		{
			if (_openFileDialog.ShowDialog(this) == DialogResult.OK)
			{
				_flowChart.LoadFromFile(_openFileDialog.FileName);

				// The overview panel may not exist yet, so it is refreshed only when present.
				if (_overview != null)
					_overview.UpdateDocument();
			}
		}

		private void OnSave(object sender, System.EventArgs e)
		{
			if (_saveFileDialog.ShowDialog(this) == DialogResult.OK)
				_flowChart.SaveToFile(_saveFileDialog.FileName, true);
		}

		/// <summary>
		/// Writes the chart as XML with embedded images. Object tags are written through the
		/// SerializeTag handler.
		/// </summary>
		private void OnExport(object sender, System.EventArgs e)
		{
			if (_exportFileDialog.ShowDialog(this) == DialogResult.OK)
			{
				MindFusion.FlowChartX.Xml.XmlWriter writer = new MindFusion.FlowChartX.Xml.XmlWriter(_flowChart);
				writer.SerializeTag += new SerializeTagEvent(SerializeTag);
				writer.Options.WriteImages = true;
				writer.Write(_exportFileDialog.FileName);
			}
		}

		private void OnImport(object sender, System.EventArgs e)
		{
			if (_importFileDialog.ShowDialog(this) == DialogResult.OK)
			{
				// The chart is cleared before reading, so the imported file replaces the current
				// diagram rather than merging into it. DeserializeTag rebuilds the tags written by
				// SerializeTag.
				MindFusion.FlowChartX.Xml.XmlReader reader = new MindFusion.FlowChartX.Xml.XmlReader(_flowChart);
				_flowChart.ClearAll();
				reader.DeserializeTag += new SerializeTagEvent(DeserializeTag);
				reader.Read(_importFileDialog.FileName);
			}
		}

		private void OnPrintPreview(object sender, System.EventArgs e)
		{
			_flowChart.PrintOptions.DocumentName = "FlowChart.NET Demo";
			_flowChart.PrintPreviewEx();
		}

		private void OnPrint(object sender, System.EventArgs e)
		{
			_flowChart.Print();
		}

		private void OnExit(object sender, System.EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Each loop deletes element 0 until the collection is empty, relying on DeleteObject
		/// removing the object from the selection. Enumerating with foreach while deleting would
		/// modify the collection during enumeration.
		/// </summary>
		private void OnDelete(object sender, System.EventArgs e)
		{
			if (_flowChart.Selection != null)
			{
				while (_flowChart.Selection.Boxes.Count > 0)
					_flowChart.DeleteObject(_flowChart.Selection.Boxes[0]);
				while (_flowChart.Selection.Tables.Count > 0)
					_flowChart.DeleteObject(_flowChart.Selection.Tables[0]);
				while (_flowChart.Selection.Arrows.Count > 0)
					_flowChart.DeleteObject(_flowChart.Selection.Arrows[0]);
			}
		}

		/// <summary>
		/// Groups the selection under the active object, which becomes the group's main object.
		/// </summary>
		private void OnGroup(object sender, System.EventArgs e)
		{
			if (_flowChart.ActiveObject == null)
				return;

			Group group = _flowChart.CreateGroup(_flowChart.ActiveObject);
			if (group == null)
				return;

			if (_flowChart.ActiveObject is Arrow)
			{
				Arrow arrow = (Arrow)_flowChart.ActiveObject;
				// An arrow with n segments has n + 1 points. Attached nodes are spread over those
				// points in round-robin order. With 2 segments, five nodes go to points 0, 1, 2, 0
				// and 1.
				int count = arrow.SegmentCount + 1;
				int index = 0;
				foreach (Node box in _flowChart.Selection.Boxes)
				{
					if (box != _flowChart.ActiveObject)
						group.AttachToArrowPoint(box, index++ % count);
				}
				foreach (Node table in _flowChart.Selection.Tables)
				{
					if (table != _flowChart.ActiveObject)
						group.AttachToArrowPoint(table, index++ % count);
				}
			}
			else
			{
				// For a non-arrow main object, every other selected box, table and control host is
				// attached at corner 0.
				foreach (Node box in _flowChart.Selection.Boxes)
				{
					if (box != _flowChart.ActiveObject)
						group.AttachToCorner(box, 0);
				}
				foreach (Node table in _flowChart.Selection.Tables)
				{
					if (table != _flowChart.ActiveObject)
						group.AttachToCorner(table, 0);
				}
				foreach (Node host in _flowChart.Selection.ControlHosts)
				{
					if (host != _flowChart.ActiveObject)
						group.AttachToCorner(host, 0);
				}
			}
		}

		private void OnUngroup(object sender, System.EventArgs e)
		{
			if (_flowChart.ActiveObject == null || _flowChart.ActiveObject.SubordinateGroup == null)
				return;

			_flowChart.DestroyGroup(_flowChart.ActiveObject.SubordinateGroup);
		}

		/// <summary>
		/// Unlocks every chart object, including the picture buttons of entity tables and hidden
		/// album hosts that were locked on creation.
		/// </summary>
		private void OnUnlock(object sender, System.EventArgs e)
		{
			foreach (ChartObject obj in _flowChart.Objects)
			{
				obj.Locked = false;
			}
		}


		private void OnRouteAll(object sender, System.EventArgs e)
		{
			_flowChart.RouteAllArrows();
		}

		private void OnAbout(object sender, System.EventArgs e)
		{
			AboutForm aboutForm = new AboutForm(_appPath);
			aboutForm.ShowDialog(this);
		}
		
		/// <summary>
		/// On the fourth table page of the Tables step, deleting and grouping are disabled
		/// entirely. Otherwise Group needs at least two selected objects, a main one plus one to
		/// attach. Ungroup is enabled only when the active object leads a group.
		/// </summary>
		private void OnObjectPopup(object sender, System.EventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int page = _tab.SelectedIndex;

			if (step == Step.Tables && page == 4)
			{
				_menuItemDelete.Enabled = false;
				_menuItemGroup.Enabled = false;
				_menuItemUngroup.Enabled = false;
			}
			else
			{
				_menuItemDelete.Enabled = (_flowChart.Selection.Objects.Count > 0);
				_menuItemGroup.Enabled = (_flowChart.Selection.Objects.Count > 1);
				_menuItemUngroup.Enabled = false;
				if (_flowChart.ActiveObject != null && _flowChart.ActiveObject.SubordinateGroup != null)
					_menuItemUngroup.Enabled = true;
			}
		}

		private void OnEditPopup(object sender, System.EventArgs e)
		{
			_menuItemUndo.Enabled = (_flowChart.UndoManager.History.NextUndo != null);
			_menuItemRedo.Enabled = (_flowChart.UndoManager.History.NextRedo != null);
			_menuCut.Enabled = (_flowChart.ActiveObject != null);
			_menuCopy.Enabled = (_flowChart.ActiveObject != null);
		}

		private void OnUndo(object sender, System.EventArgs e)
		{
			_flowChart.UndoManager.Undo();
		}

		private void OnRedo(object sender, System.EventArgs e)
		{
			_flowChart.UndoManager.Redo();
		}

		private void OnCut(object sender, System.EventArgs e)
		{
			_flowChart.CutToClipboard(false);
		}

		private void OnCopy(object sender, System.EventArgs e)
		{
			_flowChart.CopyToClipboard(false);
		}

		private void OnPaste(object sender, System.EventArgs e)
		{
			_flowChart.PasteFromClipboard(10, 10);
		}

		/// <summary>
		/// Turns undo on and keeps up to 200 history entries.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
		{
			_flowChart.UndoManager.UndoEnabled = true;
			_flowChart.UndoManager.History.Capacity = 200;
		}
		
		/// <summary>
		/// The RTF markup itself is placed on the clipboard as a string.
		/// </summary>
		private void OnSaveRich(object sender, System.EventArgs e)
		{
			Clipboard.SetDataObject(_sourceCode.Rtf, true);
		}

		/// <summary>
		/// Overwrites the first child node of the current source entry with the editor's RTF and
		/// saves the file. _appPath is joined directly, so it must end with a path separator.
		/// </summary>
		private void OnSaveXml(object sender, System.EventArgs e)
		{
			XmlNode node = GetCurrentXmlSourceNode();
			if (node != null)
			{
				node.ChildNodes[0].Value = _sourceCode.Rtf;
				_sources.Save(_appPath + "Sources.xml");
			}
		}

		private void OnOverview(object sender, System.EventArgs e)
		{
			_overview.Visible = !_overview.Visible;
		}

		/// <summary>
		/// Each scale is toggled independently, so if the two ever differ they stay out of step.
		/// OnViewPopup reflects only the horizontal scale.
		/// </summary>
		private void OnRuler(object sender, System.EventArgs e)
		{
			_ruler.HorizontalScaleVisible = !_ruler.HorizontalScaleVisible;
			_ruler.VerticalScaleVisible = !_ruler.VerticalScaleVisible;
		}

		private void OnViewPopup(object sender, System.EventArgs e)
		{
			_menuItemOverview.Checked = _overview.Visible;
			_menuItemRuler.Checked = _ruler.HorizontalScaleVisible;
		}

		private void OnMillimeters(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Millimeter;
		}

		private void OnPixels(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Pixel;
		}

		private void OnInches(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Inch;
		}

		private void OnPoints(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Point;
		}

		private void OnPercents(object sender, System.EventArgs e)
		{
			_ruler.Unit = RulerUnit.Percent;
		}

		private void OnMenuRulerPopup(object sender, System.EventArgs e)
		{
			_menuMillimeters.Checked = (_ruler.Unit == RulerUnit.Millimeter);
			_menuPixels.Checked = (_ruler.Unit == RulerUnit.Pixel);
			_menuInches.Checked = (_ruler.Unit == RulerUnit.Inch);
			_menuPoints.Checked = (_ruler.Unit == RulerUnit.Point);
			_menuPercents.Checked = (_ruler.Unit == RulerUnit.Percent);
		}

		/// <summary>
		/// Click handling for the Tables step, switched by tab page. Page 1 handles right-clicks,
		/// page 3 left-clicks, and page 4 responds to any button.
		/// </summary>
		private void OnTableClicked(object sender, TableMouseArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int page = _tab.SelectedIndex;

			if (step != Step.Tables)
				return;

			switch (page)
			{
				case 1:
				{
					if (e.Button != MouseButtons.Right)
						break;

					ClassInfoForm dlg = new ClassInfoForm();
					dlg.EditedClass = e.Table;
					if (dlg.ShowDialog() != DialogResult.OK)
						break;

					// After the dialog, rows are re-iconized by region, where header rows split
					// the table into regions. Rows in region 1 get icon 0; all others, including
					// rows before the first header, get icon 1. For rows [header, a, b, header,
					// c], a and b get icon 0 and c gets icon 1.
					int region = 0;
					for (int index = 0; index < e.Table.RowCount; index++)
					{
						if (e.Table.Rows[index].Header)
							region++;
						else if (region == 1)
							e.Table[0, index].Picture = _icons.Images[0];
						else 
							e.Table[0, index].Picture = _icons.Images[1];
					}
					break;
				}
				case 3:
				{
					if (e.Button != MouseButtons.Left)
						break;

					if (e.Column == 0)
					{
						if (e.Row != 0)
							break;

						// Clicking the first cell of row 0 replaces its picture with an image
						// chosen from disk. On a load failure the handler shows a message and
						// returns.
						OpenFileDialog dlg = new OpenFileDialog();
						dlg.Filter = "Images|*.jpg; *.bmp; *.png; *.gif|All files|*.*";
						dlg.Title = "Select image";
						if (dlg.ShowDialog(this) != DialogResult.OK)
							break;

						Image image = null;
						try
						{
							image = Image.FromFile(dlg.FileName);
						}
						catch
						{
							MessageBox.Show("Failed to load image.");
							return;
						}

						e.Table[0, 0].Picture = image;
					}
					else if (e.Column == 1)
					{
						switch (e.Row)
						{
							case 0:
								MessageBox.Show("Personal data");
								break;
							case 1:
								MessageBox.Show("Bank account");
								break;
							case 2:
								MessageBox.Show("Property");
								break;
						}
					}

					break;
				}
				case 4:
				{
					// Clicking the "Patients" table shows only the group whose index equals the
					// clicked row. This relies on the chart's group order matching that table's
					// row order.
					Table patients = null;
					foreach (Table table in _flowChart.Tables)
					{
						if (table.Caption == "Patients")
						{
							patients = table;
							break;
						}
					}

					if (patients == e.Table)
					{
						int first = e.Table.CurrScrollRow;
						// e.Y is treated as measured from the table's top edge, and the visible
						// row offset is added. With caption 20, row height 15, Y 50 and scroll row
						// 2, the result is 30 / 15 + 2 = 4. The cast truncates toward zero.
						int row = (int)((e.Y - e.Table.CaptionHeight) / e.Table.RowHeight) + first;
						
						foreach (Group group in _flowChart.Groups)
							group.Visible = false;

						if (row >= 0 && row < e.Table.Rows.Count)
							_flowChart.Groups[row].Visible = true;
					}

					break;
				}
			}
		}

		/// <summary>
		/// On page 2 of the Tables step, double-clicking the caption collapses or expands the
		/// table. Double-clicking a row opens an editor for that field's type and name.
		/// </summary>
		private void OnTableDblClicked(object sender, TableMouseArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int page = _tab.SelectedIndex;

			if (step != Step.Tables)
				return;

			switch (page)
			{
				case 2:
				{
					if (e.Y < e.Table.CaptionHeight)
					{
						// The Tag stores the expanded height as a float while the table is
						// collapsed. A missing tag, a non-float tag or a zero float all count as
						// expanded, so the next caption double-click collapses the table.
						bool empty = false;
						if (e.Table.Tag == null)
							empty = true;
						else if (e.Table.Tag is float)
						{
							if ((float)e.Table.Tag == 0.0f)
								empty = true;
						}
						else if (!(e.Table.Tag is float))
							empty = true;

						if (empty)
						{
							// The full height is saved before shrinking the table to its caption,
							// and restoring that height clears the Tag again.
							e.Table.Tag = e.Table.BoundingRect.Height;
							RectangleF rect = e.Table.BoundingRect;
							rect.Height = e.Table.CaptionHeight;
							e.Table.BoundingRect = rect;
						}
						else
						{
							RectangleF rect = e.Table.BoundingRect;
							rect.Height = (float)e.Table.Tag;
							e.Table.BoundingRect = rect;
							e.Table.Tag = null;
						}
					}
					else
					{
						// The row index is computed the same way as in OnTableClicked. Only the
						// upper bound is checked before the row's cells are read.
						int first = e.Table.CurrScrollRow;
						int row = (int)((e.Y - e.Table.CaptionHeight) / e.Table.RowHeight) + first;
						if (row < e.Table.Rows.Count)
						{
							AddFieldForm dlg = new AddFieldForm();
							dlg.Text = "Modify field";
							dlg.FieldTypeText = e.Table[0, row].Text;
							dlg.FieldName = e.Table[1, row].Text;
							dlg.AcceptBtnText = "Accept";

							if (dlg.ShowDialog(this) == DialogResult.OK)
							{
								e.Table[0, row].Text = dlg.FieldTypeText;
								e.Table[1, row].Text = dlg.FieldName;
							}
						}
					}

					break;
				}
			}
		}
	}
}
