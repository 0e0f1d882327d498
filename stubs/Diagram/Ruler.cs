// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Ruler: a container control that shows scales along a chart placed inside it.
using System;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public class Ruler : Control
	{
		public bool HorizontalScaleVisible { get; set; } = true;
		public bool VerticalScaleVisible { get; set; } = true;
		public RulerUnit Unit { get; set; } = RulerUnit.Millimeter;
	}
}
