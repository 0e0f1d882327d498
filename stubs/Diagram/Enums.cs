// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Enumerations. Names used side by side for one meaning share a value.
using System;

namespace MindFusion.FlowChartX
{
	public enum ArrowHead { None = 0, NoHead = 0, Arrow, SmallArrow, Triangle, TriangleSolid, Closed, CircleSolid, Circle, DiamondFill, Diamond, InheritanceArrow }
	public enum ArrowStyle { Polyline, Cascading, Bezier, Direct }
	public enum AttachToNode { Top, Bottom, Left, Right, Center }
	public enum BehaviorType { FlowChart, Modify, CreateBox, CreateTable, CreateArrows, CreateControlHost, CreateBoxesAndTables }
	public enum BoxStyle { Rectangle, RoundedRectangle, Ellipse, Shape, Custom, SimpleGradient }
	public enum CellFrameStyle { None = 0, CFS_Single = 1, SingleLine = 1, System3D = 2 }
	public enum ColumnStyle { FixedWidth, AutoWidth, AutoGrow, Plain }
	public enum CustomDraw { None, Additional, Full }
	[Flags]
	public enum Handles
	{
		None = 0, ResizeTopLeft = 1, ResizeTopRight = 2, ResizeBottomRight = 4, ResizeBottomLeft = 8,
		ResizeTopCenter = 16, ResizeMiddleRight = 32, ResizeBottomCenter = 64, ResizeMiddleLeft = 128,
		Move = 256, Expander = 512, All = 1023
	}
	public enum HandlesStyle { SquareHandles, DashFrame, HatchFrame, HatchHandles, HatchHandles2, HatchHandles3, Thick, Invisible }
	public enum HostMouseAction { Ignore, ForwardClicksOnly }
	public enum ImageAlign
	{
		Center, Fit, Stretch, Tile, LeftTop, MiddleTop, RightTop, LeftMiddle, RightMiddle,
		LeftBottom, MiddleBottom, RightBottom, InsideMiddle, ImageBefore
	}
	public enum ModificationStyle { SelectedOnly, AutoHandles }
	public enum Orientation { Auto, Horizontal, Vertical }
	public enum RulerUnit { Millimeter, Inch, Point, Pixel, Percent }
	public enum SelectionStyle { ResizeHandlesAlways }
	public enum ShadowsStyle { None, OneLevel }
	public enum TableStyle { Rectangle, RoundedRectangle }
}

namespace MindFusion.FlowChartX.LayoutSystem
{
	/// <summary>Cascading = bordered (parents at the side of their children), Balanced = centred, Branch = radial.</summary>
	public enum TreeLayoutType { Cascading = 0, Balanced = 1, Branch = 2 }
	public enum TreeLayoutDirection { TopToBottom = 0, Down = 0, BottomToTop = 1, LeftToRight = 2, RightToLeft = 3 }
	/// <summary>Straight, two-segment perpendicular, three-segment perpendicular, rounded; Freeform keeps each arrow's own style; None leaves the arrows' style alone.</summary>
	public enum TreeLayoutArrowType { Straight = 0, Cascading2 = 1, Cascading3 = 2, Rounded = 3, Freeform = 4, None = 5 }
	public enum Orientation { Horizontal, Vertical }
}
