// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Overview: a control that shows a whole chart scaled down.
using System;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public class Overview : Control
	{
		public FlowChart Document { get; set; }
		public bool FitAll { get; set; }
	}
}
