// Stand-in for the commercial diagram control that the samples call, written from their calls.
// ControlHost: a node that shows a real Windows Forms control over its rectangle.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public class ControlHost : Node
	{
		private Control control;

		internal ControlHost(FlowChart chart, Control ctl)
		{
			control = ctl;
			Pen = (Pen)chart.BoxPen.Clone();
			Brush = chart.BoxBrush;
		}

		public Pen Pen { get; set; }
		public Brush Brush { get; set; }

		/// <summary>The hosted control; the chart makes it its child and keeps it over the node's rectangle.</summary>
		public Control Control
		{
			get { return control; }
			set
			{
				if (control == value) return;
				if (control != null && fc != null) fc.Controls.Remove(control);
				control = value;
				Place();
			}
		}

		internal override void OnRectChanged() { Place(); }
		internal override void OnVisibleChanged() { base.OnVisibleChanged(); Place(); }
		internal override void OnAdded() { Place(); }
		internal override void OnRemoved() { if (control != null && control.Parent == fc && fc != null) fc.Controls.Remove(control); }

		/// <summary>Puts the control over the node's rectangle in client coordinates.</summary>
		internal void Place()
		{
			if (control == null || fc == null) return;
			if (control.Parent != fc) fc.Controls.Add(control);
			Point a = fc.DocToClient(rect.Location), b = fc.DocToClient(new PointF(rect.Right, rect.Bottom));
			control.Bounds = new Rectangle(a.X + 1, a.Y + 1, Math.Max(1, b.X - a.X - 1), Math.Max(1, b.Y - a.Y - 1));
			control.Visible = Shown;
			fc.KeepScrollBarsOnTop();
		}

		internal override void Draw(Graphics g, bool shadow)
		{
			if (shadow)
			{
				using (var br = new System.Drawing.SolidBrush(fc.ShadowColor))
					g.FillRectangle(br, rect.X + fc.ShadowOffset, rect.Y + fc.ShadowOffset, rect.Width, rect.Height);
				return;
			}
			if (Brush != null && !fc.noInterior) using (var br = Brush.CreateGdiBrush(rect)) g.FillRectangle(br, rect);
			fc.RaisePaintControlHost(this, g);
			using (var pen = Pen.CreateGdiPen(rect)) g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
		}
	}
}
