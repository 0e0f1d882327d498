// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Paths and cycles in the diagram's graph: nodes joined by arrows, followed from origin to destination.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	/// <summary>A path: its nodes in order and the arrows between them (a cycle lists its first node once).</summary>
	public class Path
	{
		public NodeCollection Nodes { get; } = new NodeCollection();
		public ArrowCollection Links { get; } = new ArrowCollection();

		internal Path(Node start, IEnumerable<Arrow> links)
		{
			Nodes.Add(start);
			foreach (Arrow a in links)
			{
				Links.Add(a);
				if (a.Destination != start) Nodes.Add(a.Destination);
			}
		}
	}

	public class PathCollection : Collection<Path> { }

	public static class PathFinder
	{
		/// <summary>The path with the fewest arrows from one node to another, or null when there is none.</summary>
		public static Path FindShortestPath(FlowChart chart, Node from, Node to)
		{
			if (from == null || to == null || from == to) return null;
			return Breadth(from, to);
		}

		/// <summary>Every path from one node to another that passes no node twice.</summary>
		public static PathCollection FindAllPaths(FlowChart chart, Node from, Node to)
		{
			var paths = new PathCollection();
			if (from == null || to == null || from == to) return paths;
			var onPath = new HashSet<Node> { from };
			Depth(from, from, to, onPath, new List<Arrow>(), paths, null);
			return paths;
		}

		/// <summary>The shortest cycle through the node, or null.</summary>
		public static Path FindCycle(FlowChart chart, Node node)
		{
			return node == null ? null : Breadth(node, node);
		}

		/// <summary>A cycle anywhere in the chart (the shortest through the first node on one), or null.</summary>
		public static Path FindCycle(FlowChart chart)
		{
			foreach (ChartObject o in chart.Objects)
			{
				Path p = o is Node n ? Breadth(n, n) : null;
				if (p != null) return p;
			}
			return null;
		}

		/// <summary>Every elementary cycle of the chart, each once: it is found from its earliest node in z-order.</summary>
		public static PathCollection FindAllCycles(FlowChart chart)
		{
			var paths = new PathCollection();
			var order = new Dictionary<Node, int>();
			foreach (ChartObject o in chart.Objects) if (o is Node n) order[n] = order.Count;
			foreach (var kv in order)
				Depth(kv.Key, kv.Key, kv.Key, new HashSet<Node> { kv.Key }, new List<Arrow>(), paths, n => order[n] > kv.Value);
			return paths;
		}

		/// <summary>Breadth-first search along arrows from 'from' to 'to' (which may be 'from' itself for a cycle).</summary>
		private static Path Breadth(Node from, Node to)
		{
			var via = new Dictionary<Node, Arrow>();
			var queue = new Queue<Node>();
			queue.Enqueue(from);
			while (queue.Count > 0)
			{
				Node n = queue.Dequeue();
				foreach (Arrow a in n.OutgoingArrows)
				{
					Node d = a.Destination;
					if (d == to)
					{
						var links = new List<Arrow> { a };
						for (Node k = n; k != from; k = via[k].Origin) links.Insert(0, via[k]);
						return new Path(from, links);
					}
					if (d == from || via.ContainsKey(d)) continue;
					via[d] = a;
					queue.Enqueue(d);
				}
			}
			return null;
		}

		/// <summary>Depth-first walk of the simple paths from 'n' that reach 'to'; 'allowed' limits the nodes passed.</summary>
		private static void Depth(Node start, Node n, Node to, HashSet<Node> onPath, List<Arrow> links, PathCollection found, Func<Node, bool> allowed)
		{
			foreach (Arrow a in n.OutgoingArrows)
			{
				Node d = a.Destination;
				links.Add(a);
				if (d == to) found.Add(new Path(start, links));
				else if (!onPath.Contains(d) && (allowed == null || allowed(d)))
				{
					onPath.Add(d);
					Depth(start, d, to, onPath, links, found, allowed);
					onPath.Remove(d);
				}
				links.RemoveAt(links.Count - 1);
			}
		}
	}

	public static class Utilities
	{
		/// <summary>The smallest rectangle holding both; an empty one is ignored.</summary>
		public static RectangleF unionRects(RectangleF r1, RectangleF r2)
		{
			if (r1.Width == 0 && r1.Height == 0) return r2;
			if (r2.Width == 0 && r2.Height == 0) return r1;
			return RectangleF.Union(r1, r2);
		}
	}
}
