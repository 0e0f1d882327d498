// Stand-in for the commercial diagram control that the samples call, written from their calls.
// FlowChart: the diagram events.
using System;
using System.Drawing;

namespace MindFusion.FlowChartX
{
	public partial class FlowChart
	{
		public event ArrowEvent ArrowActivated, ArrowDeactivated, ArrowCreated, ArrowDeleted;
		public event ArrowConfirmation ArrowSelecting, ArrowDeleting;
		public event AttachConfirmation ArrowCreating, ArrowAttaching;
		public event ArrowCustomDraw DrawArrow;

		public event BoxEvent BoxActivated, BoxDeactivated, BoxCreated, BoxPasted;
		public event BoxConfirmation BoxDeleting;
		public event BoxMouseEvent BoxClicked, BoxModified;
		public event BoxCustomDraw DrawBox;

		public event TableEvent TableActivated, TableDeactivated, TableCreated, TableDeleted;
		public event TableConfirmation TableDeleting, TableInplaceEditing;
		public event TableMouseEvent TableClicked, TableCellClicked, TableDblClicked;

		public event ControlHostEvent ControlHostActivated, ControlHostDeactivated, ControlHostCreated;
		public event ControlHostSerializeEvent ControlHostSerializing, ControlHostDeserializing;
		public event ControlHostPaint PaintControlHost;

		public event DocMouseEvent DocClicked;
		public event NodeEventHandler TreeCollapsed, TreeExpanded;
		public event SelectionEvent SelectionChanged;

		/// <summary>Raises DrawBox; false when nobody handles it.</summary>
		internal bool RaiseDrawBox(Box b, Graphics g)
		{
			if (DrawBox == null) return false;
			DrawBox(this, new BoxDrawArgs(b, g, b.BoundingRect));
			return true;
		}

		internal bool RaiseDrawArrow(Arrow a, Graphics g)
		{
			if (DrawArrow == null) return false;
			DrawArrow(this, new ArrowDrawArgs(a, g));
			return true;
		}

		internal void RaisePaintControlHost(ControlHost h, Graphics g)
		{
			PaintControlHost?.Invoke(this, new ControlHostPaintArgs(h, g, h.BoundingRect));
		}

		internal void RaiseControlHostSerializing(ControlHostSerializeArgs e) { ControlHostSerializing?.Invoke(this, e); }
		internal void RaiseControlHostDeserializing(ControlHostSerializeArgs e) { ControlHostDeserializing?.Invoke(this, e); }
		internal void RaiseBoxPasted(Box b) { BoxPasted?.Invoke(this, new BoxEventArgs(b)); }
	}
}
