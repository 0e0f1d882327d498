// Stand-in for the commercial diagram control that the samples call, written from their calls.
namespace MindFusion.FlowChartX
{
	public class FlowChart : System.Windows.Forms.Control { }
}
