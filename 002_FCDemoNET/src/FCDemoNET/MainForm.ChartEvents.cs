using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// The chart and picture event handlers that InitializeComponent wires. Each acts only on the
	/// samples it serves, found from the step list and the tab.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		private void OnDrawBox(object sender, BoxDrawArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
			Graphics g = e.Graphics;
			RectangleF rect = e.Rect;

			if (step == Step.Flowcharts && theTab == 6)
			{
				// Genealogy: a gender mark in the top right corner, image 0 for "male" and 1 for
				// "female" (the Tags OnGenderChanged writes).
				int image = -1;
				if ("male".Equals(e.Box.Tag))
					image = 0;
				else if ("female".Equals(e.Box.Tag))
					image = 1;
				if (image == -1)
					return;

				float size = Math.Min(6, Math.Min(rect.Width, rect.Height) / 3);
				g.DrawImage(_genderImageList.Images[image], rect.Right - size - 1, rect.Top + 1, size, size);
			}
			else if (step == Step.Arrows && theTab == 4)
			{
				// Vessels: the box is a vessel filled from the bottom to Tag percent of its height
				// with its FillColor.
				float level = e.Box.Tag is float ? (float)e.Box.Tag : 0;
				float height = rect.Height * level / 100;
				g.FillRectangle(Brushes.White, rect);
				using (System.Drawing.SolidBrush liquid = new System.Drawing.SolidBrush(e.Box.FillColor))
					g.FillRectangle(liquid, rect.Left, rect.Bottom - height, rect.Width, height);
				using (System.Drawing.Pen frame = new System.Drawing.Pen(Color.DimGray, 0.8f))
					g.DrawRectangle(frame, rect.X, rect.Y, rect.Width, rect.Height);
			}
			else if (step == Step.Misc && theTab == 4)
			{
				// Owner-drawn objects: a fully custom-drawn box gets a soft shadow from _shadow
				// under it; every box is covered with the tinted texture and framed with the
				// texture pen.
				if (e.Box.CustomDraw == CustomDraw.Full)
				{
					RectangleF shadow = rect;
					shadow.Offset(2, 2);
					shadow.Inflate(2, 2);
					g.DrawImage(_shadow, shadow);
				}
				g.DrawImage(_tintedImage, rect);
				g.DrawRectangle(_pen, rect.X, rect.Y, rect.Width, rect.Height);
				// The text goes over the texture.
				using (System.Drawing.SolidBrush text = new System.Drawing.SolidBrush(e.Box.TextColor))
					g.DrawString(e.Box.Text, e.Box.Font, text, rect, e.Box.TextFormat);
			}
		}

		private void OnDrawArrow(object sender, ArrowDrawArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
			Graphics g = e.Graphics;
			PointF[] points = e.Arrow.ControlPoints.ToArray();
			if (points.Length < 2)
				return;

			if (step == Step.Arrows && theTab == 4)
			{
				// Vessels: a pipe filled from its origin for Tag percent of its length with the
				// origin box's colour.
				using (System.Drawing.Pen pipe = new System.Drawing.Pen(Color.DimGray, 2.4f))
					g.DrawLines(pipe, points);
				using (System.Drawing.Pen inside = new System.Drawing.Pen(Color.White, 1.6f))
					g.DrawLines(inside, points);

				float fill = e.Arrow.Tag is float ? (float)e.Arrow.Tag : 0;
				Box origin = e.Arrow.Origin as Box;
				if (fill <= 0 || origin == null)
					return;

				float length = 0;
				for (int i = 1; i < points.Length; i++)
					length += Distance(points[i - 1], points[i]);
				float left = length * fill / 100;

				using (System.Drawing.Pen liquid = new System.Drawing.Pen(origin.FillColor, 1.6f))
				{
					for (int i = 1; i < points.Length && left > 0; i++)
					{
						// Each segment is filled whole, or up to the point where the liquid ends.
						float segment = Distance(points[i - 1], points[i]);
						PointF end = points[i];
						if (segment > left)
						{
							float a = 0, r = 0;
							Convert.DekartToPolar(points[i - 1], points[i], ref a, ref r);
							Convert.PolarToDekart(points[i - 1], a, left, ref end);
						}
						g.DrawLine(liquid, points[i - 1], end);
						left -= segment;
					}
				}
			}
			else if (step == Step.Misc && theTab == 4)
			{
				// Owner-drawn objects: the arrow is stroked with the texture pen over its shadow.
				g.TranslateTransform(1, 1);
				g.DrawLines(_shadowPen, points);
				g.TranslateTransform(-1, -1);
				g.DrawLines(_pen, points);
			}
		}

		private static float Distance(PointF a, PointF b)
		{
			return (float)Math.Sqrt((b.X - a.X) * (b.X - a.X) + (b.Y - a.Y) * (b.Y - a.Y));
		}

		private void OnPaintControlHost(object sender, ControlHostPaintArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			// Owner-drawn objects: the picture of a control is painted where the host is drawn.
			if (step == Step.Misc && theTab == 4)
				e.Graphics.DrawImage(_controlContents, e.Rect);
		}

		private void OnDragOverControl(object sender, System.Windows.Forms.DragEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			// Rotation takes the pictures of its panel, Drag and drop the list's texts and the
			// picture.
			if (step == Step.Misc && (theTab == 0 || theTab == 2))
			{
				if (e.Data.GetDataPresent(typeof(ImageDragData)) ||
					e.Data.GetDataPresent(typeof(string)) ||
					e.Data.GetDataPresent(typeof(Bitmap)))
					e.Effect = DragDropEffects.Copy;
				else
					e.Effect = DragDropEffects.None;
			}
		}

		private void OnDragDropControl(object sender, System.Windows.Forms.DragEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			if (step != Step.Misc || (theTab != 0 && theTab != 2))
				return;

			// The drop point comes in screen coordinates.
			PointF point = _flowChart.ClientToDoc(_flowChart.PointToClient(new Point(e.X, e.Y)));
			Box box = null;

			if (e.Data.GetDataPresent(typeof(ImageDragData)))
			{
				// A picture of the rotation panel becomes a transparent box of its own size,
				// centred on the drop point.
				ImageDragData data = (ImageDragData)e.Data.GetData(typeof(ImageDragData));
				box = _flowChart.CreateBox(point.X - data.Size.Width / 2, point.Y - data.Size.Height / 2,
					data.Size.Width, data.Size.Height);
				box.Picture = data.Image;
				box.PicturePos = ImageAlign.Fit;
				box.Transparent = true;
			}
			else if (e.Data.GetDataPresent(typeof(string)))
			{
				box = _flowChart.CreateBox(point.X, point.Y, 30, 10);
				box.Text = (string)e.Data.GetData(typeof(string));
			}
			else if (e.Data.GetDataPresent(typeof(Bitmap)))
			{
				box = _flowChart.CreateBox(point.X, point.Y, 1, 1);
				box.Picture = (Image)e.Data.GetData(typeof(Bitmap));
				box.FitSizeToPicture();
			}

			if (box != null)
			{
				_flowChart.Selection.Clear();
				box.Selected = true;
			}
		}

		/// <summary>
		/// Starts dragging a picture of the rotation panel; size is the box it makes, in
		/// document units.
		/// </summary>
		private void DragPicture(PictureControl picture, SizeF size)
		{
			picture.DoDragDrop(new ImageDragData(picture.Image, size), DragDropEffects.Copy);
		}

		// Pictures 1 to 6 are cars, 7 is a tree, 8 to 14 are persons.
		private void OnPicture1MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture1, new SizeF(30, 15));
		}

		private void OnPicture2MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture2, new SizeF(30, 15));
		}

		private void OnPicture3MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture3, new SizeF(30, 15));
		}

		private void OnPicture4MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture4, new SizeF(30, 15));
		}

		private void OnPicture5MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture5, new SizeF(30, 15));
		}

		private void OnPicture6MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture6, new SizeF(30, 15));
		}

		private void OnPicture7MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture7, new SizeF(25, 30));
		}

		private void OnPicture8MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture8, new SizeF(10, 22));
		}

		private void OnPicture9MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture9, new SizeF(10, 22));
		}

		private void OnPicture10MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture10, new SizeF(10, 22));
		}

		private void OnPicture11MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture11, new SizeF(10, 22));
		}

		private void OnPicture12MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture12, new SizeF(10, 22));
		}

		private void OnPicture13MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture13, new SizeF(10, 22));
		}

		private void OnPicture14MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			DragPicture(_picture14, new SizeF(10, 22));
		}

		private void OnControlHostSerializing(object sender, ControlHostSerializeArgs e)
		{
			// Photo album: a record keeps its name and the Tag of its album's host, the key
			// that links them again on loading; an album keeps its pages.
			PhotoAlbumRecord record = e.Control as PhotoAlbumRecord;
			MindFusion.Controls.PhotoAlbum album = e.Control as MindFusion.Controls.PhotoAlbum;
			if (record != null)
			{
				e.Element.SetAttribute("Name", record.RecordName);
				if (record.Host != null && record.Host.Tag is string)
					e.Element.SetAttribute("Album", (string)record.Host.Tag);
			}
			else if (album != null)
			{
				e.Element.SetAttribute("CurrentPage", System.Xml.XmlConvert.ToString(album.CurrentPage));
				foreach (MindFusion.Controls.PhotoAlbum.Page page in album.Pages)
				{
					System.Xml.XmlElement pageElement = e.Document.CreateElement("Page");
					pageElement.SetAttribute("Text", page.Text);
					pageElement.SetAttribute("Angle", System.Xml.XmlConvert.ToString(page.Angle));
					MemoryStream stream = new MemoryStream();
					SaveImage(stream, page.Image);
					pageElement.InnerText = System.Convert.ToBase64String(stream.ToArray());
					e.Element.AppendChild(pageElement);
				}
			}
			else if (e.Control != null)
			{
				// Form designer and control diagram: other controls keep their text (captions,
				// the rich edits' contents).
				e.Element.SetAttribute("Text", e.Control.Text);
			}
		}

		private void OnControlHostDeserializing(object sender, ControlHostSerializeArgs e)
		{
			PhotoAlbumRecord record = e.Control as PhotoAlbumRecord;
			MindFusion.Controls.PhotoAlbum album = e.Control as MindFusion.Controls.PhotoAlbum;
			if (record != null)
			{
				record.RecordName = e.Element.GetAttribute("Name");
				string key = e.Element.GetAttribute("Album");
				if (key == "")
					return;

				// Every host is loaded by now, so the record is linked to its album here. The photo
				// album sample links the records it finds in hostRefMap again after its own load.
				ControlHost host = _flowChart.FindControlHost(key);
				if (host != null)
				{
					record.Host = host;
					record.PhotoAlbum = host.Control as MindFusion.Controls.PhotoAlbum;
				}
				if (hostRefMap != null)
					hostRefMap[key] = record;
			}
			else if (album != null)
			{
				album.BackColor = _flowChart.BackColor;
				album.Pages.Clear();
				foreach (System.Xml.XmlNode node in e.Element.ChildNodes)
				{
					System.Xml.XmlElement pageElement = node as System.Xml.XmlElement;
					if (pageElement == null || pageElement.Name != "Page")
						continue;

					MemoryStream stream = new MemoryStream(System.Convert.FromBase64String(pageElement.InnerText));
					MindFusion.Controls.PhotoAlbum.Page page =
						new MindFusion.Controls.PhotoAlbum.Page(LoadImage(stream), pageElement.GetAttribute("Text"));
					page.Angle = System.Xml.XmlConvert.ToSingle(pageElement.GetAttribute("Angle"));
					album.Pages.Add(page);
				}
				if (e.Element.HasAttribute("CurrentPage"))
					album.CurrentPage = System.Xml.XmlConvert.ToInt32(e.Element.GetAttribute("CurrentPage"));
			}
			else if (e.Control != null && e.Element.HasAttribute("Text"))
				e.Control.Text = e.Element.GetAttribute("Text");
		}

		private void OnControlHostCreated(object sender, ControlHostEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
			ControlHost host = e.ControlHost;

			if (step == Step.ControlHosting && theTab == 0 && host.Control != null)
			{
				// Form designer: a control drawn inside the form box joins the "Form" group, so
				// it moves with the form and "Test form" shows it. It is captioned with its type.
				host.Control.Text = host.Control.GetType().Name;
				Group form = _flowChart.FindGroup("Form");
				if (form != null && form.MainObject is Box &&
					((Box)form.MainObject).BoundingRect.Contains(host.BoundingRect))
					form.AttachToCorner(host, 0);
			}

			UpdateSelectedObject();
		}

		private void OnBoxClicked(object sender, BoxMouseArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			if (step == Step.Tables && theTab == 0 && e.Box.Tag is int && e.Button == MouseButtons.Left)
			{
				// ERM: the buttons of an entity (Tags 1, 2 and 3) show its description, inputs
				// or outputs in the box that OnERMTimer fades in.
				Box popup = _flowChart.FindBox(2);
				if (popup == null || popup == e.Box)
					return;

				Table entity = null;
				foreach (Table table in _flowChart.Tables)
				{
					if (table.SubordinateGroup != null && table.SubordinateGroup.AttachedObjects.Contains(e.Box))
					{
						entity = table;
						break;
					}
				}
				if (entity == null)
					return;

				switch ((int)e.Box.Tag)
				{
					case 1:
						popup.Text = entity.Caption + "\n" + entity.Tag;
						break;
					case 2:
						popup.Text = "Inputs: " + EntityColumn(entity, 1);
						break;
					case 3:
						popup.Text = "Outputs: " + EntityColumn(entity, 2);
						break;
				}

				// The box shows up just below the entity.
				RectangleF rect = popup.BoundingRect;
				rect.Location = new PointF(entity.BoundingRect.Left, entity.BoundingRect.Bottom + 2);
				popup.BoundingRect = rect;
				popup.Visible = true;
				_animSteps = 0;
				_ermTimer.Start();
			}
		}

		/// <summary>
		/// The non-empty texts of a column of an entity table, joined with commas.
		/// </summary>
		private static string EntityColumn(Table entity, int column)
		{
			string text = "";
			for (int row = 0; row < entity.RowCount; row++)
			{
				if (entity[column, row].Text == "")
					continue;
				if (text != "")
					text += ", ";
				text += entity[column, row].Text;
			}
			return text;
		}

		private void OnSelectionChanged(object sender, System.EventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			UpdateSelectedObject();

			// Genealogy: the gender combo shows the gender of the first selected person.
			if (step == Step.Flowcharts && theTab == 6 && _flowChart.Selection.Boxes.Count > 0)
			{
				object tag = _flowChart.Selection.Boxes[0].Tag;
				if ("male".Equals(tag))
					_genderCombo.SelectedIndex = 1;
				else if ("female".Equals(tag))
					_genderCombo.SelectedIndex = 2;
				else
					_genderCombo.SelectedIndex = 0;
			}
		}

		private void OnTableCreated(object sender, TableEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;
			Table table = e.Table;

			if (step == Step.Tables && theTab == 1)
			{
				// Class hierarchy: a new class with empty Methods and Properties sections, as
				// ClassInfoForm writes them.
				table.Caption = "NewClass";
				table.RedimTable(2, 2);
				table.Columns[0].Width = table.RowHeight;
				table[0, 0].ColumnSpan = 2;
				table[0, 0].Text = "<b>Methods</b>";
				table.Rows[0].Header = true;
				table[0, 1].ColumnSpan = 2;
				table[0, 1].Text = "<b>Properties</b>";
				table.Rows[1].Header = true;
			}
			else if (step == Step.Tables && theTab == 2)
			{
				// Database: column 0 holds a field's type and column 1 its name.
				table.Caption = "Table";
				if (table.ColumnCount < 2)
					table.ColumnCount = 2;
			}
		}

		private void OnTableDeleting(object sender, TableConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			// Patients: row N of the Patients table shows group N, so neither tables nor cards
			// may be deleted.
			if (step == Step.Tables && theTab == 4)
				e.Confirm = false;
		}

		private void OnBoxDeleting(object sender, BoxConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			if (step == Step.Tables && theTab == 4)
				e.Confirm = false;
		}

		private void OnTableInplaceEditing(object sender, TableConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			// Only the spanning cells sample edits cells in place.
			e.Confirm = (step == Step.Tables && theTab == 3);
		}

		private void OnArrowCreating(object sender, AttachConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			e.Confirm = ArrowAllowed(step, theTab, e.Destination);
		}

		private void OnArrowAttaching(object sender, AttachConfirmArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;
			int theTab = _tab.SelectedIndex;

			e.Confirm = ArrowAllowed(step, theTab, e.Destination);
		}

		/// <summary>
		/// In the network, ERM, patient and photo album samples the locked nodes are parts of
		/// others (captions, entity buttons, card fields, albums), so arrows may not end there.
		/// </summary>
		private bool ArrowAllowed(Step step, int theTab, Node destination)
		{
			bool parts = (step == Step.Networking && theTab == 1) ||
				(step == Step.Tables && (theTab == 0 || theTab == 4)) ||
				(step == Step.ControlHosting && theTab == 1);
			return !(parts && destination != null && destination.Locked);
		}

		private void OnCollapsed(object sender, NodeEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;

			if (step == Step.XML)
				RestackXML();
		}

		private void OnExpanded(object sender, NodeEventArgs e)
		{
			Step step = (Step)_stepsList.SelectedIndex;

			if (step == Step.XML)
				RestackXML();
		}

		/// <summary>
		/// Stacks the XML boxes still shown one per row again, as LoadXML placed them, so a
		/// collapsed branch leaves no gap.
		/// </summary>
		private void RestackXML()
		{
			yIndent = 5;
			foreach (Box box in _flowChart.Boxes)
			{
				if (HiddenByCollapse(box))
					continue;
				RectangleF rect = box.BoundingRect;
				rect.Y = yIndent;
				box.BoundingRect = rect;
				yIndent += 8;
			}

			RectangleF docExt = _flowChart.DocExtents;
			docExt.Height = yIndent + 15;
			_flowChart.DocExtents = docExt;
		}

		/// <summary>
		/// Whether a node of the XML tree has a collapsed node above it.
		/// </summary>
		private static bool HiddenByCollapse(Node node)
		{
			while (node.IncomingArrows.Count > 0)
			{
				node = node.IncomingArrows[0].Origin;
				if (!node.Expanded)
					return true;
			}
			return false;
		}
	}
}
