Imports MindFusion.FlowChartX

''' <summary>
''' This demo application demonstrates how to use the predefined shapes
''' shipped with the FlowChart.NET.
''' </summary>
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' The main entry point for the application.
	''' </summary>
	<STAThread()> _
    Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Set the style of newly created boxes.
		fc.BoxStyle = BoxStyle.SimpleGradient

		' Setup various properties of the flowchart to achieve appealing visual effect
		fc.SelectAfterCreate = False
		fc.BackColor = Color.Azure
		fc.BoxBrush = New LinearGradientBrush( _
			Color.FromArgb(100, 255, 255, 255), _
			Color.FromArgb(255, 0, 128, 192), 45)
		fc.ShadowColor = Color.LightGray
        ' World units tie the font size to document units, so captions scale with their
        ' 8-unit-high boxes.
        fc.Font = New Font("Tahoma", 2.5F, GraphicsUnit.World)

		Dim boxWidth As Integer = 17
		Dim boxHeight As Integer = 19
		Dim boxCount As Integer = 0
		' Each cell is 22 units wide and 34 tall, so shape 9 lands in column 1, row 1 at (26, 38),
		' with its caption at (24, 57).
		Dim columns As Integer = 8

		For Each shape As ShapeTemplate In ShapeTemplate.Shapes
			' create a box object using the current shape
			Dim box As Box = fc.CreateBox( _
				(boxCount Mod columns) * (boxWidth + 5) + 4, _
				(boxCount \ columns) * (boxHeight + 15) + 4, _
				boxWidth, boxHeight)
			box.Shape = shape
			box.FrameColor = Color.Black

			' draw a caption under the box
			Dim label As Box = fc.CreateBox( _
				(boxCount Mod columns) * (boxWidth + 5) + 2, _
				(boxCount \ columns) * (boxHeight + 15) + boxHeight + 4, _
				boxWidth + 4, 8)
			label.Text = shape.Id
			label.Locked = True
			' Transparent hides the caption box's own frame and fill so only its text shows.
			label.Transparent = True
			label.Shape = ShapeTemplate.FromId("Rectangle")

			' attach the label to the middle of the lower side of the box
			label.AttachTo(box, AttachToNode.Bottom)

			boxCount += 1
		Next
		' Shrinks the document around the grid, keeping the same 4-unit margin used as the grid
		' offset.
		fc.FitDocToObjects(4, True)
	End Sub

	Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
		Close()
	End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        fc.PrintOptions.DocumentName = "FlowChart.NET predefined shapes"
        ' Background, interiors and shadows are left out so the printout shows only outlines and
        ' captions.
        fc.PrintOptions.EnableBackground = False
        fc.PrintOptions.EnableInterior = False
        fc.PrintOptions.EnableShadows = False
        fc.PrintOptions.ScaleToPage()
        fc.PrintPreviewEx()
    End Sub
End Class
