// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Arrow routing: an arrow goes around the other nodes in horizontal and vertical segments
// (FlowChart.RouteAllArrows, and every re-route of an arrow while FlowChart.RouteArrows is on).
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	internal static class Router
	{
		/// <summary>Gives the arrow a route around the chart's other shown nodes; false when it keeps its own points
		/// (a loop, a Bezier arrow, no chart, or no way round).</summary>
		internal static bool Route(Arrow a)
		{
			FlowChart fc = a.FlowChart;
			Node org = a.Origin, dst = a.Destination;
			if (fc == null || org == null || dst == null || org == dst || a.Style == ArrowStyle.Bezier) return false;
			float margin = 10 / fc.UnitPixels, bend = 20 / fc.UnitPixels;
			PointF start = Helper.Center(org.rect), end = Helper.Center(dst.rect);
			// The nodes near the two ends are in the way; too many of them leave the arrow as it is.
			RectangleF area = RectangleF.Union(org.rect, dst.rect);
			float grow = Math.Max(area.Width, area.Height) / 2 + 4 * margin;
			area.Inflate(grow, grow);
			var obstacles = new List<RectangleF>();
			foreach (ChartObject o in fc.Objects)
			{
				var n = o as Node;
				if (n == null || n == org || n == dst || !n.Shown) continue;
				RectangleF r = n.rect;
				r.Inflate(margin, margin);
				if (r.IntersectsWith(area) && !r.Contains(start) && !r.Contains(end)) obstacles.Add(r);
			}
			if (obstacles.Count > 200) return false;
			List<PointF> pts = Search(start, end, obstacles, bend);
			if (pts == null) return false;

			// Cut the route where it leaves the origin and where it enters the destination.
			int i = pts.Count - 1;
			while (i > 0 && !Inside(org.rect, pts[i])) i--;
			int j = i + 1;
			while (j < pts.Count - 1 && !Inside(dst.rect, pts[j])) j++;
			if (j >= pts.Count) return false;
			PointF first = i == 0 ? org.EdgePoint(pts[1]) : Clip(org.rect, pts[i], pts[i + 1], false);
			PointF last = j == pts.Count - 1 && j - 1 == i ? dst.EdgePoint(first) :
				j == pts.Count - 1 ? dst.EdgePoint(pts[j - 1]) : Clip(dst.rect, pts[j - 1], pts[j], true);
			var route = new List<PointF> { first };
			for (int k = i + 1; k < j; k++) route.Add(pts[k]);
			route.Add(last);
			a.ControlPoints.Clear();
			foreach (PointF p in route) a.ControlPoints.Add(p);
			a.UpdateFromPoints();
			return true;
		}

		/// <summary>The sorted grid lines: the sides, the two ends, and halfway between neighbours.</summary>
		private static float[] Lines(HashSet<float> sides, float a, float b)
		{
			var lines = new SortedSet<float>(sides) { a, b };
			var all = new SortedSet<float>(lines);
			float? last = null;
			foreach (float v in lines) { if (last != null) all.Add((last.Value + v) / 2); last = v; }
			float[] result = new float[all.Count];
			all.CopyTo(result);
			return result;
		}

		private static bool Inside(RectangleF r, PointF p) { return p.X >= r.Left && p.X <= r.Right && p.Y >= r.Top && p.Y <= r.Bottom; }

		/// <summary>Where the axis-parallel segment a-b crosses the rectangle's border (entering when 'enter').</summary>
		private static PointF Clip(RectangleF r, PointF a, PointF b, bool enter)
		{
			if (a.Y == b.Y)
				return new PointF((b.X > a.X) == enter ? r.Left : r.Right, a.Y);
			return new PointF(a.X, (b.Y > a.Y) == enter ? r.Top : r.Bottom);
		}

		/// <summary>The cheapest path (length plus a cost per bend) on the grid of lines through the ends, along the
		/// obstacles' sides and halfway between; its corner points, or null. Lines halfway cost less, which keeps arrows
		/// in the middle of the gaps.</summary>
		private static List<PointF> Search(PointF start, PointF end, List<RectangleF> obstacles, float bendCost)
		{
			var sideX = new HashSet<float>(); var sideY = new HashSet<float>();
			foreach (RectangleF r in obstacles) { sideX.Add(r.Left); sideX.Add(r.Right); sideY.Add(r.Top); sideY.Add(r.Bottom); }
			float[] x = Lines(sideX, start.X, end.X), y = Lines(sideY, start.Y, end.Y);
			int nx = x.Length, ny = y.Length;
			// Blocked steps: a step lies on a grid line between neighbouring lines, so it is inside an obstacle or clear of it.
			var hBlocked = new bool[nx * ny]; var vBlocked = new bool[nx * ny];
			var pointBlocked = new bool[nx * ny];
			foreach (RectangleF r in obstacles)
			{
				int x0 = Array.BinarySearch(x, r.Left), x1 = Array.BinarySearch(x, r.Right);
				int y0 = Array.BinarySearch(y, r.Top), y1 = Array.BinarySearch(y, r.Bottom);
				for (int j = y0; j <= y1; j++)
					for (int i = x0; i <= x1; i++)
					{
						bool innerRow = j > y0 && j < y1, innerCol = i > x0 && i < x1;
						if (innerRow && i < x1) hBlocked[j * nx + i] = true;   // step from (i,j) to (i+1,j)
						if (innerCol && j < y1) vBlocked[j * nx + i] = true;   // step from (i,j) to (i,j+1)
						if (innerRow && innerCol) pointBlocked[j * nx + i] = true;
					}
			}
			int s = Array.BinarySearch(y, start.Y) * nx + Array.BinarySearch(x, start.X);
			int t = Array.BinarySearch(y, end.Y) * nx + Array.BinarySearch(x, end.X);

			// Dijkstra over (grid point, direction of arrival); direction 4 = the start.
			int states = nx * ny * 5;
			var cost = new float[states]; var prev = new int[states];
			for (int k = 0; k < states; k++) { cost[k] = float.MaxValue; prev[k] = -1; }
			var open = new SortedSet<Tuple<float, int>>();
			cost[s * 5 + 4] = 0; open.Add(Tuple.Create(0f, s * 5 + 4));
			int[] dxs = { 1, -1, 0, 0 }, dys = { 0, 0, 1, -1 };
			int goal = -1;
			while (open.Count > 0)
			{
				var top = open.Min; open.Remove(top);
				int st = top.Item2, p = st / 5, dir = st % 5;
				if (top.Item1 > cost[st]) continue;
				if (p == t) { goal = st; break; }
				int px = p % nx, py = p / nx;
				for (int d = 0; d < 4; d++)
				{
					int qx = px + dxs[d], qy = py + dys[d];
					if (qx < 0 || qy < 0 || qx >= nx || qy >= ny) continue;
					int q = qy * nx + qx;
					if (pointBlocked[q]) continue;
					if (d < 2 ? hBlocked[py * nx + Math.Min(px, qx)] : vBlocked[Math.Min(py, qy) * nx + px]) continue;
					float c = top.Item1 + (Math.Abs(x[qx] - x[px]) + Math.Abs(y[qy] - y[py])) * (d < 2 && sideY.Contains(y[py]) || d >= 2 && sideX.Contains(x[px]) ? 1.1f : 1) +
						(dir != 4 && dir != d ? bendCost : 0);
					int qs = q * 5 + d;
					if (c >= cost[qs]) continue;
					if (cost[qs] != float.MaxValue) open.Remove(Tuple.Create(cost[qs], qs));
					cost[qs] = c; prev[qs] = st; open.Add(Tuple.Create(c, qs));
				}
			}
			if (goal < 0) return null;
			var pts = new List<PointF>();
			for (int st = goal; st >= 0; st = prev[st])
			{
				var pt = new PointF(x[st / 5 % nx], y[st / 5 / nx]);
				// Drop the middle one of three points on one line.
				if (pts.Count >= 2 && (pts[0].X == pt.X && pts[1].X == pt.X || pts[0].Y == pt.Y && pts[1].Y == pt.Y)) pts[0] = pt;
				else pts.Insert(0, pt);
			}
			return pts;
		}
	}
}
