// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Event delegates and their argument classes.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public delegate void ArrowEvent(object sender, ArrowEventArgs e);
	public delegate void ArrowConfirmation(object sender, ArrowConfirmArgs e);
	public delegate void ArrowCustomDraw(object sender, ArrowDrawArgs e);
	public delegate void AttachConfirmation(object sender, AttachConfirmArgs e);
	public delegate void BoxEvent(object sender, BoxEventArgs e);
	public delegate void BoxConfirmation(object sender, BoxConfirmArgs e);
	public delegate void BoxMouseEvent(object sender, BoxMouseArgs e);
	public delegate void BoxCustomDraw(object sender, BoxDrawArgs e);
	public delegate void ControlHostEvent(object sender, ControlHostEventArgs e);
	public delegate void ControlHostPaint(object sender, ControlHostPaintArgs e);
	public delegate void ControlHostSerializeEvent(object sender, ControlHostSerializeArgs e);
	public delegate void DocMouseEvent(object sender, MousePosArgs e);
	public delegate void NodeEventHandler(object sender, NodeEventArgs e);
	public delegate void SelectionEvent(object sender, EventArgs e);
	public delegate void TableEvent(object sender, TableEventArgs e);
	public delegate void TableConfirmation(object sender, TableConfirmArgs e);
	public delegate void TableMouseEvent(object sender, TableMouseArgs e);

	public class ArrowEventArgs : EventArgs
	{
		internal ArrowEventArgs(Arrow arrow) { Arrow = arrow; }
		public Arrow Arrow { get; }
	}
	public class ArrowConfirmArgs : ArrowEventArgs
	{
		internal ArrowConfirmArgs(Arrow arrow) : base(arrow) { }
		public bool Confirm { get; set; } = true;
	}
	public class ArrowDrawArgs : ArrowEventArgs
	{
		internal ArrowDrawArgs(Arrow arrow, Graphics g) : base(arrow) { Graphics = g; }
		public Graphics Graphics { get; }
	}
	/// <summary>Asked before an arrow is created or attached between two nodes.</summary>
	public class AttachConfirmArgs : EventArgs
	{
		internal AttachConfirmArgs(Arrow arrow, Node origin, Node destination) { Arrow = arrow; Origin = origin; Destination = destination; }
		public Arrow Arrow { get; }
		public Node Origin { get; }
		public Node Destination { get; }
		public bool Confirm { get; set; } = true;
	}
	public class BoxEventArgs : EventArgs
	{
		internal BoxEventArgs(Box box) { Box = box; }
		public Box Box { get; }
	}
	public class BoxConfirmArgs : BoxEventArgs
	{
		internal BoxConfirmArgs(Box box) : base(box) { }
		public bool Confirm { get; set; } = true;
	}
	public class BoxMouseArgs : BoxEventArgs
	{
		internal BoxMouseArgs(Box box, MouseButtons button, float x, float y) : base(box) { Button = button; X = x; Y = y; }
		public MouseButtons Button { get; }
		/// <summary>Document coordinates of the mouse.</summary>
		public float X { get; }
		public float Y { get; }
	}
	public class BoxDrawArgs : BoxEventArgs
	{
		internal BoxDrawArgs(Box box, Graphics g, RectangleF rect) : base(box) { Graphics = g; Rect = rect; }
		public Graphics Graphics { get; }
		public RectangleF Rect { get; }
	}
	public class ControlHostEventArgs : EventArgs
	{
		internal ControlHostEventArgs(ControlHost host) { ControlHost = host; }
		public ControlHost ControlHost { get; }
	}
	public class ControlHostPaintArgs : ControlHostEventArgs
	{
		internal ControlHostPaintArgs(ControlHost host, Graphics g, RectangleF rect) : base(host) { Graphics = g; Rect = rect; }
		public Graphics Graphics { get; }
		public RectangleF Rect { get; }
	}
	/// <summary>Lets a program store (Serializing) or restore (Deserializing) what it keeps in a hosted control.</summary>
	public class ControlHostSerializeArgs : ControlHostEventArgs
	{
		internal ControlHostSerializeArgs(ControlHost host, System.Xml.XmlDocument doc, System.Xml.XmlElement element) : base(host) { Document = doc; Element = element; }
		public System.Xml.XmlDocument Document { get; }
		public System.Xml.XmlElement Element { get; }
		public Control Control { get { return ControlHost.Control; } }
	}
	public class MousePosArgs : EventArgs
	{
		internal MousePosArgs(MouseButtons button, float x, float y) { Button = button; X = x; Y = y; }
		public MouseButtons Button { get; }
		public float X { get; }
		public float Y { get; }
	}
	public class NodeEventArgs : EventArgs
	{
		internal NodeEventArgs(Node node) { Node = node; }
		public Node Node { get; }
	}
	public class TableEventArgs : EventArgs
	{
		internal TableEventArgs(Table table) { Table = table; }
		public Table Table { get; }
	}
	public class TableConfirmArgs : TableEventArgs
	{
		internal TableConfirmArgs(Table table) : base(table) { }
		public bool Confirm { get; set; } = true;
	}
	public class TableMouseArgs : TableEventArgs
	{
		internal TableMouseArgs(Table table, MouseButtons button, int column, int row, float x, float y) : base(table)
		{ Button = button; Column = column; Row = row; X = x; Y = y; }
		public MouseButtons Button { get; }
		/// <summary>Cell column and row; Row is -1 on the caption, Column -1 outside the columns.</summary>
		public int Column { get; }
		public int Row { get; }
		/// <summary>Document offsets from the table's top-left corner.</summary>
		public float X { get; }
		public float Y { get; }
	}
}
