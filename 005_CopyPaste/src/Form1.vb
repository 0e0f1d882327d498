' Implements copy, cut and paste for a flowchart control in two ways. The Copy, Cut and Paste
' buttons and menu items use the control's own clipboard calls, with a paste offset that grows on
' each paste. Import and Export move items through a second chart, exportHelper, using a private
' object list as the clipboard. clipCopy fills that list with copies of a chart's selection, and
' clipPaste adds the list to a target chart, shifts it and copies it again. Form1_Load must create
' that list before any clipCopy call.
Imports MindFusion.FlowChartX

Public Class Form1

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	<STAThread()> Shared Sub Main()
		Application.Run(New Form1)
	End Sub

	''' <summary>
	''' Offset for the next paste. Copy sets it to 10 so the pasted items do not cover the
	''' originals, while Cut sets it to 0 so the first paste lands where the items were. Each paste
	''' adds 10, so copy then three pastes gives offsets 10, 20 and 30.
	''' </summary>
	Private pasteDX As Integer
	Private pasteDY As Integer

	Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		pasteDX = 10
		pasteDY = 10

		fcx.CopyToClipboard(True)
	End Sub

	Private Sub btnCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.Click
		pasteDX = 0
		pasteDY = 0

		fcx.CutToClipboard(True)
	End Sub

	Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
		fcx.PasteFromClipboard(pasteDX, pasteDY, True)
		pasteDX += 10
		pasteDY += 10
	End Sub

	Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
		btnCopy_Click(sender, e)
	End Sub

	Private Sub miCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCut.Click
		btnCut_Click(sender, e)
	End Sub

	Private Sub miPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPaste.Click
		btnPaste_Click(sender, e)
	End Sub

	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' clipCopy and clipPaste use this list without a null check, so it has to exist before
		' Import or Export runs.
		clipboard = New ChartObjectCollection

		fcx.AntiAlias = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
		fcx.DefaultShape = ShapeTemplate.FromId("Actor")
		fcx.BoxStyle = MindFusion.FlowChartX.BoxStyle.Shape
		fcx.BoxBrush = New LinearGradientBrush(Color.OldLace, Color.Aqua)
	End Sub

	Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
		If ofd.ShowDialog() = DialogResult.OK Then
			' The helper chart is emptied first so that only the file's items get selected and
			' moved across.
			exportHelper.ClearAll()
			Try
				exportHelper.LoadFromFile(ofd.FileName)

				' select the items contained in the file
				Dim obj As ChartObject
				For Each obj In exportHelper.Objects
					obj.Selected = True
				Next

				' copy to clipboard presentation of the items
				clipCopy(exportHelper)
				' paste the items back into the document
				clipPaste(fcx)
			Catch ex As System.IO.FileLoadException
				MessageBox.Show(ex.Message)
			End Try
		End If
	End Sub

	Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
		If fcx.Selection.Objects.Count = 0 Then
			MessageBox.Show("Select items to export")
			Return
		End If

		If sfd.ShowDialog() = DialogResult.OK Then
			' create a copy of the selection and 
			' save it to an external file
			clipCopy(fcx)
			' Emptying the helper after clipCopy leaves the copies in the list, so only the
			' selection gets saved. clipPaste also shifts them by 10, 10 before saving.
			exportHelper.ClearAll()

			clipPaste(exportHelper)
			exportHelper.SaveToFile(sfd.FileName, False)
		End If
	End Sub

	''' <summary>
	''' Raised for boxes pasted by the control; it marks them with a green frame.
	''' </summary>
	Private Sub fcx_BoxPasted(ByVal sender As Object, ByVal e As MindFusion.FlowChartX.BoxEventArgs) Handles fcx.BoxPasted
		e.Box.FrameColor = Color.ForestGreen
	End Sub

	Private clipboard As ChartObjectCollection
	''' <summary>
	''' Builds the list in selection order, so an index from indexInSelection on src is also the
	''' position of that node's copy in the list.
	''' </summary>
	Private Sub clipCopy(ByVal src As FlowChart)
		clipboard.Clear()
		If src.Selection.Objects.Count = 0 Then
			Return
		End If

		' copy selection out of the chart
		Dim i As Int32
		For i = 0 To src.Selection.Objects.Count - 1
			clipboard.Add(src.Selection.Objects(i))
		Next

		' replace objects with their copies
		' note that the copy constructor does not supports arrows,
		' so copy constructor isn't called for them
		Dim obj As ChartObject
		For i = 0 To clipboard.Count - 1
			obj = clipboard(i)

			If TypeOf (obj) Is Box Then
				' Each box or table gets a new object through its copy constructor, so the source
				' chart keeps its own items.
				clipboard(i) = New Box(CType(obj, Box))
			End If

			If TypeOf (obj) Is Table Then
				clipboard(i) = New Table(CType(obj, Table))
			End If
		Next

		' update arrows connections
		Dim cleanUp As ArrayList = New ArrayList
		For i = 0 To clipboard.Count - 1
			If TypeOf (clipboard(i)) Is Arrow Then
				Dim arr As Arrow = CType(clipboard(i), Arrow)
				Dim orgIndex As Int32 = indexInSelection(src, arr.Origin)
				Dim destIndex As Int32 = indexInSelection(src, arr.Destination)
				' An arrow is kept only when both of its ends are selected. Otherwise its index is
				' saved for removal.
				If orgIndex = -1 Or destIndex = -1 Then
					cleanUp.Add(i)
				Else
					' The new arrow is tied to the copies of its end nodes, not to the originals.
					clipboard(i) = New Arrow(arr, clipboard(orgIndex), clipboard(destIndex))
				End If
			End If
		Next

		' Indexes are removed from the highest down. With saved indexes 2 and 5, removing 2 first
		' would shift item 5 to index 4.
		For i = cleanUp.Count - 1 To 0 Step -1
			Dim j As Int32 = cleanUp(i)
			clipboard.RemoveAt(j)
		Next
	End Sub

	Private Sub clipCut()
		If fcx.Selection.Objects.Count = 0 Then
			Return
		End If
		clipCopy(fcx)

		Dim obj As ChartObject
		Dim cleanUp As New ChartObjectCollection
		For Each obj In fcx.Selection.Objects
			cleanUp.Add(obj)
		Next

		fcx.Selection.Clear()
		For Each obj In cleanUp
			fcx.DeleteObject(obj)
		Next
	End Sub

	Private Sub clipPaste(ByVal target As FlowChart)
		target.Selection.Clear()

		If clipboard.Count = 0 Then
			Return
		End If

		Dim obj As ChartObject

		' paste nodes
		For Each obj In clipboard
			' Nodes are added before arrows so that each arrow's end nodes are already in the
			' target.
			If TypeOf (obj) Is Node Then
				target.Add(obj)
				target.Selection.AddObject(obj)
			End If
		Next

		' paste arrows
		For Each obj In clipboard
			If TypeOf (obj) Is Arrow Then
				target.Add(obj)
				target.Selection.AddObject(obj)
			End If
		Next

		' offset items
		For Each obj In clipboard
			If TypeOf (obj) Is Node Then
				Dim chartNode As Node = CType(obj, Node)
				Dim rc As RectangleF = chartNode.BoundingRect
				rc.Offset(10, 10)
				chartNode.BoundingRect = rc
			End If

			If TypeOf (obj) Is Arrow Then
				Dim arr As Arrow = CType(obj, Arrow)
				Dim i As Integer
				' The first and last control points are skipped, and only the inner points move by
				' 10, 10. UpdateFromPoints then applies the changed points.
				For i = 1 To arr.ControlPoints.Count - 2
					Dim pt As PointF = arr.ControlPoints(i)
					arr.ControlPoints(i) = New PointF(pt.X + 10, pt.Y + 10)
				Next
				arr.UpdateFromPoints()
			End If
		Next

		' The pasted objects now belong to the target, so the list is rebuilt with new copies of
		' them. This lets a later paste add separate items.
		clipCopy(target)
	End Sub

	''' <summary>
	''' Returns -1 when the node is not in the chart's selection; otherwise the index where the
	''' reference is found.
	''' </summary>
	Private Function indexInSelection(ByVal chart As FlowChart, ByVal chartNode As Node) As Int32
		If Not chart.Selection.Objects.Contains(chartNode) Then
			Return -1
		End If

		Dim i As Int32
		For i = 0 To chart.Objects.Count - 1
			If chart.Selection.Objects(i) Is chartNode Then
				Return i
			End If
		Next

		Return -1
	End Function

	''' <summary>
	''' These handlers are wired through Handles but have empty bodies.
	''' </summary>
	Private Sub fcx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fcx.Click

	End Sub

	Private Sub label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label1.Click

	End Sub

	Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

	End Sub

	Private Sub sfd_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles sfd.FileOk

	End Sub

	Private Sub ofd_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ofd.FileOk

	End Sub

	Private Sub exportHelper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exportHelper.Click

	End Sub
End Class
