// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Spring, layered and grid layouts.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.FlowChartX.LayoutSystem
{
	public class SpringLayout
	{
		public SpringLayout() { }
		public SpringLayout(int iterations, float nodeDistance, bool enableClusters, bool randomize)
		{ Iterations = iterations; NodeDistance = nodeDistance; EnableClusters = enableClusters; Randomize = randomize; }
		public int Iterations { get; set; } = 100;
		public float NodeDistance { get; set; } = 20;
		public bool EnableClusters { get; set; }
		public bool Randomize { get; set; }
		public double RepulsionFactor { get; set; } = 1.0;
		public Node Root { get; set; }
		public LayoutProgress Progress { get; set; }
		public bool Arrange(FlowChart chart) { return false; }
	}

	public class LayeredLayout
	{
		public float LayerDistance { get; set; } = 20;
		public float NodeDistance { get; set; } = 20;
		public float XGap { get; set; } = 5;
		public float YGap { get; set; } = 5;
		public bool SplitLayers { get; set; }
		public Orientation Orientation { get; set; } = Orientation.Vertical;
		public float ArrowsCompactFactor { get; set; } = 1;
		public int TimeLimit { get; set; } = 10000;
		public LayoutProgress Progress { get; set; }
		public Node Root { get; set; }
		public bool Arrange(FlowChart chart) { return false; }
	}

	public class GridLayout
	{
		public float GridSize { get; set; } = 20;
		public int Iterations { get; set; } = 100;
		public float XGap { get; set; } = 5;
		public float YGap { get; set; } = 5;
		public LayoutProgress Progress { get; set; }
		public Node Root { get; set; }
		public bool Arrange(FlowChart chart) { return false; }
	}
}
