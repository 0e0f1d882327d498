// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Box: a node drawn as a rectangle, rounded rectangle, ellipse or shape, with text and a picture.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.FlowChartX
{
	public class Box : Node
	{
		private ShapeTemplate shape;
		private string text = "";

		internal Box(FlowChart chart)
		{
			fc = chart;
			Font = chart.Font;
			Brush = chart.BoxBrush;
			Pen = (Pen)chart.BoxPen.Clone();
			Style = chart.BoxStyle;
			shape = chart.DefaultShape;
			// Box text wraps inside the box; the chart's NoWrap flag is kept for table cells only.
			TextFormat = (StringFormat)chart.TextFormat.Clone();
			TextFormat.FormatFlags &= ~StringFormatFlags.NoWrap;
			CustomDraw = chart.BoxCustomDraw;
			HandlesStyle = chart.BoxHandlesStyle;
			ShadowColor = chart.ShadowColor;
			fc = null;
		}

		/// <summary>A copy of another box, not yet on any chart (add it with FlowChart.Add).</summary>
		public Box(Box b)
		{
			rect = b.rect; text = b.text; Font = b.Font; TextColor = b.TextColor;
			TextFormat = (StringFormat)b.TextFormat.Clone(); EnableStyledText = b.EnableStyledText; PolyTextLayout = b.PolyTextLayout;
			Picture = b.Picture; PicturePos = b.PicturePos; Brush = b.Brush; Pen = (Pen)b.Pen.Clone();
			Style = b.Style; shape = b.shape; Transparent = b.Transparent; CustomDraw = b.CustomDraw;
			Tag = b.Tag; Locked = b.Locked; ToolTip = b.ToolTip; Visible = b.Visible; ShadowColor = b.ShadowColor;
			EnabledHandles = b.EnabledHandles; HandlesStyle = b.HandlesStyle; AnchorPattern = b.AnchorPattern;
		}

		public string Text { get { return text; } set { text = value ?? ""; Repaint(); } }
		public Font Font { get; set; }
		public Color TextColor { get; set; } = Color.Black;
		public StringFormat TextFormat { get; set; }
		/// <summary>Honours &lt;b&gt;, &lt;i&gt;, &lt;u&gt; and &lt;color=#RRGGBB&gt; tags in Text.</summary>
		public bool EnableStyledText { get; set; }
		/// <summary>Lays the text out inside the shape's outline rather than its bounding rectangle.</summary>
		public bool PolyTextLayout { get; set; }
		public Image Picture { get; set; }
		public ImageAlign PicturePos { get; set; } = ImageAlign.Fit;
		public Brush Brush { get; set; }
		public Pen Pen { get; set; }
		public BoxStyle Style { get; set; }
		public bool Transparent { get; set; }
		public CustomDraw CustomDraw { get; set; }
		public Color ShadowColor { get; set; }

		/// <summary>Setting a shape makes the box draw it.</summary>
		public ShapeTemplate Shape
		{
			get { return shape; }
			set { shape = value; if (value != null) Style = BoxStyle.Shape; Repaint(); }
		}

		public Color FillColor
		{
			get { return Brush == null ? Color.Empty : Brush.MainColor; }
			set { Brush = new SolidBrush(value); Repaint(); }
		}

		public Color FrameColor
		{
			get { return Pen.Color; }
			set { Pen = (Pen)Pen.Clone(); Pen.Color = value; Pen.Brush = null; Repaint(); }
		}

		/// <summary>Attaches this box to a node so that it follows it, keeping its offset from the given side.</summary>
		public void AttachTo(Node node, AttachToNode where)
		{
			Group g = node.SubordinateGroup ?? (fc ?? node.fc).CreateGroup(node);
			g.Attach(this, (int)where + 10, 0);
		}

		/// <summary>Resizes the box to its picture's size in document units.</summary>
		public void FitSizeToPicture()
		{
			if (Picture == null || fc == null) return;
			SizeF s = fc.PixelsToDoc(Picture.Width, Picture.Height);
			SetRect(new RectangleF(rect.X, rect.Y, s.Width, s.Height));
		}

		public void Resize(float width, float height) { SetRect(new RectangleF(rect.X, rect.Y, width, height)); }

		internal override GraphicsPath GetOutline()
		{
			var r = rect;
			var p = new GraphicsPath();
			switch (Style)
			{
				case BoxStyle.Ellipse: p.AddEllipse(r); break;
				case BoxStyle.RoundedRectangle: p.AddPath(Helper.RoundRect(r, Math.Min(r.Width, r.Height) / 6), false); break;
				case BoxStyle.Shape:
				case BoxStyle.Custom:
					if (shape != null) return shape.GetOutline(r);
					p.AddRectangle(r); break;
				default: p.AddRectangle(r); break;
			}
			return p;
		}

		internal override void Draw(Graphics g, bool shadow)
		{
			if (shadow)
			{
				if (Transparent) return;
				using (var path = GetOutline())
				using (var br = new System.Drawing.SolidBrush(ShadowColor))
				{
					var m = new Matrix(); m.Translate(fc.ShadowOffset, fc.ShadowOffset); path.Transform(m);
					g.FillPath(br, path);
				}
				return;
			}
			if (CustomDraw == CustomDraw.Full && fc.RaiseDrawBox(this, g)) return;
			if (!Transparent)
			{
				using (var path = GetOutline())
				{
					if (Brush != null && !fc.noInterior) using (var br = Brush.CreateGdiBrush(rect)) g.FillPath(br, path);
					using (var pen = Pen.CreateGdiPen(rect)) g.DrawPath(pen, path);
					if (shape != null && (Style == BoxStyle.Shape || Style == BoxStyle.Custom))
						using (var deco = shape.GetDecoration(rect))
							if (deco != null) using (var pen = Pen.CreateGdiPen(rect)) g.DrawPath(pen, deco);
				}
			}
			RectangleF tr = TextRect();
			if (Picture != null)
				using (var path = GetOutline()) TextDraw.DrawPicture(g, Picture, PicturePos, rect, fc, path);
			if (text.Length > 0)
				TextDraw.DrawText(g, text, fc.DocFont(Font), TextColor, TextFormat, tr, EnableStyledText);
			if (CustomDraw == CustomDraw.Additional) fc.RaiseDrawBox(this, g);
		}

		/// <summary>The rectangle the text is laid out in: the box less a small margin, or the inside of its shape.</summary>
		internal RectangleF TextRect()
		{
			RectangleF r = rect;
			if (PolyTextLayout || Style == BoxStyle.Ellipse)
			{
				// The largest centred rectangle inside an ellipse-like outline.
				float k = Style == BoxStyle.Ellipse || PolyTextLayout ? 0.15f : 0;
				r.Inflate(-r.Width * k, -r.Height * k);
			}
			float m = Math.Min(1f, Math.Min(r.Width, r.Height) / 10);
			r.Inflate(-m, -m);
			return r;
		}
	}
}
