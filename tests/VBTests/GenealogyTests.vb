Imports System.Reflection
Imports MindFusion.FlowChartX
Imports Genealogy

''' <summary>
''' Drives 006_Genealogy's Form1 as a user would, started in a temporary folder that holds a copy of
''' the shipped Genealogy.mdb, so the shipped database stays as it is.
''' </summary>
<TestFixture()> Public Class GenealogyTests

    ''' <summary>
    ''' home is the current folder to return to after each test, and folder is the random temporary
    ''' folder that holds the database copy.
    ''' </summary>
    Private home, folder As String
    Private form As Form1
    Private fcx, fcxLocal As FlowChart

    <SetUp()> Public Sub StartInCopy()
        home = Environment.CurrentDirectory
        folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        ' The database is copied from the folder of the assembly that holds Form1.
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Genealogy.mdb"), IO.Path.Combine(folder, "Genealogy.mdb"))
        ' Changing the current folder before Start is what makes the form open the copy, since a
        ' relative Data Source is looked up against the current folder.
        Environment.CurrentDirectory = folder
        Start()
    End Sub

    <TearDown()> Public Sub CloseAndRemove()
        ' The form is closed and the current folder set back to home before the folder is deleted,
        ' so the next test starts from home.
        form.Close()
        Environment.CurrentDirectory = home
        IO.Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' TheChartIsKeptWhenClosed also calls this, to open a fresh form on the same database copy.
    ''' Both chart fields are read again each time, since the old ones belong to the closed form.
    ''' </summary>
    Private Sub Start()
        form = New Form1
        form.Show()
        Application.DoEvents()
        fcx = UI.Field(Of FlowChart)(form, "_fcx")
        fcxLocal = UI.Field(Of FlowChart)(form, "_fcxLocal")
    End Sub

    Private ReadOnly Property Persons() As PersonDataSet.PersonDataTable
        Get
            ' This reads the form's data set on every call, so after Start it gives the new form's
            ' table.
            Return UI.Field(Of PersonDataSet)(form, "_personSet").Person
        End Get
    End Property

    Private Shared Function Middle(ByVal b As Box) As PointF
        ' For example, a box at X 10 with width 30 has its middle at X 25, and the same holds for
        ' Y and height.
        Return New PointF(b.BoundingRect.X + b.BoundingRect.Width / 2, b.BoundingRect.Y + b.BoundingRect.Height / 2)
    End Function

    ' Draws a box in fc and fills in the person dialog that it opens; returns the box of the main chart.
    Private Function DrawPerson(ByVal fc As FlowChart, ByVal x As Single, ByVal y As Single, ByVal name As String, ByVal male As Boolean, Optional ByVal photo As Image = Nothing) As Box
        UI.OnDialog(Sub(d)
                        UI.Field(Of TextBox)(d, "_tbName").Text = name
                        UI.Field(Of CheckBox)(d, "_cbMaleOrFemale").Checked = male
                        UI.Field(Of PictureBox)(d, "_pbPhoto").Image = photo
                        UI.Field(Of Button)(d, "_btnOK").PerformClick()
                    End Sub)
        ' The drag spans 30 by 25 from the given point. fc may be either chart, but the last box
        ' of fcx is what is returned.
        UI.Drag(fc, New PointF(x, y), New PointF(x + 30, y + 25))
        Return fcx.Boxes(fcx.Boxes.Count - 1)
    End Function

    ' Draws an arrow in fc between the middles of two boxes and answers the relation dialog.
    Private Sub DrawRelation(ByVal fc As FlowChart, ByVal a As Box, ByVal b As Box, ByVal partners As Boolean)
        UI.OnDialog(Sub(d)
                        UI.Field(Of RadioButton)(d, If(partners, "_rbPartners", "_rbParentToChild")).Checked = True
                        UI.Field(Of Button)(d, "_btnOK").PerformClick()
                    End Sub)
        ' The drag runs from a to b, so a becomes the arrow's Origin and b its Destination, as
        ' TheRightChartEditsTheMainOne checks.
        UI.Drag(fc, Middle(a), Middle(b))
    End Sub

    ' Right-clicks a box and picks an item of the context menu that opens, as a click on it does.
    ' Mono runs the menu in a loop of its own, which takes the pick as a posted message.
    Private Sub PickFromMenu(ByVal b As Box, ByVal item As String)
        Dim menu As ContextMenu = UI.Field(Of ContextMenu)(form, "_cmBox")
        Dim pick As EventHandler = Nothing
        ' The handler removes itself at the first Popup, so a later right-click on any box does
        ' not pick an item again.
        pick = Sub()
                   RemoveHandler menu.Popup, pick
                   ' Posting through BeginInvoke lets the pick run inside the menu's own loop
                   ' rather than before it starts. The tracker field and its ExecFocusedItem
                   ' method are non-public, hence the reflection.
                   form.BeginInvoke(New MethodInvoker(Sub()
                                                          Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                                          Dim tracker As Object = GetType(Menu).GetField("tracker", flags).GetValue(menu)
                                                          tracker.GetType().GetMethod("ExecFocusedItem", flags).Invoke(tracker, New Object() {menu, UI.Field(Of MenuItem)(form, item)})
                                                      End Sub))
               End Sub
        ' The handler goes in before the right-click, since that click is what opens the menu.
        AddHandler menu.Popup, pick
        UI.Click(fcx, Middle(b), MouseButtons.Right)
    End Sub

    <Test()> Public Sub DrawingABoxStoresThePerson()
        Dim photo As New Bitmap(8, 8)
        Dim b As Box = DrawPerson(fcx, 10, 10, "Ann", False, photo)
        Assert.AreEqual("Ann", b.Text)
        ' AreSame shows the box holds the very image set in the dialog.
        Assert.AreSame(photo, b.Picture)
        Assert.AreEqual(Color.Pink, b.FillColor)
        Assert.AreEqual(Color.HotPink, b.FrameColor)
        ' The empty database gives the first row ID 1; the row's own number before the insert was -1.
        Dim p As Person = CType(b.Tag, Person)
        Assert.AreEqual(1, p.Id)
        Dim r As PersonDataSet.PersonRow = Persons.FindByID(1)
        Assert.AreEqual("Ann", r.Name)
        Assert.IsFalse(r.IsPhotoNull())
        ' Unchanged means the adapter's insert already ran and the row's changes were accepted by
        ' the time the draw returned.
        Assert.AreEqual(DataRowState.Unchanged, r.RowState)
    End Sub

    <Test()> Public Sub ArrowsTakeTheRelationChosen()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False)
        Dim b As Box = DrawPerson(fcx, 60, 10, "Bob", True)
        DrawRelation(fcx, a, b, False)
        Dim c As Box = DrawPerson(fcx, 60, 60, "Cid", True)
        DrawRelation(fcx, b, c, True)
        Assert.AreEqual(2, fcx.Arrows.Count)
        ' A parent-to-child relation gives a green arrow with a closed head, while partners get a
        ' white arrow with no head.
        Assert.AreEqual(Color.Green, fcx.Arrows(0).FrameColor)
        Assert.AreEqual(ArrowHead.Closed, fcx.Arrows(0).ArrowHead)
        Assert.AreEqual(Color.White, fcx.Arrows(1).FrameColor)
        Assert.AreEqual(ArrowHead.None, fcx.Arrows(1).ArrowHead)
    End Sub

    <Test()> Public Sub PropertiesUpdateThePersonRow()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False)
        ' The answer for the properties dialog is set up before the menu pick that opens it.
        UI.OnDialog(Sub(d)
                        UI.Field(Of TextBox)(d, "_tbName").Text = "Andy"
                        UI.Field(Of CheckBox)(d, "_cbMaleOrFemale").Checked = True
                        UI.Field(Of Button)(d, "_btnOK").PerformClick()
                    End Sub)
        PickFromMenu(a, "_MenuItem1")
        Assert.AreEqual("Andy", a.Text)
        Assert.AreEqual(Color.LightBlue, a.FillColor)
        Dim r As PersonDataSet.PersonRow = Persons.FindByID(CType(a.Tag, Person).Id)
        Assert.AreEqual("Andy", r.Name)
        Assert.IsTrue(r.Male)
        ' The row is Unchanged again, so the edit was written back rather than left pending.
        Assert.AreEqual(DataRowState.Unchanged, r.RowState)
    End Sub

    <Test()> Public Sub ShowRelativesFillsTheRightChart()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False)
        Dim b As Box = DrawPerson(fcx, 60, 10, "Bob", True)
        DrawRelation(fcx, a, b, True)
        Dim c As Box = DrawPerson(fcx, 10, 60, "Cid", True)
        DrawRelation(fcx, a, c, False)
        DrawPerson(fcx, 60, 60, "Dot", False)
        PickFromMenu(a, "_MenuItem2")
        ' Ann's partner Bob and child Cid come over with her, each with its arrow. Dot, related to
        ' nobody, does not, hence 3 boxes and 2 arrows.
        Assert.AreEqual(3, fcxLocal.Boxes.Count)
        Assert.AreEqual(2, fcxLocal.Arrows.Count)
        Dim lb As Box = fcxLocal.Boxes(0)
        Assert.AreEqual("Ann", lb.Text)
        For Each x As Box In fcxLocal.Boxes
            Assert.IsTrue(fcxLocal.DocExtents.Contains(x.BoundingRect))
        Next
        ' DocToClient turns Ann's middle from document to client coordinates, to check that her
        ' box lies within the visible area.
        Assert.IsTrue(fcxLocal.ClientRectangle.Contains(fcxLocal.DocToClient(Middle(lb))))
    End Sub

    <Test()> Public Sub TheRightChartEditsTheMainOne()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False)
        PickFromMenu(a, "_MenuItem2")
        Dim la As Box = fcxLocal.Boxes(0)
        ' Bob is drawn 20 past Ann's lower right corner in the right chart. The new box shows up
        ' in the main chart too, and that box is what DrawPerson returns.
        Dim b As Box = DrawPerson(fcxLocal, la.BoundingRect.Right + 20, la.BoundingRect.Bottom + 20, "Bob", True)
        Assert.AreEqual(2, fcx.Boxes.Count)
        Assert.AreEqual("Bob", b.Text)
        Assert.AreEqual(2, fcxLocal.Boxes.Count)
        Dim lb As Box = fcxLocal.Boxes(1)
        ' Person is a structure, so AreEqual compares its fields, which shows both boxes hold the
        ' same person.
        Assert.AreEqual(b.Tag, lb.Tag)
        DrawRelation(fcxLocal, la, lb, False)
        Assert.AreEqual(1, fcx.Arrows.Count)
        Assert.AreSame(a, fcx.Arrows(0).Origin)
        Assert.AreSame(b, fcx.Arrows(0).Destination)
        Assert.AreEqual(Color.Green, fcx.Arrows(0).FrameColor)
        ' The click makes lb active before the drag, and the main chart's box must then end with
        ' the same bounding rectangle.
        UI.Click(fcxLocal, Middle(lb))
        UI.Drag(fcxLocal, Middle(lb), New PointF(Middle(lb).X + 15, Middle(lb).Y + 5))
        Assert.AreEqual(lb.BoundingRect, b.BoundingRect)
    End Sub

    <Test()> Public Sub DeletingIsRefusedInBothCharts()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False)
        Dim b As Box = DrawPerson(fcx, 60, 10, "Bob", True)
        DrawRelation(fcx, a, b, True)
        PickFromMenu(a, "_MenuItem2")
        For Each fc As FlowChart In New FlowChart() {fcx, fcxLocal}
            Dim arrow As Arrow = fc.Arrows(0)
            ' This is the middle of the arrow's first segment, a point on the arrow that is
            ' clicked to make it active.
            Dim ends As New PointF((arrow.ControlPoints(0).X + arrow.ControlPoints(1).X) / 2, (arrow.ControlPoints(0).Y + arrow.ControlPoints(1).Y) / 2)
            For Each o As ChartObject In New ChartObject() {fc.Boxes(0), arrow}
                UI.Click(fc, If(o Is arrow, ends, Middle(fc.Boxes(0))))
                Assert.AreSame(o, fc.ActiveObject)
                ' The Delete key is tried on the box, then on the arrow, in each chart, and the
                ' counts after the loop show both were kept.
                UI.Call(fc, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Next
            Assert.AreEqual(2, fc.Boxes.Count)
            Assert.AreEqual(1, fc.Arrows.Count)
        Next
    End Sub

    <Test()> Public Sub TheChartIsKeptWhenClosed()
        Dim a As Box = DrawPerson(fcx, 10, 10, "Ann", False, New Bitmap(8, 8))
        Dim b As Box = DrawPerson(fcx, 60, 10, "Bob", True)
        DrawRelation(fcx, a, b, False)
        form.Close()
        Start()
        Assert.AreEqual(2, fcx.Boxes.Count)
        Assert.AreEqual(1, fcx.Arrows.Count)
        Dim ra As Box = fcx.Boxes(0), rb As Box = fcx.Boxes(1)
        Assert.AreEqual("Ann", ra.Text)
        Assert.AreEqual(a.BoundingRect, ra.BoundingRect)
        ' The colors are compared as ARGB, because Color's Equals also looks at the color's name,
        ' which a color restored from saved data need not keep.
        Assert.AreEqual(Color.Pink.ToArgb(), ra.FillColor.ToArgb())
        Assert.IsNotNull(ra.Picture)
        ' Bob was drawn with no photo and stays without one after the reload.
        Assert.IsNull(rb.Picture)
        ' The ID saved with the chart is still 1 after the form is reopened.
        Assert.AreEqual(1, CType(ra.Tag, Person).Id)
        Assert.AreSame(ra, fcx.Arrows(0).Origin)
        Assert.AreEqual(ArrowHead.Closed, fcx.Arrows(0).ArrowHead)
    End Sub
End Class
