// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: painting.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
		}
	}
}
