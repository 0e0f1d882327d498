Imports System.IO
Imports MindFusion.FlowChartX

' 005_CopyPaste: the clipboard buttons and menu, and export and import of a selection through the hidden chart.
<TestFixture>
Public Class CopyPasteTests
	Private form As CopyPaste.Form1
	Private fc As FlowChart
	Private file As String

	<SetUp>
	Public Sub Open()
		form = New CopyPaste.Form1()
		form.Show()
		Application.DoEvents()
		fc = UI.Field(Of FlowChart)(form, "_fcx")
		' A folder of its own, since the file dialogs list the whole folder.
		file = IO.Path.Combine(Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName, "doc1.fxd")
	End Sub

	<TearDown>
	Public Sub Close()
		form.Close()
		Directory.Delete(IO.Path.GetDirectoryName(file), True)
	End Sub

	' Two boxes joined by an arrow, both selected, and a third box left out.
	Private Function Draw() As Arrow
		Dim a As Box = fc.CreateBox(10, 10, 20, 20)
		Dim b As Box = fc.CreateBox(50, 10, 20, 20)
		fc.CreateBox(90, 10, 20, 20)
		a.Selected = True
		b.Selected = True
		Return fc.CreateArrow(a, b)
	End Function

	Private Sub Press(name As String)
		UI.Field(Of Button)(form, "_" & name).PerformClick()
		Application.DoEvents()
	End Sub

	' Answers the next file dialog with the test's file.
	Private Sub ChooseFile(dialog As String)
		UI.Field(Of FileDialog)(form, "_" & dialog).FileName = file
		UI.OnDialog(Sub(d) d.AcceptButton.PerformClick())
	End Sub

	' Runs act and returns the text of the message box it shows, closing it.
	Private Function Message(act As Action) As String
		Dim said As String = Nothing
		Dim t As New Timer With {.Interval = 100}
		AddHandler t.Tick, Sub()
							   For Each f As Form In Application.OpenForms
								   If f.GetType().Name = "MessageBoxForm" Then
									   t.Stop()
									   said = UI.Field(Of String)(f, "msgbox_text")
									   f.Close()
									   Exit For
								   End If
							   Next
						   End Sub
		t.Start()
		act()
		t.Stop()
		Return said
	End Function

	<Test>
	Public Sub CopyThenPastePutsCopiesFurtherEachTime()
		Draw()
		Press("btnCopy")
		Press("btnPaste")
		Press("btnPaste")
		Assert.AreEqual(7, fc.Boxes.Count)
		Dim copy As Box = fc.Boxes(5)
		Assert.AreEqual(New RectangleF(30, 30, 20, 20), copy.BoundingRect)
		Assert.AreEqual(Color.ForestGreen, copy.FrameColor)
		Assert.AreSame(ShapeTemplate.FromId("Actor"), copy.Shape)
		Assert.IsInstanceOf(Of LinearGradientBrush)(copy.Brush)
		Assert.AreEqual(3, fc.Arrows.Count)
		Assert.AreSame(copy, fc.Arrows(2).Origin)
		Assert.AreSame(fc.Boxes(6), fc.Arrows(2).Destination)
		Assert.AreEqual(2, fc.Selection.Boxes.Count)
	End Sub

	<Test>
	Public Sub CutRemovesTheSelectionAndPasteBringsItBack()
		Draw()
		UI.Field(Of MenuItem)(form, "_miCut").PerformClick()
		Assert.AreEqual(1, fc.Objects.Count)
		UI.Field(Of MenuItem)(form, "_miPaste").PerformClick()
		Assert.AreEqual(3, fc.Boxes.Count)
		Assert.AreEqual(New RectangleF(10, 10, 20, 20), fc.Boxes(1).BoundingRect)
		Assert.AreSame(fc.Boxes(1), fc.Arrows(0).Origin)
	End Sub

	<Test>
	Public Sub ExportSavesOnlyTheSelection()
		Assert.AreEqual("Select items to export", Message(Sub() Press("btnExport")))

		Draw().Selected = True
		ChooseFile("sfd")
		Press("btnExport")
		Dim saved As New FlowChart()
		saved.LoadFromFile(file)
		Assert.AreEqual(2, saved.Boxes.Count)
		Assert.AreSame(saved.Boxes(1), saved.Arrows(0).Destination)
		Assert.AreSame(ShapeTemplate.FromId("Actor"), saved.Boxes(0).Shape)
	End Sub

	' Export pastes the copies 10, 10 further into the hidden chart and import 10, 10 further again: every point of the
	' straight arrow moves alike.
	<Test>
	Public Sub ExportThenImportKeepsAStraightArrowStraight()
		Dim arrow As Arrow = Draw()
		arrow.Selected = True
		ChooseFile("sfd")
		Press("btnExport")
		ChooseFile("ofd")
		Press("btnImport")
		Dim copy As Arrow = fc.Arrows(1)
		Assert.AreEqual(4, copy.ControlPoints.Count)
		For i As Integer = 0 To 3
			Assert.AreEqual(arrow.ControlPoints(i) + New SizeF(20, 20), copy.ControlPoints(i))
		Next
	End Sub

	' A drag of the selection moves the arrow between two of its boxes whole: every point by the boxes' step.
	<Test>
	Public Sub DraggingTheSelectionMovesItsArrowWhole()
		Dim arrow As Arrow = Draw()
		Dim before As PointF() = arrow.ControlPoints.ToArray()
		UI.Drag(fc, New PointF(20, 20), New PointF(40, 60))
		Dim dx As Single = arrow.Origin.BoundingRect.X - 10, dy As Single = arrow.Origin.BoundingRect.Y - 10
		Assert.Greater(dy, 30)
		For i As Integer = 0 To before.Length - 1
			Assert.AreEqual(before(i).X + dx, arrow.ControlPoints(i).X, 0.01)
			Assert.AreEqual(before(i).Y + dy, arrow.ControlPoints(i).Y, 0.01)
		Next
	End Sub

	<Test>
	Public Sub ImportPastesTheFileOffsetAndSelected()
		Dim other As New FlowChart()
		other.CreateArrow(other.CreateBox(10, 10, 20, 20), other.CreateTable(50, 10, 30, 20)).Tag = 5
		other.SaveToFile(file, False)
		fc.CreateBox(0, 0, 5, 5)
		ChooseFile("ofd")
		Press("btnImport")
		Assert.AreEqual(4, fc.Objects.Count)
		Assert.AreEqual(3, fc.Selection.Objects.Count)
		Assert.AreEqual(New RectangleF(20, 20, 20, 20), fc.Boxes(1).BoundingRect)
		Assert.AreSame(fc.Tables(0), fc.Arrows(0).Destination)
		Assert.AreEqual(5, fc.Arrows(0).Tag)
	End Sub

	<Test>
	Public Sub ImportOfAFileWithoutADiagramSaysSo()
		IO.File.WriteAllText(file, "not a diagram")
		ChooseFile("ofd")
		' The sample shows the message of the FileLoadException it catches.
		Assert.IsNotEmpty(Message(Sub() Press("btnImport")))
		Assert.AreEqual(0, fc.Objects.Count)
	End Sub
End Class
