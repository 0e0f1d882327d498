// Stand-in for the commercial diagram control that the samples call, written from their calls.
// The chart's selection.
using System;

namespace MindFusion.FlowChartX
{
	public class Selection
	{
		private readonly FlowChart fc;
		private readonly ChartObjectCollection objects = new ChartObjectCollection();
		internal Selection(FlowChart chart) { fc = chart; }

		public ChartObjectCollection Objects { get { return objects; } }
		public BoxCollection Boxes { get { var c = new BoxCollection(); foreach (var o in objects) if (o is Box b) c.Add(b); return c; } }
		public TableCollection Tables { get { var c = new TableCollection(); foreach (var o in objects) if (o is Table t) c.Add(t); return c; } }
		public ArrowCollection Arrows { get { var c = new ArrowCollection(); foreach (var o in objects) if (o is Arrow a) c.Add(a); return c; } }
		public ControlHostCollection ControlHosts { get { var c = new ControlHostCollection(); foreach (var o in objects) if (o is ControlHost h) c.Add(h); return c; } }
		public SelectionStyle Style { get; set; }

		public void Clear()
		{
			if (objects.Count == 0) return;
			objects.Clear();
			fc.OnSelectionChanged(null);
		}

		/// <summary>Adds an object (asking *Selecting first); false when refused.</summary>
		public bool AddObject(ChartObject obj)
		{
			if (obj == null || objects.Contains(obj) || obj.fc != fc || !fc.ConfirmSelect(obj)) return false;
			objects.Add(obj);
			fc.OnSelectionChanged(obj);
			return true;
		}

		internal void RemoveObject(ChartObject obj)
		{
			if (!objects.Remove(obj)) return;
			fc.OnSelectionChanged(objects.Count > 0 ? objects[objects.Count - 1] : null);
		}

		/// <summary>Makes the given object the only selected one.</summary>
		public void Change(ChartObject obj)
		{
			if (objects.Count == 1 && objects[0] == obj) return;
			objects.Clear();
			if (obj != null && obj.fc == fc && fc.ConfirmSelect(obj)) objects.Add(obj);
			fc.OnSelectionChanged(objects.Count > 0 ? obj : null);
		}
	}
}
