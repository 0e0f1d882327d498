// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Paths and cycles in the diagram's graph.
using System;
using System.Collections.ObjectModel;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	/// <summary>A path: its nodes in order and the arrows between them.</summary>
	public class Path
	{
		public Path() { }
		public NodeCollection Nodes { get; } = new NodeCollection();
		public ArrowCollection Links { get; } = new ArrowCollection();
	}

	public class PathCollection : Collection<Path> { }

	public static class PathFinder
	{
		public static Path FindShortestPath(FlowChart chart, Node from, Node to) { return null; }
		public static PathCollection FindAllPaths(FlowChart chart, Node from, Node to) { return new PathCollection(); }
		public static Path FindCycle(FlowChart chart, Node node) { return null; }
		public static Path FindCycle(FlowChart chart) { return null; }
		public static PathCollection FindAllCycles(FlowChart chart) { return new PathCollection(); }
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
