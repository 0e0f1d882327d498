// Stand-in for the commercial diagram control that the samples call, written from their calls.
// ShapeToolBar: a tool bar with a button per box shape.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	/// <summary>
	/// A button per shape, its icon filled with ShapeFillColor and its tool tip the shape's id. Clicking
	/// one gives the Document's new boxes that shape; with AllowDrag, dragging one onto the Document
	/// creates a box of that shape where it is dropped.
	/// </summary>
	public class ShapeToolBar : ToolBar
	{
		private FlowChart doc;
		private ShapeTemplate[] shapes;
		private Color fillColor = Color.White;
		private ShapeTemplate chosen, dragged;
		private Point downAt;

		public ShapeToolBar()
		{
			ImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
			Fill();
		}

		public bool AllowDrag { get; set; }
		/// <summary>Clicking a shape also gives it to the selected boxes.</summary>
		public bool ApplyToSelection { get; set; }

		public new Size ButtonSize
		{
			get { return base.ButtonSize; }
			set { base.ButtonSize = value; Fill(); }
		}

		public FlowChart Document
		{
			get { return doc; }
			set
			{
				if (doc != null) { doc.DragEnter -= OnDocDragOver; doc.DragOver -= OnDocDragOver; doc.DragDrop -= OnDocDragDrop; }
				doc = value;
				if (doc != null) { doc.DragEnter += OnDocDragOver; doc.DragOver += OnDocDragOver; doc.DragDrop += OnDocDragDrop; }
			}
		}

		public Color ShapeFillColor
		{
			get { return fillColor; }
			set { fillColor = value; Fill(); }
		}

		/// <summary>The shapes offered; null means all predefined shapes.</summary>
		public ShapeTemplate[] Shapes
		{
			get { return shapes; }
			set { shapes = value; Fill(); }
		}

		/// <summary>Makes a button and an icon for each shape offered.</summary>
		private void Fill()
		{
			Buttons.Clear();
			Size s = new Size(Math.Max(8, ButtonSize.Width - 6), Math.Max(8, ButtonSize.Height - 6));
			ImageList.Images.Clear();
			ImageList.ImageSize = s;
			IList<ShapeTemplate> list = shapes ?? ShapeTemplate.Shapes;
			foreach (ShapeTemplate shape in list)
			{
				var bmp = new Bitmap(s.Width, s.Height);
				using (Graphics g = Graphics.FromImage(bmp))
				using (var path = shape.GetOutline(new RectangleF(1, 1, s.Width - 3, s.Height - 3)))
				using (var br = new System.Drawing.SolidBrush(fillColor))
				{
					g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
					g.FillPath(br, path);
					g.DrawPath(Pens.Black, path);
					using (var deco = shape.GetDecoration(new RectangleF(1, 1, s.Width - 3, s.Height - 3)))
						if (deco != null) g.DrawPath(Pens.Black, deco);
				}
				ImageList.Images.Add(bmp);
				Buttons.Add(new ToolBarButton { ImageIndex = ImageList.Images.Count - 1, ToolTipText = shape.Id, Tag = shape,
					Style = ToolBarButtonStyle.ToggleButton, Pushed = shape == chosen });
			}
		}

		protected override void OnButtonClick(ToolBarButtonClickEventArgs e)
		{
			base.OnButtonClick(e);
			var shape = chosen = (ShapeTemplate)e.Button.Tag;
			foreach (ToolBarButton b in Buttons) b.Pushed = b == e.Button;
			if (doc == null) return;
			doc.DefaultShape = shape;
			doc.BoxStyle = BoxStyle.Shape;
			if (ApplyToSelection)
				foreach (ChartObject o in doc.Selection.Objects) if (o is Box box) box.Shape = shape;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			dragged = null;
			if (!AllowDrag || e.Button != MouseButtons.Left) return;
			foreach (ToolBarButton b in Buttons) if (b.Rectangle.Contains(e.Location)) dragged = (ShapeTemplate)b.Tag;
			downAt = e.Location;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (dragged == null || e.Button != MouseButtons.Left) return;
			Size d = SystemInformation.DragSize;
			if (Math.Abs(e.X - downAt.X) <= d.Width && Math.Abs(e.Y - downAt.Y) <= d.Height) return;
			ShapeTemplate shape = dragged;
			dragged = null;
			DoDragDrop(shape, DragDropEffects.Copy);
			// The drag took the mouse-up, which leaves the button looking pressed: make the buttons anew.
			Fill();
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragged = null;
		}

		private void OnDocDragOver(object sender, DragEventArgs e)
		{
			if (e.Data.GetDataPresent(typeof(ShapeTemplate))) e.Effect = DragDropEffects.Copy;
		}

		/// <summary>A dropped shape becomes a box centred where it was dropped, as big as 76 pixels at 100% zoom.</summary>
		private void OnDocDragDrop(object sender, DragEventArgs e)
		{
			var shape = e.Data.GetData(typeof(ShapeTemplate)) as ShapeTemplate;
			if (shape == null) return;
			PointF p = doc.ClientToDoc(doc.PointToClient(new Point(e.X, e.Y)));
			SizeF s = doc.PixelsToDoc(76, 76);
			Box box = doc.CreateBox(p.X - s.Width / 2, p.Y - s.Height / 2, s.Width, s.Height);
			box.Shape = shape;
		}
	}
}
