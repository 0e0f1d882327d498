// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Box shapes: outlines on a 0..100 grid, scaled to the box.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.FlowChartX
{
	public class ShapeTemplate
	{
		// A figure: 'P' polygon, 'E' ellipse (x, y, w, h), 'L' open line (decoration only), 'R' rounded rectangle (x, y, w, h, radius).
		private readonly List<KeyValuePair<char, float[]>> outline = new List<KeyValuePair<char, float[]>>();
		private readonly List<KeyValuePair<char, float[]>> decoration = new List<KeyValuePair<char, float[]>>();

		/// <summary>A polygon outline from (x, y) pairs on a 0..100 grid.</summary>
		public ShapeTemplate(byte[] outline) : this((string)null)
		{
			float[] f = new float[outline.Length];
			for (int i = 0; i < f.Length; i++) f[i] = outline[i];
			this.outline.Add(new KeyValuePair<char, float[]>('P', f));
		}

		private ShapeTemplate(string id) { Id = id; }

		public string Id { get; private set; }

		/// <summary>The outline scaled to the rectangle (filled and framed).</summary>
		internal GraphicsPath GetOutline(RectangleF r) { return Build(outline, r); }
		/// <summary>Inner lines drawn over the fill, or null.</summary>
		internal GraphicsPath GetDecoration(RectangleF r) { return decoration.Count == 0 ? null : Build(decoration, r); }

		private static GraphicsPath Build(List<KeyValuePair<char, float[]>> figs, RectangleF r)
		{
			var path = new GraphicsPath(FillMode.Winding);
			Func<float, float> X = v => r.X + v * r.Width / 100, Y = v => r.Y + v * r.Height / 100;
			foreach (var fig in figs)
			{
				float[] a = fig.Value;
				path.StartFigure();
				switch (fig.Key)
				{
					case 'E': path.AddEllipse(X(a[0]), Y(a[1]), a[2] * r.Width / 100, a[3] * r.Height / 100); break;
					case 'R':
						path.AddPath(Helper.RoundRect(new RectangleF(X(a[0]), Y(a[1]), a[2] * r.Width / 100, a[3] * r.Height / 100),
							a[4] * Math.Min(r.Width, r.Height) / 100), false); break;
					default:
						var pts = new PointF[a.Length / 2];
						for (int i = 0; i < pts.Length; i++) pts[i] = new PointF(X(a[2 * i]), Y(a[2 * i + 1]));
						if (fig.Key == 'P') path.AddPolygon(pts); else path.AddLines(pts);
						break;
				}
			}
			return path;
		}

		private static ShapeTemplate Make(string id, params object[] figs)
		{
			var t = new ShapeTemplate(id);
			for (int i = 0; i < figs.Length; i += 2)
			{
				string k = (string)figs[i];
				var fig = new KeyValuePair<char, float[]>(k[k.Length - 1], (float[])figs[i + 1]);
				(k[0] == 'd' ? t.decoration : t.outline).Add(fig);
			}
			return t;
		}

		private static float[] F(params float[] v) { return v; }

		/// <summary>Points along an elliptic arc (degrees, clockwise from the x axis), followed by the extra points given.</summary>
		private static float[] Arc(float cx, float cy, float rx, float ry, float from, float to, params float[] more)
		{
			var f = new List<float>();
			for (int i = 0; i <= 16; i++)
			{
				double a = (from + (to - from) * i / 16) * Math.PI / 180;
				f.Add((float)(cx + rx * Math.Cos(a))); f.Add((float)(cy + ry * Math.Sin(a)));
			}
			f.AddRange(more);
			return f.ToArray();
		}

		private static float[] Concat(float[] a, float[] b) { var f = new List<float>(a); f.AddRange(b); return f.ToArray(); }

		private static float[] Star()
		{
			var f = new float[20];
			for (int i = 0; i < 10; i++)
			{
				double a = -Math.PI / 2 + i * Math.PI / 5, rad = i % 2 == 0 ? 50 : 20;
				f[2 * i] = (float)(50 + rad * Math.Cos(a)); f[2 * i + 1] = (float)(52 + rad * Math.Sin(a));
			}
			return f;
		}

		private static float[] Wave()
		{
			var f = new List<float> { 0, 0, 100, 0 };
			for (int i = 0; i <= 20; i++) { f.Add(100 - i * 5); f.Add((float)(88 + 8 * Math.Sin(i * Math.PI / 10))); }
			return f.ToArray();
		}

		private static List<ShapeTemplate> shapes;

		/// <summary>The predefined shapes.</summary>
		public static IList<ShapeTemplate> Shapes
		{
			get
			{
				// This stub predefines only these 22 shapes, unlike the library, whose predefined
				// list holds many more; FromId therefore gives null for any other shape id.
				if (shapes == null)
					shapes = new List<ShapeTemplate>
					{
						Make("Rectangle", "P", F(0, 0, 100, 0, 100, 100, 0, 100)),
						Make("RoundRect", "R", F(0, 0, 100, 100, 15)),
						Make("Ellipse", "E", F(0, 0, 100, 100)),
						Make("Decision", "P", F(50, 0, 100, 50, 50, 100, 0, 50)),
						Make("Terminator", "R", F(0, 0, 100, 100, 50)),
						Make("Trapezoid", "P", F(20, 0, 80, 0, 100, 100, 0, 100)),
						Make("Parallelogram", "P", F(25, 0, 100, 0, 75, 100, 0, 100)),
						Make("Hexagon", "P", F(25, 0, 75, 0, 100, 50, 75, 100, 25, 100, 0, 50)),
						Make("Octagon", "P", F(30, 0, 70, 0, 100, 30, 100, 70, 70, 100, 30, 100, 0, 70, 0, 30)),
						Make("Pentagon", "P", F(50, 0, 100, 38, 81, 100, 19, 100, 0, 38)),
						Make("Triangle", "P", F(50, 0, 100, 100, 0, 100)),
						Make("Star", "P", Star()),
						Make("Cylinder", "P", Concat(Arc(50, 10, 50, 10, 180, 360), Arc(50, 90, 50, 10, 0, 180)), "dL", Arc(50, 10, 50, 10, 180, 0)),
						Make("Document", "P", Wave()),
						Make("ManualInput", "P", F(0, 25, 100, 0, 100, 100, 0, 100)),
						Make("Card", "P", F(20, 0, 100, 0, 100, 100, 0, 100, 0, 20)),
						Make("Delay", "P", Arc(50, 50, 50, 50, -90, 90, 0, 100, 0, 0)),
						Make("Predefined", "P", F(0, 0, 100, 0, 100, 100, 0, 100), "dL", F(12, 0, 12, 100), "dL", F(88, 0, 88, 100)),
						Make("RightArrow", "P", F(0, 25, 60, 25, 60, 0, 100, 50, 60, 100, 60, 75, 0, 75)),
						Make("LeftArrow", "P", F(100, 25, 40, 25, 40, 0, 0, 50, 40, 100, 40, 75, 100, 75)),
						Make("Cross", "P", F(33, 0, 67, 0, 67, 33, 100, 33, 100, 67, 67, 67, 67, 100, 33, 100, 33, 67, 0, 67, 0, 33, 33, 33)),
						Make("Actor", "E", F(35, 0, 30, 22), "P", F(48, 22, 52, 22, 52, 36, 90, 36, 90, 42, 52, 42, 52, 62, 78, 100, 72, 100, 50, 68, 28, 100, 22, 100, 48, 62, 48, 42, 10, 42, 10, 36, 48, 36)),
					};
				return shapes.AsReadOnly();
			}
		}

		/// <summary>The predefined shape with the given id, or null.</summary>
		public static ShapeTemplate FromId(string id)
		{
			foreach (ShapeTemplate s in Shapes) if (s.Id == id) return s;
			return null;
		}

		/// <summary>The string form used when saving: the id of a predefined shape, or the polygon's numbers.</summary>
		public override string ToString()
		{
			if (Id != null) return Id;
			return string.Join(",", Array.ConvertAll(outline[0].Value, v => ((int)v).ToString()));
		}

		internal static ShapeTemplate FromString(string s)
		{
			if (string.IsNullOrEmpty(s)) return null;
			if (char.IsDigit(s[0])) return new ShapeTemplate(Array.ConvertAll(s.Split(','), byte.Parse));
			return FromId(s);
		}
	}
}
