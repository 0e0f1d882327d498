// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Tree layout.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.FlowChartX.LayoutSystem
{
	public delegate void LayoutProgress(int current, int total);

	public class TreeLayout
	{
		public TreeLayout() { }

		public TreeLayout(Node root, TreeLayoutType type, bool reversedArrows, TreeLayoutArrowType arrowStyle, TreeLayoutDirection direction,
			float levelDistance, float nodeDistance, bool keepRootPosition, float xGap, float yGap)
		{
			Root = root; Type = type; ReversedArrows = reversedArrows; ArrowStyle = arrowStyle; Direction = direction;
			LevelDistance = levelDistance; NodeDistance = nodeDistance; KeepRootPosition = keepRootPosition; XGap = xGap; YGap = yGap;
		}

		public TreeLayout(Node root, TreeLayoutType type, bool reversedArrows, TreeLayoutArrowType arrowStyle, TreeLayoutDirection direction,
			float levelDistance, float nodeDistance, bool keepRootPosition, float xGap, float yGap, bool stretchFactor)
			: this(root, type, reversedArrows, arrowStyle, direction, levelDistance, nodeDistance, keepRootPosition, xGap, yGap)
		{
			KeepGroupLayout = stretchFactor;
		}

		/// <summary>The root node; null lets the layout find it (a node with no incoming arrows).</summary>
		public Node Root { get; set; }
		public TreeLayoutType Type { get; set; } = TreeLayoutType.Balanced;
		public TreeLayoutDirection Direction { get; set; } = TreeLayoutDirection.TopToBottom;
		public TreeLayoutArrowType ArrowStyle { get; set; } = TreeLayoutArrowType.Straight;
		/// <summary>The space between levels.</summary>
		public float LevelDistance { get; set; } = 10;
		/// <summary>The space between nodes of one level.</summary>
		public float NodeDistance { get; set; } = 5;
		public bool KeepRootPosition { get; set; }
		/// <summary>Follow arrows from destination to origin.</summary>
		public bool ReversedArrows { get; set; }
		/// <summary>The margins from the document's top-left corner when the root does not keep its place.</summary>
		public float XGap { get; set; } = 10;
		public float YGap { get; set; } = 10;
		public bool KeepGroupLayout { get; set; }
		public LayoutProgress Progress { get; set; }

		public bool Arrange(FlowChart chart)
		{
			return false;
		}
	}
}
