Imports System.Drawing.Printing
Imports MindFusion.FlowChartX
Imports PredShapes

''' <summary>
''' Windows Forms controls and dialogs need a single-threaded apartment, so every test runs on an
''' STA thread.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PredShapesTests
	Private form As MainForm
	Private fc As FlowChart

	<SetUp>
	Public Sub Start()
		' Each test gets a new form, and TearDown closes it, so no state carries over between
		' tests.
		form = New MainForm()
		form.Show()
		fc = UI.Field(Of FlowChart)(form, "_fc")
	End Sub

	<TearDown>
	Public Sub [Stop]()
		form.Close()
	End Sub

	''' <summary>The number of the last job CUPS has taken (0 for none).</summary>
	Private Shared Function LastPrintJob() As Integer
		' Output redirection needs UseShellExecute set to False.
		Dim p = Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
		' Keeps lines containing a hyphen and takes the number after the last hyphen of the first
		' field, so a line starting "queue-42 " yields 42. The query is lazy and runs twice below,
		' over the text already read.
		Dim ids = p.StandardOutput.ReadToEnd().Split(ChrW(10)).Where(Function(l) l.Contains("-")).Select(Function(l) CInt(l.Split(" "c)(0).Split("-"c).Last()))
		' Reading all output before waiting avoids blocking on a full pipe.
		p.WaitForExit()
		Return If(ids.Any(), ids.Max(), 0)
	End Function

	<Test>
	Public Sub ShowsEveryShapeWithItsCaptionAttachedBelowAndFitsTheDocument()
		Dim shapes = ShapeTemplate.Shapes
		' Boxes alternate: the shape box, then its caption.
		Assert.That(fc.Boxes.Count, Iz.EqualTo(2 * shapes.Count))
		Dim all = RectangleF.Empty
		For i = 0 To shapes.Count - 1
			Dim box = fc.Boxes(2 * i), label = fc.Boxes(2 * i + 1)
			Assert.That(box.Shape, Iz.SameAs(shapes(i)))
			Assert.That(label.Text, Iz.EqualTo(shapes(i).Id))
			Assert.That(label.BoundingRect.Top, Iz.EqualTo(box.BoundingRect.Bottom))
			' The first box seeds the union, because a union with Empty would also take in the
			' origin.
			all = If(i = 0, box.BoundingRect, RectangleF.Union(all, box.BoundingRect))
			all = RectangleF.Union(all, label.BoundingRect)
		Next
		' 8 to a row: the tenth shape starts the second row's second cell
		Assert.That(fc.Boxes(18).BoundingRect, Iz.EqualTo(New RectangleF(26, 38, 17, 19)))
		' Inflate(4, 4) adds 4 on each side, so the expected extents are 8 wider and 8 taller.
		all.Inflate(4, 4)
		Assert.That(fc.DocExtents, Iz.EqualTo(all))

		' moving a shape box moves its caption with it
		Dim shape = fc.Boxes(18), caption = fc.Boxes(19)
		' (34, 47) lies inside box 18, which spans X 26 to 43 and Y 38 to 57.
		Dim from As New PointF(34, 47), before = caption.BoundingRect.Location
		UI.Click(fc, from)
		UI.Drag(fc, from, New PointF(from.X + 10, from.Y + 6))
		Assert.That(shape.BoundingRect.X, Iz.GreaterThan(30))
		' The caption must move by the same amount as the box moved from its starting corner (26,
		' 38).
		Assert.That(caption.BoundingRect.X - before.X, Iz.EqualTo(shape.BoundingRect.X - 26).Within(0.01))
		Assert.That(caption.BoundingRect.Y - before.Y, Iz.EqualTo(shape.BoundingRect.Y - 38).Within(0.01))
	End Sub

	<Test>
	Public Sub PrintPreviewsOnePageOfOutlinesAndPrintsFromThePreview()
		' Recorded first, so the last assertion can detect a new job.
		Dim lastJob = LastPrintJob()
		Dim name As String = Nothing, pages As PreviewPageInfo() = Nothing, asked As Boolean
		UI.OnDialog(
			Sub(d)
				Dim preview = Application.OpenForms.OfType(Of PrintPreviewDialog)().Single()
				name = preview.Document.DocumentName
				' Renders the pages to images instead of a printer, one entry per page.
				Dim pc As New PreviewPrintController()
				preview.Document.PrintController = pc
				preview.Document.Print()
				pages = pc.GetPreviewPageInfo()
				' the preview's Print button asks for the printer (PreviewOptions.DisplayPrintDialog), then prints
				UI.OnDialog(Sub(p)
								asked = True
								CType(p.AcceptButton, Button).PerformClick()
							End Sub)
				Dim bar = preview.Controls.OfType(Of ToolBar)().Single()
				' ToolBarButton has no PerformClick, so the toolbar's click handler is invoked
				' directly.
				UI.Call(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons(0)))
				preview.Close()
			End Sub)
		UI.Field(Of MenuItem)(form, "_MenuItem1").PerformClick()

		Assert.That(name, Iz.EqualTo(fc.PrintOptions.DocumentName))
		Assert.That(pages.Length, Iz.EqualTo(1))
		' no azure background, no blue gradient interiors, no light gray shadows: only dark outlines and captions on white
		Dim page = CType(pages(0).Image, Bitmap), dark = 0, colored = 0
		' Samples every second pixel in each direction.
		For y = 0 To page.Height - 1 Step 2
			For x = 0 To page.Width - 1 Step 2
				Dim c = page.GetPixel(x, y)
				If c.GetBrightness() < 0.5 Then dark += 1
				If c.B > c.R + 20 OrElse c.ToArgb() = Color.LightGray.ToArgb() OrElse c.ToArgb() = Color.Azure.ToArgb() Then colored += 1
			Next
		Next
		Assert.That(dark, Iz.GreaterThan(500))
		' With integer division, 1000 dark pixels allow at most 49 colored ones.
		Assert.That(colored, Iz.LessThan(dark \ 20))
		Assert.That(asked)
		Assert.That(LastPrintJob(), Iz.GreaterThan(lastJob))
	End Sub

	<Test>
	Public Sub ExitClosesTheProgram()
		UI.Field(Of MenuItem)(form, "_MenuItem2").PerformClick()
		Assert.That(form.IsDisposed)
	End Sub
End Class
