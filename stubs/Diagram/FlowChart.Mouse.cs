// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: mouse and keyboard interaction.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
	}
}
