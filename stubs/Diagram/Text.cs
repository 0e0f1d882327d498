// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Drawing of text (plain and styled with <b>, <i>, <u>, <color=#RRGGBB>) and pictures.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text.RegularExpressions;

namespace MindFusion.FlowChartX
{
	internal static class TextDraw
	{
		public static void DrawText(Graphics g, string text, Font font, Color color, StringFormat fmt, RectangleF r, bool styled)
		{
			if (string.IsNullOrEmpty(text) || font == null || r.Width <= 0 || r.Height <= 0) return;
			if (!styled || text.IndexOf('<') < 0)
			{
				var state = g.Save();
				g.IntersectClip(r);
				if ((fmt.FormatFlags & StringFormatFlags.DirectionVertical) != 0)
				{
					// Mono's GDI+ places vertical text outside its rectangle: the text is drawn turned a quarter instead.
					g.TranslateTransform(r.Right, r.Top); g.RotateTransform(90);
					r = new RectangleF(0, 0, r.Height, r.Width);
					fmt = (StringFormat)fmt.Clone(); fmt.FormatFlags &= ~StringFormatFlags.DirectionVertical;
				}
				using (var br = new System.Drawing.SolidBrush(color)) g.DrawString(text, font, br, r, fmt);
				g.Restore(state);
				return;
			}
			DrawStyled(g, text, font, color, fmt, r);
		}

		private struct Run { public string Text; public FontStyle Style; public Color Color; public bool Break; }

		/// <summary>Splits styled text into words carrying their font style and colour.</summary>
		private static List<Run> Parse(string text, Color color)
		{
			var runs = new List<Run>();
			int b = 0, i = 0, u = 0;
			var colors = new Stack<Color>(); colors.Push(color);
			foreach (Match m in Regex.Matches(text, @"<(/?)(b|i|u|color)(=[^>]*)?>|\r?\n|(?:[^<\s]|<(?!/?(?:b|i|u|color)(?:=[^>]*)?>))+|[ \t]+", RegexOptions.IgnoreCase))
			{
				string s = m.Value;
				if (m.Groups[2].Success)
				{
					int d = m.Groups[1].Value == "/" ? -1 : 1;
					switch (m.Groups[2].Value.ToLower())
					{
						case "b": b += d; break;
						case "i": i += d; break;
						case "u": u += d; break;
						default:
							if (d < 0) { if (colors.Count > 1) colors.Pop(); }
							else { try { colors.Push(Helper.ParseColor(m.Groups[3].Value.Substring(1).Trim('"'))); } catch { colors.Push(colors.Peek()); } }
							break;
					}
					continue;
				}
				var st = FontStyle.Regular;
				if (b > 0) st |= FontStyle.Bold;
				if (i > 0) st |= FontStyle.Italic;
				if (u > 0) st |= FontStyle.Underline;
				if (s.Trim(' ', '\t').Length == 0 && s[0] != '\r' && s[0] != '\n') s = " ";
				runs.Add(new Run { Text = s, Style = st, Color = colors.Peek(), Break = s[0] == '\n' || s[0] == '\r' });
			}
			return runs;
		}

		private static void DrawStyled(Graphics g, string text, Font font, Color color, StringFormat fmt, RectangleF r)
		{
			var fonts = new Dictionary<FontStyle, Font>();
			Func<FontStyle, Font> F = st =>
			{
				Font f;
				if (!fonts.TryGetValue(st, out f)) fonts[st] = f = new Font(font, font.Style | st);
				return f;
			};
			bool wrap = (fmt.FormatFlags & StringFormatFlags.NoWrap) == 0;
			var measure = (StringFormat)StringFormat.GenericTypographic.Clone();
			measure.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
			// Lay the words out in lines.
			var lines = new List<List<KeyValuePair<Run, RectangleF>>>();
			var line = new List<KeyValuePair<Run, RectangleF>>();
			float x = 0, lineH = font.GetHeight(g);
			float space = g.MeasureString("a a", font, PointF.Empty, measure).Width - g.MeasureString("aa", font, PointF.Empty, measure).Width;
			if (space <= 0) space = font.Size / 4;
			foreach (Run run in Parse(text, color))
			{
				if (run.Break) { lines.Add(line); line = new List<KeyValuePair<Run, RectangleF>>(); x = 0; continue; }
				Font f = F(run.Style);
				float w = run.Text == " " ? space : g.MeasureString(run.Text, f, PointF.Empty, measure).Width;
				if (run.Text == " " && x == 0) continue;
				if (wrap && x > 0 && x + w > r.Width && run.Text != " ")
				{
					lines.Add(line); line = new List<KeyValuePair<Run, RectangleF>>(); x = 0;
				}
				line.Add(new KeyValuePair<Run, RectangleF>(run, new RectangleF(x, 0, w, lineH)));
				x += w;
			}
			lines.Add(line);
			float totalH = lines.Count * lineH;
			float y = fmt.LineAlignment == StringAlignment.Center ? r.Y + (r.Height - totalH) / 2 :
				fmt.LineAlignment == StringAlignment.Far ? r.Bottom - totalH : r.Y;
			var state = g.Save();
			g.IntersectClip(r);
			foreach (var ln in lines)
			{
				float w = 0;
				foreach (var p in ln) if (!(p.Key.Text == " " && p.Equals(ln[ln.Count - 1]))) w = Math.Max(w, p.Value.Right);
				float x0 = fmt.Alignment == StringAlignment.Center ? r.X + (r.Width - w) / 2 :
					fmt.Alignment == StringAlignment.Far ? r.Right - w : r.X;
				foreach (var p in ln)
					using (var br = new System.Drawing.SolidBrush(p.Key.Color))
						g.DrawString(p.Key.Text, F(p.Key.Style), br, x0 + p.Value.X, y, measure);
				y += lineH;
			}
			g.Restore(state);
			foreach (var f in fonts.Values) f.Dispose();
			measure.Dispose();
		}

		/// <summary>Draws an image in the rectangle placed as 'pos' says; the image keeps its pixel size unless fitted or stretched.
		/// Given an outline, only what lies inside it is drawn.</summary>
		public static void DrawPicture(Graphics g, Image img, ImageAlign pos, RectangleF r, FlowChart fc, GraphicsPath outline = null)
		{
			SizeF s = fc.PixelsToDoc(img.Width, img.Height);
			RectangleF d;
			switch (pos)
			{
				case ImageAlign.Stretch: d = r; break;
				case ImageAlign.Fit:
					{
						float k = Math.Min(r.Width / s.Width, r.Height / s.Height);
						d = new RectangleF(r.X + (r.Width - s.Width * k) / 2, r.Y + (r.Height - s.Height * k) / 2, s.Width * k, s.Height * k);
						break;
					}
				case ImageAlign.Tile:
					if (outline != null) { d = new RectangleF(r.Location, s); break; }
					for (float y = r.Y; y < r.Bottom; y += s.Height)
						for (float x = r.X; x < r.Right; x += s.Width) g.DrawImage(img, x, y, s.Width, s.Height);
					return;
				default:
					{
						int h = 1, v = 1; // 0 near, 1 middle, 2 far
						switch (pos)
						{
							case ImageAlign.LeftTop: h = 0; v = 0; break;
							case ImageAlign.MiddleTop: v = 0; break;
							case ImageAlign.RightTop: h = 2; v = 0; break;
							case ImageAlign.LeftMiddle: case ImageAlign.ImageBefore: h = 0; break;
							case ImageAlign.RightMiddle: h = 2; break;
							case ImageAlign.LeftBottom: h = 0; v = 2; break;
							case ImageAlign.MiddleBottom: v = 2; break;
							case ImageAlign.RightBottom: h = 2; v = 2; break;
						}
						d = new RectangleF(r.X + (r.Width - s.Width) * h / 2, r.Y + (r.Height - s.Height) * v / 2, s.Width, s.Height);
						break;
					}
			}
			if (outline == null) { g.DrawImage(img, d); return; }
			// A brush of the image fills the outline: Mono clips to a path only in whole document units.
			using (var tb = new TextureBrush(img, pos == ImageAlign.Tile ? WrapMode.Tile : WrapMode.Clamp))
			{
				tb.TranslateTransform(d.X, d.Y);
				tb.ScaleTransform(d.Width / img.Width, d.Height / img.Height);
				g.FillPath(tb, outline);
			}
		}
	}
}
