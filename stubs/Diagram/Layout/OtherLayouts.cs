// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Spring, layered and grid layouts.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;

namespace MindFusion.FlowChartX.LayoutSystem
{
	/// <summary>The graph a layout arranges: the shown nodes that are not attached to a group, and the arrows between them.</summary>
	internal class LayoutGraph
	{
		public List<Node> Nodes = new List<Node>();
		public Dictionary<Node, int> Index = new Dictionary<Node, int>();
		public List<Arrow> Arrows = new List<Arrow>();
		public List<int[]> Edges = new List<int[]>(); // origin, destination; parallel to Arrows
		public List<int>[] Adj;                         // neighbours either way, repeated per arrow

		public LayoutGraph(FlowChart chart)
		{
			foreach (ChartObject o in chart.Objects)
				if (o is Node n && n.Shown && n.MasterGroup == null) { Index[n] = Nodes.Count; Nodes.Add(n); }
			Adj = new List<int>[Nodes.Count];
			for (int i = 0; i < Adj.Length; i++) Adj[i] = new List<int>();
			foreach (Arrow a in chart.Arrows)
			{
				int o, d;
				if (a.Origin == a.Destination || !Index.TryGetValue(a.Origin, out o) || !Index.TryGetValue(a.Destination, out d)) continue;
				Arrows.Add(a); Edges.Add(new[] { o, d }); Adj[o].Add(d); Adj[d].Add(o);
			}
		}

		public int Find(Node n) { int i; return n != null && Index.TryGetValue(n, out i) ? i : -1; }
		public SizeF Size(int i) { return Nodes[i].BoundingRect.Size; }
		public PointF Center(int i) { RectangleF r = Nodes[i].BoundingRect; return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2); }

		/// <summary>Moves every node to its new centre (shifted by dx, dy) and routes the arrows between them again.</summary>
		public void Place(double[] x, double[] y, double dx, double dy)
		{
			for (int i = 0; i < Nodes.Count; i++)
			{
				SizeF s = Size(i);
				Nodes[i].BoundingRect = new RectangleF((float)(x[i] + dx) - s.Width / 2, (float)(y[i] + dy) - s.Height / 2, s.Width, s.Height);
			}
			foreach (Arrow a in Arrows) a.Route();
		}

		/// <summary>Places in a row, in order: as near the wanted places as the least gaps (offsets from the first) allow,
		/// by least squares, pooling neighbours that would collide.</summary>
		public static double[] Spread(double[] want, double[] off)
		{
			int m = want.Length;
			var blockSum = new List<double>(); var blockCount = new List<int>();
			for (int r = 0; r < m; r++)
			{
				blockSum.Add(want[r] - off[r]); blockCount.Add(1);
				while (blockSum.Count > 1)
				{
					int t = blockSum.Count - 1;
					if (blockSum[t - 1] / blockCount[t - 1] <= blockSum[t] / blockCount[t]) break;
					blockSum[t - 1] += blockSum[t]; blockCount[t - 1] += blockCount[t];
					blockSum.RemoveAt(t); blockCount.RemoveAt(t);
				}
			}
			var x = new double[m];
			int idx = 0;
			for (int b = 0; b < blockSum.Count; b++)
				for (int c = 0; c < blockCount[b]; c++, idx++) x[idx] = blockSum[b] / blockCount[b] + off[idx];
			return x;
		}

		/// <summary>The top-left corner of the nodes' bounds for the given centres.</summary>
		public PointF TopLeft(double[] x, double[] y)
		{
			double l = double.MaxValue, t = double.MaxValue;
			for (int i = 0; i < Nodes.Count; i++) { l = Math.Min(l, x[i] - Size(i).Width / 2); t = Math.Min(t, y[i] - Size(i).Height / 2); }
			return new PointF((float)l, (float)t);
		}
	}

	/// <summary>Force-directed layout: arrows pull their nodes to NodeDistance apart (border to border), all nodes push each other away.</summary>
	public class SpringLayout
	{
		public SpringLayout(int iterations, float nodeDistance, bool removeOverlaps, bool randomize)
		{ Iterations = iterations; NodeDistance = nodeDistance; RemoveOverlaps = removeOverlaps; Randomize = randomize; }
		public int Iterations { get; set; } = 100;
		public float NodeDistance { get; set; } = 20;
		/// <summary>Nodes that link to each other much more than to the rest are kept together, and the groups apart.</summary>
		public bool EnableClusters { get; set; }
		/// <summary>Start from random places; otherwise from where the nodes are.</summary>
		internal bool Randomize { get; set; }
		/// <summary>After the iterations, push apart nodes that still overlap.</summary>
		internal bool RemoveOverlaps { get; set; }
		public double RepulsionFactor { get; set; } = 1.0;
		/// <summary>The node that keeps its place; the rest is arranged around it.</summary>
		public Node Root { get; set; }
		public LayoutProgress Progress { get; set; }

		public bool Arrange(FlowChart chart)
		{
			if (chart == null) return false;
			var g = new LayoutGraph(chart);
			int n = g.Nodes.Count;
			if (n == 0) return false;
			var x = new double[n]; var y = new double[n]; var rad = new double[n];
			double avg = 0;
			for (int i = 0; i < n; i++)
			{
				SizeF s = g.Size(i);
				rad[i] = Math.Sqrt(s.Width * s.Width + s.Height * s.Height) / 2;
				avg += (NodeDistance + 2 * rad[i]) / n;
			}
			PointF oldTopLeft = g.Nodes[0].BoundingRect.Location;
			var rnd = new Random(n);
			for (int i = 0; i < n; i++)
			{
				PointF c = g.Center(i);
				oldTopLeft = new PointF(Math.Min(oldTopLeft.X, g.Nodes[i].BoundingRect.X), Math.Min(oldTopLeft.Y, g.Nodes[i].BoundingRect.Y));
				double side = Math.Sqrt(n) * avg;
				x[i] = Randomize ? rnd.NextDouble() * side : c.X + rnd.NextDouble() * 0.01;
				y[i] = Randomize ? rnd.NextDouble() * side : c.Y + rnd.NextDouble() * 0.01;
			}
			int[] cluster = EnableClusters ? Clusters(g) : new int[n];
			int total = Iterations + (RemoveOverlaps ? 1 : 0);
			var fx = new double[n]; var fy = new double[n];
			for (int it = 0; it < Iterations; it++)
			{
				Array.Clear(fx, 0, n); Array.Clear(fy, 0, n);
				for (int i = 0; i < n; i++)
					for (int j = i + 1; j < n; j++)
					{
						double dx = x[i] - x[j], dy = y[i] - y[j], d = Math.Max(Math.Sqrt(dx * dx + dy * dy), 0.01);
						double k = NodeDistance + rad[i] + rad[j], apart = cluster[i] != cluster[j] ? 2 : 1;
						if (d > 3 * k) continue;
						double f = RepulsionFactor * apart * k * k / d / d;
						fx[i] += dx * f; fy[i] += dy * f; fx[j] -= dx * f; fy[j] -= dy * f;
					}
				foreach (int[] e in g.Edges)
				{
					int i = e[0], j = e[1];
					double dx = x[i] - x[j], dy = y[i] - y[j], d = Math.Max(Math.Sqrt(dx * dx + dy * dy), 0.01);
					double f = d / (NodeDistance + rad[i] + rad[j]) * (cluster[i] != cluster[j] ? 0.3 : 1);
					fx[i] -= dx * f; fy[i] -= dy * f; fx[j] += dx * f; fy[j] += dy * f;
				}
				if (EnableClusters) PullToCentres(cluster, x, y, fx, fy, avg);
				double t = avg * (1 - (double)it / Iterations);
				for (int i = 0; i < n; i++)
				{
					double f = Math.Sqrt(fx[i] * fx[i] + fy[i] * fy[i]);
					if (f > t) { fx[i] *= t / f; fy[i] *= t / f; }
					x[i] += fx[i]; y[i] += fy[i];
				}
				Progress?.Invoke(it + 1, total);
			}
			if (RemoveOverlaps) { Separate(g, x, y); Progress?.Invoke(total, total); }
			int root = g.Find(Root);
			PointF now = g.TopLeft(x, y);
			if (root >= 0) { PointF c = g.Center(root); g.Place(x, y, c.X - x[root], c.Y - y[root]); }
			else g.Place(x, y, oldTopLeft.X - now.X, oldTopLeft.Y - now.Y);
			chart.Invalidate();
			return true;
		}

		/// <summary>Clusters: nodes joined through arrows that close a triangle (the two ends share a neighbour); a node with no
		/// such arrow joins the cluster most of its neighbours are in.</summary>
		private static int[] Clusters(LayoutGraph g)
		{
			int n = g.Nodes.Count;
			var label = new int[n];
			for (int i = 0; i < n; i++) label[i] = i;
			Func<int, int> find = null;
			find = i => label[i] == i ? i : (label[i] = find(label[i]));
			var size = new int[n];
			foreach (int[] e in g.Edges)
			{
				bool shared = false;
				foreach (int k in g.Adj[e[0]]) if (k != e[1] && g.Adj[e[1]].Contains(k)) { shared = true; break; }
				if (shared) label[find(e[0])] = find(e[1]);
			}
			for (int i = 0; i < n; i++) size[find(i)]++;
			for (int i = 0; i < n; i++)
			{
				if (size[find(i)] > 1) continue;
				var count = new Dictionary<int, int>();
				int best = -1;
				foreach (int j in g.Adj[i])
				{
					int c = find(j);
					if (size[c] < 2) continue;
					count[c] = (count.ContainsKey(c) ? count[c] : 0) + 1;
					if (best < 0 || count[c] > count[best]) best = c;
				}
				if (best >= 0) label[i] = best;
			}
			var result = new int[n];
			for (int i = 0; i < n; i++) result[i] = find(i);
			return result;
		}

		private static void PullToCentres(int[] cluster, double[] x, double[] y, double[] fx, double[] fy, double avg)
		{
			var cx = new Dictionary<int, double>(); var cy = new Dictionary<int, double>(); var cn = new Dictionary<int, int>();
			for (int i = 0; i < x.Length; i++)
			{
				int c = cluster[i];
				cx[c] = (cx.ContainsKey(c) ? cx[c] : 0) + x[i]; cy[c] = (cy.ContainsKey(c) ? cy[c] : 0) + y[i]; cn[c] = (cn.ContainsKey(c) ? cn[c] : 0) + 1;
			}
			for (int i = 0; i < x.Length; i++)
			{
				int c = cluster[i];
				double dx = x[i] - cx[c] / cn[c], dy = y[i] - cy[c] / cn[c], d = Math.Sqrt(dx * dx + dy * dy);
				fx[i] -= 0.2 * dx * d / avg; fy[i] -= 0.2 * dy * d / avg;
			}
		}

		/// <summary>Pushes overlapping nodes apart along the line between their centres.</summary>
		private void Separate(LayoutGraph g, double[] x, double[] y)
		{
			int n = x.Length;
			for (int round = 0; round < 100; round++)
			{
				bool moved = false;
				for (int i = 0; i < n; i++)
					for (int j = i + 1; j < n; j++)
					{
						SizeF a = g.Size(i), b = g.Size(j);
						double dx = x[j] - x[i], dy = y[j] - y[i];
						double ox = (a.Width + b.Width) / 2 + NodeDistance / 4 - Math.Abs(dx), oy = (a.Height + b.Height) / 2 + NodeDistance / 4 - Math.Abs(dy);
						if (ox <= 0 || oy <= 0) continue;
						moved = true;
						// Move along the axis that needs less.
						if (ox < oy) { double s = (dx < 0 ? -ox : ox) / 2; x[i] -= s; x[j] += s; }
						else { double s = (dy < 0 ? -oy : oy) / 2; y[i] -= s; y[j] += s; }
					}
				if (!moved) break;
			}
		}
	}

	/// <summary>Layered layout: nodes in layers along the arrows (cycles broken), ordered to cross few arrows, placed over their neighbours.</summary>
	public class LayeredLayout
	{
		public float LayerDistance { get; set; } = 20;
		public float NodeDistance { get; set; } = 20;
		/// <summary>The margins from the document's top-left corner.</summary>
		public float XGap { get; set; } = 5;
		public float YGap { get; set; } = 5;
		/// <summary>Arrows that span several layers bend at each layer they cross (otherwise they go straight).</summary>
		public bool SplitLayers { get; set; }
		public Orientation Orientation { get; set; } = Orientation.Vertical;
		/// <summary>The share of the space between two layers an arrow crosses slantwise; the rest is straight stubs at both ends.</summary>
		public float ArrowsCompactFactor { get; set; } = 1;
		/// <summary>Milliseconds the ordering may take.</summary>
		public int TimeLimit { get; set; } = 10000;
		public LayoutProgress Progress { get; set; }
		/// <summary>The node put in the first layer.</summary>
		public Node Root { get; set; }

		private const int Sweeps = 12;
		private int step, total;
		private void Report() { Progress?.Invoke(++step, total); }

		public bool Arrange(FlowChart chart)
		{
			if (chart == null) return false;
			var g = new LayoutGraph(chart);
			int n = g.Nodes.Count;
			if (n == 0) return false;
			step = 0; total = Sweeps + 4;
			bool vert = Orientation == Orientation.Vertical;

			// 1. Break cycles: put the nodes in a row where few arrows point back (the root first, then sources from the front and
			// sinks from the back, else the node with the most outgoing over incoming arrows); arrows pointing back count reversed.
			int root = g.Find(Root);
			var left = new bool[n];
			for (int i = 0; i < n; i++) left[i] = i != root;
			var front = new List<int>(); var back = new List<int>();
			if (root >= 0) front.Add(root);
			for (int remaining = front.Count == 0 ? n : n - 1; remaining > 0; )
			{
				bool found = false;
				for (int i = 0; i < n; i++) if (left[i] && Degree(g, i, left, 0) == 0) { back.Insert(0, i); left[i] = false; remaining--; found = true; }
				for (int i = 0; i < n; i++) if (left[i] && Degree(g, i, left, 1) == 0) { front.Add(i); left[i] = false; remaining--; found = true; }
				if (found || remaining == 0) continue;
				int pick = -1;
				for (int i = 0; i < n; i++)
					if (left[i] && (pick < 0 || Degree(g, i, left, 0) - Degree(g, i, left, 1) > Degree(g, pick, left, 0) - Degree(g, pick, left, 1))) pick = i;
				front.Add(pick); left[pick] = false; remaining--;
			}
			var seq = new List<int>(front); seq.AddRange(back);
			var rank = new int[n];
			for (int r = 0; r < n; r++) rank[seq[r]] = r;
			var reversed = new bool[g.Edges.Count];
			for (int k = 0; k < g.Edges.Count; k++) reversed[k] = rank[g.Edges[k][0]] > rank[g.Edges[k][1]];
			Report();

			// 2. Layers: the longest path from a source, along the row (a topological order).
			var layer = new int[n];
			foreach (int u in seq)
				for (int k = 0; k < g.Edges.Count; k++)
					if (From(g, k, reversed) == u) layer[To(g, k, reversed)] = Math.Max(layer[To(g, k, reversed)], layer[u] + 1);

			// 3. Items per layer: the nodes, plus a dummy wherever an arrow crosses a layer. Chains run down the layers.
			var itemLayer = new List<int>(layer);
			var down = new List<List<int>>(); var up = new List<List<int>>();
			for (int i = 0; i < n; i++) { down.Add(new List<int>()); up.Add(new List<int>()); }
			var chains = new List<int>[g.Edges.Count];
			for (int k = 0; k < g.Edges.Count; k++)
			{
				int a = From(g, k, reversed), b = To(g, k, reversed);
				var chain = new List<int> { a };
				for (int l = layer[a] + 1; l < layer[b]; l++)
				{
					itemLayer.Add(l); down.Add(new List<int>()); up.Add(new List<int>());
					chain.Add(itemLayer.Count - 1);
				}
				chain.Add(b);
				for (int c = 0; c + 1 < chain.Count; c++) { down[chain[c]].Add(chain[c + 1]); up[chain[c + 1]].Add(chain[c]); }
				chains[k] = chain;
			}
			int layers = 0;
			foreach (int l in itemLayer) layers = Math.Max(layers, l + 1);
			var rows = new List<int>[layers];
			for (int l = 0; l < layers; l++) rows[l] = new List<int>();
			// Start in the row's order, so that nodes of one branch start side by side.
			foreach (int i in seq) rows[layer[i]].Add(i);
			for (int i = n; i < itemLayer.Count; i++) rows[itemLayer[i]].Add(i);
			Report();

			// 4. Order each layer by the mean place of its neighbours, sweeping down and up; keep the order with fewest crossings.
			var pos = new double[itemLayer.Count];
			Number(rows, pos);
			int best = Crossings(rows, down, pos);
			var bestRows = Copy(rows);
			var watch = Stopwatch.StartNew();
			for (int s = 0; s < Sweeps; s++)
			{
				if (best > 0 && watch.ElapsedMilliseconds < TimeLimit)
				{
					for (int l = 1; l < layers; l++) SortByMean(rows[l], up, pos);
					for (int l = layers - 2; l >= 0; l--) SortByMean(rows[l], down, pos);
					int c = Crossings(rows, down, pos);
					if (c < best) { best = c; bestRows = Copy(rows); }
				}
				Report();
			}
			rows = bestRows;
			Number(rows, pos);

			// 5. Places across the layers: each item over the mean of its neighbours, keeping the order and NodeDistance.
			var size = new double[itemLayer.Count];
			for (int i = 0; i < n; i++) size[i] = vert ? g.Size(i).Width : g.Size(i).Height;
			var at = new double[itemLayer.Count];
			foreach (var row in rows)
			{
				double cur = 0;
				foreach (int i in row) { at[i] = cur + size[i] / 2; cur += size[i] + NodeDistance; }
			}
			for (int pass = 0; pass < 8; pass++)
			{
				bool goDown = pass % 2 == 0;
				for (int k = 0; k < layers; k++)
				{
					var row = rows[goDown ? k : layers - 1 - k];
					var want = new double[row.Count];
					for (int r = 0; r < row.Count; r++)
					{
						var nb = goDown ? up[row[r]] : down[row[r]];
						if (nb.Count == 0) { want[r] = at[row[r]]; continue; }
						foreach (int j in nb) want[r] += at[j] / nb.Count;
					}
					Fit(row, want, size, at);
				}
			}
			double min = double.MaxValue;
			for (int i = 0; i < at.Length; i++) min = Math.Min(min, at[i] - size[i] / 2);
			Report();

			// 6. Layer bands, then the nodes and the arrows into the document.
			var band = new double[layers];
			for (int i = 0; i < n; i++) band[layer[i]] = Math.Max(band[layer[i]], vert ? g.Size(i).Height : g.Size(i).Width);
			var bandTop = new double[layers];
			for (int l = 1; l < layers; l++) bandTop[l] = bandTop[l - 1] + band[l - 1] + LayerDistance;
			float ox = chart.DocExtents.Left + XGap, oy = chart.DocExtents.Top + YGap;
			Func<double, double, PointF> doc = (b, d) => vert ? new PointF((float)(ox + b - min), (float)(oy + d)) : new PointF((float)(ox + d), (float)(oy + b - min));
			var cx = new double[n]; var cy = new double[n];
			for (int i = 0; i < n; i++)
			{
				PointF c = doc(at[i], bandTop[layer[i]] + band[layer[i]] / 2);
				cx[i] = c.X; cy[i] = c.Y;
			}
			g.Place(cx, cy, 0, 0);
			for (int k = 0; k < g.Edges.Count; k++) Shape(g, k, chains[k], reversed[k], at, itemLayer, bandTop, band, doc);
			Report();
			chart.Invalidate();
			return true;
		}

		private static int From(LayoutGraph g, int k, bool[] reversed) { return g.Edges[k][reversed[k] ? 1 : 0]; }
		private static int To(LayoutGraph g, int k, bool[] reversed) { return g.Edges[k][reversed[k] ? 0 : 1]; }

		/// <summary>Arrows out of (end 0) or into (end 1) node i from nodes still left.</summary>
		private static int Degree(LayoutGraph g, int i, bool[] left, int end)
		{
			int d = 0;
			foreach (int[] e in g.Edges) if (e[end] == i && left[e[1 - end]]) d++;
			return d;
		}

		private static void Number(List<int>[] rows, double[] pos) { foreach (var row in rows) for (int r = 0; r < row.Count; r++) pos[row[r]] = r; }

		private static List<int>[] Copy(List<int>[] rows) { var c = new List<int>[rows.Length]; for (int l = 0; l < rows.Length; l++) c[l] = new List<int>(rows[l]); return c; }

		private static void SortByMean(List<int> row, List<List<int>> nb, double[] pos)
		{
			var key = new Dictionary<int, double>();
			for (int r = 0; r < row.Count; r++)
			{
				int i = row[r];
				double sum = 0;
				foreach (int j in nb[i]) sum += pos[j];
				key[i] = nb[i].Count > 0 ? sum / nb[i].Count : r;
			}
			var sorted = new List<int>(row);
			// A stable sort: equal keys keep their order.
			sorted.Sort((a, b) => key[a] != key[b] ? key[a].CompareTo(key[b]) : row.IndexOf(a).CompareTo(row.IndexOf(b)));
			row.Clear(); row.AddRange(sorted);
			for (int r = 0; r < row.Count; r++) pos[row[r]] = r;
		}

		/// <summary>Arrows crossing between each pair of neighbouring layers.</summary>
		private static int Crossings(List<int>[] rows, List<List<int>> down, double[] pos)
		{
			int count = 0;
			foreach (var row in rows)
			{
				var ends = new List<double[]>();
				foreach (int i in row) foreach (int j in down[i]) ends.Add(new[] { pos[i], pos[j] });
				for (int a = 0; a < ends.Count; a++)
					for (int b = a + 1; b < ends.Count; b++)
						if ((ends[a][0] - ends[b][0]) * (ends[a][1] - ends[b][1]) < 0) count++;
			}
			return count;
		}

		/// <summary>Places a row as near its wanted places as the order and spacing allow.</summary>
		private void Fit(List<int> row, double[] want, double[] size, double[] at)
		{
			int m = row.Count;
			var off = new double[m];
			for (int r = 1; r < m; r++)
			{
				int a = row[r - 1], b = row[r];
				bool dummy = size[a] == 0 || size[b] == 0;
				off[r] = off[r - 1] + (size[a] + size[b]) / 2 + (dummy ? NodeDistance / 2 : NodeDistance);
			}
			double[] x = LayoutGraph.Spread(want, off);
			for (int r = 0; r < m; r++) at[row[r]] = x[r];
		}

		/// <summary>Gives an arrow its points: out of the origin towards the next layer, through its dummies, into the destination.</summary>
		private void Shape(LayoutGraph g, int k, List<int> chain, bool reversed, double[] at, List<int> itemLayer,
			double[] bandTop, double[] band, Func<double, double, PointF> doc)
		{
			// Dummies are points in the middle of their band; SplitLayers makes the arrow bend there.
			var stops = SplitLayers ? chain : new List<int> { chain[0], chain[chain.Count - 1] };
			var pts = new List<PointF>();
			double f = Math.Max(0, Math.Min(1, ArrowsCompactFactor));
			Func<int, double> depth = i => i < g.Nodes.Count ? (Orientation == Orientation.Vertical ? g.Size(i).Height : g.Size(i).Width) / 2 : 0;
			for (int c = 0; c + 1 < stops.Count; c++)
			{
				int a = stops[c], b = stops[c + 1];
				// Out of the bottom of one item, into the top of the next.
				double ya = bandTop[itemLayer[a]] + band[itemLayer[a]] / 2 + depth(a), yb = bandTop[itemLayer[b]] + band[itemLayer[b]] / 2 - depth(b);
				if (c == 0) pts.Add(doc(at[a], ya));
				double stub = (yb - ya) * (1 - f) / 2;
				if (stub > 0.01 && Math.Abs(at[a] - at[b]) > 0.01) { pts.Add(doc(at[a], ya + stub)); pts.Add(doc(at[b], yb - stub)); }
				pts.Add(doc(at[b], yb));
			}
			if (reversed) pts.Reverse();
			Arrow arrow = g.Arrows[k];
			arrow.Style = ArrowStyle.Polyline;
			arrow.ControlPoints.Clear();
			foreach (PointF p in pts) arrow.ControlPoints.Add(p);
			arrow.UpdateFromPoints();
		}
	}

	/// <summary>Grid layout: each node goes to a cell of a grid of GridSize cells; the cells are chosen to keep linked nodes near each other.</summary>
	public class GridLayout
	{
		public float GridSize { get; set; } = 20;
		public int Iterations { get; set; } = 100;
		/// <summary>The margins from the document's top-left corner.</summary>
		public float XGap { get; set; } = 5;
		public float YGap { get; set; } = 5;
		public LayoutProgress Progress { get; set; }
		/// <summary>The node that goes in the middle cell and stays there; the rest spreads out from it.</summary>
		public Node Root { get; set; }

		public bool Arrange(FlowChart chart)
		{
			if (chart == null) return false;
			var g = new LayoutGraph(chart);
			int n = g.Nodes.Count;
			if (n == 0) return false;
			int side = (int)Math.Ceiling(Math.Sqrt(n)) + 1, cells = side * side;
			// Cells nearest the middle first.
			var near = new List<int>();
			for (int c = 0; c < cells; c++) near.Add(c);
			int mid = side / 2 * side + side / 2;
			near.Sort((a, b) => { int d = Dist(a, mid, side) - Dist(b, mid, side); return d != 0 ? d : a - b; });

			// Start: from the root (or the best-linked node) outwards in breadth-first order.
			int root = g.Find(Root), first = root;
			if (first < 0) for (int i = 0; i < n; i++) if (first < 0 || g.Adj[i].Count > g.Adj[first].Count) first = i;
			var cellOf = new int[n]; var nodeAt = new int[cells];
			for (int c = 0; c < cells; c++) nodeAt[c] = -1;
			var seen = new bool[n]; var queue = new List<int>();
			for (int s = 0; s < n; s++)
			{
				int start = s == 0 ? first : s;
				if (seen[start]) continue;
				seen[start] = true; queue.Add(start);
				for (int q = queue.Count - 1; q < queue.Count; q++)
					foreach (int j in g.Adj[queue[q]]) if (!seen[j]) { seen[j] = true; queue.Add(j); }
			}
			for (int q = 0; q < n; q++) { cellOf[queue[q]] = near[q]; nodeAt[near[q]] = queue[q]; }

			// Improve: move a random node to the cell (empty, or swapped with its node) that shortens its arrows most;
			// early on, now and then to a random cell even when that lengthens them.
			var rnd = new Random(n);
			int cost = 0;
			for (int i = 0; i < n; i++) cost += Cost(g, i, cellOf, side);
			cost /= 2;
			int bestCost = cost; var best = (int[])cellOf.Clone();
			int every = Math.Max(1, Iterations / 100);
			for (int it = 0; it < Iterations; it++)
			{
				int u = rnd.Next(n), cu = cellOf[u], pick = -1, pickDelta = int.MaxValue;
				double temp = 2.0 * (1 - (double)it / Iterations);
				for (int c = 0; c < cells && u != root; c++)
				{
					int v = nodeAt[c];
					if (v == root || c == cu) continue;
					int delta = Delta(g, u, v, cu, c, cellOf, nodeAt, side);
					if (delta < pickDelta || (delta == pickDelta && rnd.Next(2) == 0)) { pick = c; pickDelta = delta; }
				}
				if (pick >= 0 && pickDelta > 0 && rnd.NextDouble() >= Math.Exp(-pickDelta / Math.Max(temp, 1e-9)))
				{
					pick = rnd.Next(cells);
					pickDelta = nodeAt[pick] == root || pick == cu ? 0 : Delta(g, u, nodeAt[pick], cu, pick, cellOf, nodeAt, side);
					if (pickDelta > 0 && rnd.NextDouble() >= Math.Exp(-pickDelta / Math.Max(temp, 1e-9))) pick = -1;
				}
				if (pick >= 0 && nodeAt[pick] != root && pick != cu)
				{
					Move(u, nodeAt[pick], cu, pick, cellOf, nodeAt);
					cost += pickDelta;
					if (cost < bestCost) { bestCost = cost; best = (int[])cellOf.Clone(); }
				}
				if ((it + 1) % every == 0 || it + 1 == Iterations) Progress?.Invoke(it + 1, Iterations);
			}

			// Drop the empty rows and columns, then snap each node's centre to its cell's centre.
			var usedCol = new bool[side]; var usedRow = new bool[side];
			foreach (int c in best) { usedCol[c % side] = true; usedRow[c / side] = true; }
			float w = GridSize, h = GridSize;
			for (int i = 0; i < n; i++) { w = Math.Max(w, g.Size(i).Width + 2); h = Math.Max(h, g.Size(i).Height + 2); }
			var x = new double[n]; var y = new double[n];
			for (int i = 0; i < n; i++)
			{
				int col = 0, row = 0;
				for (int c = 0; c < best[i] % side; c++) if (usedCol[c]) col++;
				for (int r = 0; r < best[i] / side; r++) if (usedRow[r]) row++;
				x[i] = chart.DocExtents.Left + XGap + col * w + w / 2;
				y[i] = chart.DocExtents.Top + YGap + row * h + h / 2;
			}
			g.Place(x, y, 0, 0);
			chart.Invalidate();
			return true;
		}

		private static int Dist(int a, int b, int side) { return Math.Abs(a % side - b % side) + Math.Abs(a / side - b / side); }

		/// <summary>The length of a node's arrows in cells (across plus down).</summary>
		private static int Cost(LayoutGraph g, int i, int[] cellOf, int side)
		{
			int c = 0;
			foreach (int j in g.Adj[i]) c += Dist(cellOf[i], cellOf[j], side);
			return c;
		}

		/// <summary>How much longer the arrows get when u moves from cell cu to cell c (and v, if there, to cu).</summary>
		private static int Delta(LayoutGraph g, int u, int v, int cu, int c, int[] cellOf, int[] nodeAt, int side)
		{
			int before = Cost(g, u, cellOf, side) + (v >= 0 ? Cost(g, v, cellOf, side) : 0);
			Move(u, v, cu, c, cellOf, nodeAt);
			int after = Cost(g, u, cellOf, side) + (v >= 0 ? Cost(g, v, cellOf, side) : 0);
			Move(u, v, c, cu, cellOf, nodeAt);
			return after - before;
		}

		private static void Move(int u, int v, int from, int to, int[] cellOf, int[] nodeAt)
		{
			cellOf[u] = to; nodeAt[to] = u; nodeAt[from] = v;
			if (v >= 0) cellOf[v] = from;
		}
	}
}
