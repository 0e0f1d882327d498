// Stand-in for the commercial diagram control that the samples call, written from their calls.
// ShapeToolBar: a tool bar with a button per box shape.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public class ShapeToolBar : Control
	{
		public bool AllowDrag { get; set; }
		public bool ApplyToSelection { get; set; }
		public Size ButtonSize { get; set; } = new Size(24, 24);
		public FlowChart Document { get; set; }
		public bool DropDownArrows { get; set; }
		public Color ShapeFillColor { get; set; } = Color.White;
		/// <summary>The shapes offered; null means all predefined shapes.</summary>
		public ShapeTemplate[] Shapes { get; set; }
		public bool ShowToolTips { get; set; } = true;
	}
}
