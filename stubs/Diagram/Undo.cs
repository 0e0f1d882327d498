// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Undo and redo. Each step keeps the whole diagram as saved before it; a step is what changed the diagram
// (FlowChart.Dirty set) between two returns to the message loop, so one user action or one command is one step.
// ClearAll and loading start a new history.
using System;
using System.Collections.Generic;

namespace MindFusion.FlowChartX
{
	/// <summary>A step of the history: the diagram as it was on one side of it.</summary>
	public class Command
	{
		internal Command(string state) { State = state; }
		internal readonly string State;
	}

	public class History
	{
		internal readonly List<Command> undo = new List<Command>(), redo = new List<Command>();
		internal UndoManager manager;
		public Command NextUndo { get { manager.Settle(); return undo.Count > 0 ? undo[undo.Count - 1] : null; } }
		public Command NextRedo { get { manager.Settle(); return redo.Count > 0 ? redo[redo.Count - 1] : null; } }
		/// <summary>The most steps kept; older ones are dropped.</summary>
		public int Capacity { get; set; } = 100;
	}

	public class UndoManager
	{
		internal UndoManager(FlowChart chart) { fc = chart; History.manager = this; }
		private readonly FlowChart fc;
		private bool enabled, changed, reset, scheduled, restoring;
		private string current;

		/// <summary>Whether changes are recorded.</summary>
		public bool UndoEnabled
		{
			get { return enabled; }
			set { enabled = value; History.undo.Clear(); History.redo.Clear(); current = enabled ? Snapshot() : null; }
		}

		public History History { get; } = new History();

		public void Undo() { Step(History.undo, History.redo); }
		public void Redo() { Step(History.redo, History.undo); }

		/// <summary>Restores the state on top of 'from', keeping the present state on 'to'.</summary>
		private void Step(List<Command> from, List<Command> to)
		{
			Settle();
			if (!enabled || from.Count == 0) return;
			to.Add(new Command(current));
			current = from[from.Count - 1].State;
			from.RemoveAt(from.Count - 1);
			restoring = true;
			try { fc.LoadFromString(current); }
			finally { restoring = false; }
			fc.dirty = true;
			changed = false;
		}

		/// <summary>The diagram changed (called when Dirty is set).</summary>
		internal void Changed() { if (enabled && !restoring) { changed = true; Schedule(); } }

		/// <summary>The diagram was cleared or replaced: the history starts again from what it holds next.</summary>
		internal void Reset() { if (enabled && !restoring) { reset = true; Schedule(); } }

		/// <summary>Settles once the present action is over (back in the message loop), or at the next query.</summary>
		private void Schedule()
		{
			if (scheduled || !fc.IsHandleCreated) return;
			scheduled = true;
			fc.BeginInvoke((Action)Settle);
		}

		/// <summary>Records the pending change as one step, or takes the state after a reset as the start.</summary>
		internal void Settle()
		{
			scheduled = false;
			if (!enabled || !(changed || reset)) return;
			string state = Snapshot();
			if (reset)
			{
				History.undo.Clear();
				History.redo.Clear();
			}
			else if (state != current)
			{
				History.undo.Add(new Command(current));
				History.redo.Clear();
				if (History.undo.Count > Math.Max(1, History.Capacity)) History.undo.RemoveAt(0);
			}
			current = state;
			changed = reset = false;
		}

		/// <summary>The diagram as saved, leaving Dirty as it was.</summary>
		private string Snapshot()
		{
			bool dirty = fc.dirty;
			string state = fc.SaveToString(true);
			fc.dirty = dirty;
			return state;
		}
	}

	public partial class FlowChart
	{
		internal UndoManager undo;
		internal bool dirty;
		public UndoManager UndoManager { get { return undo ?? (undo = new UndoManager(this)); } }
	}
}
