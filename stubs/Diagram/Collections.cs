// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Typed collections of chart objects.
using System.Collections.ObjectModel;

namespace MindFusion.FlowChartX
{
	public class ChartObjectCollection : Collection<ChartObject> { }
	public class BoxCollection : Collection<Box> { }
	public class ArrowCollection : Collection<Arrow> { }
	public class TableCollection : Collection<Table> { }
	public class ControlHostCollection : Collection<ControlHost> { }
	public class GroupCollection : Collection<Group> { }
	public class NodeCollection : Collection<Node> { }
}
