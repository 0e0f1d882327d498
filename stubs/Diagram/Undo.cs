// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Undo and redo.
using System;

namespace MindFusion.FlowChartX
{
	public class Command { }

	public class History
	{
		public Command NextUndo { get { return null; } }
		public Command NextRedo { get { return null; } }
		public int Capacity { get; set; } = 100;
	}

	public class UndoManager
	{
		internal UndoManager(FlowChart chart) { fc = chart; }
		private readonly FlowChart fc;
		public bool UndoEnabled { get; set; }
		public History History { get; } = new History();
		public void Undo() { }
		public void Redo() { }
	}

	public partial class FlowChart
	{
		private UndoManager undo;
		public UndoManager UndoManager { get { return undo ?? (undo = new UndoManager(this)); } }
	}
}
