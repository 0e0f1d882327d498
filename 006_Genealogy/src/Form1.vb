' Keeps a family tree as a diagram in which boxes are people and arrows are relations. Person
' details and photos live in a database, and the diagram itself is stored as one chart string. On
' load, the chart string is restored and each photo is reattached from its Person row by matching
' the Id held in the box Tag. On close, photos are stripped and the chart string is saved back. A
' second view, fcxLocal, shows the neighbours of a right-clicked box; edits made there are
' mirrored into fcx by looking up boxes by Tag, while edits made in fcx simply clear fcxLocal.
Imports MindFusion.FlowChartX
Imports System.IO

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
    ''' Holds the box last right-clicked in fcx, for the context-menu handlers. It is typed Object,
    ''' so Tag, Picture and the other members are resolved late-bound at run time. MenuItem1_Click
    ''' resets it to Nothing; MenuItem2_Click leaves it set.
    ''' </summary>
    Private pointedBox As Object = Nothing

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection stays open until Form1_Closed, which runs the chart commands directly on
        ' it; the identity query in dbPersonAdapter_RowUpdated also uses it.
        dbConn.Open()
        dbPersonAdapter.Fill(personSet)
        dbChartAdapter.Fill(chartSet)

        ' With no saved chart row the diagram starts empty and no photos are reattached.
        If chartSet.Tables("FlowChart").Rows.Count > 0 Then
            fcx.LoadFromString(CType(chartSet.FlowChart(0)("FlowChart"), String))
            ' Photos are removed from the chart before it is saved, so they are restored here from
            ' the Person rows.
            For Each r As PersonDataSet.PersonRow In personSet.Tables("Person").Rows
                If Not r.IsPhotoNull Then
                    ' Rows whose ID matches no box are skipped.
                    Dim foundBox As Box = getBoxByID(r.ID)
                    If foundBox IsNot Nothing Then
                        Dim ms As New MemoryStream(r.Photo)
                        Dim o As Person = CType(foundBox.Tag, Person)
                        o.Photo = Image.FromStream(ms)
                        foundBox.Tag = o
                        foundBox.Picture = o.Photo
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scans the boxes in order and returns the first whose Person Tag has the given Id, or Nothing
    ''' when none matches.
    ''' </summary>
    Private Function getBoxByID(ByVal id As Integer) As Box
        For Each b As Box In fcx.Boxes
            Dim o As Person = CType(b.Tag, Person)
            If id = o.Id Then
                Return b
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shared by both views' box-creation handlers. It starts from default values, lets the dialog
    ''' change them, styles the box, inserts a Person row and stores the database ID in the Tag. A
    ''' cancelled dialog still inserts a row with the defaults and leaves the box unstyled.
    ''' </summary>
    Private Sub afterBoxCreated(ByVal b As Box)
        Dim p As Person
        p.BirthDate = New Date(1980, 1, 1)
        p.Name = "unnamed"
        p.MaleOrFemale = True
        Dim pp As New PersonProps(p)
        If pp.ShowDialog(Me) = DialogResult.OK Then
            p.BirthDate = pp.dtpBirthDate.Value
            p.Name = pp.tbName.Text
            p.Photo = pp.pbPhoto.Image
            p.MaleOrFemale = pp.cbMaleOrFemale.Checked
            b.Picture = p.Photo
            b.PicturePos = ImageAlign.InsideMiddle
            b.Text = p.Name
            ' Text sits at the bottom, centred horizontally, below the picture, which is placed in
            ' the middle.
            Dim sf As New StringFormat
            sf.LineAlignment = StringAlignment.Far
            sf.Alignment = StringAlignment.Center
            b.TextFormat = sf
            If p.MaleOrFemale Then
                b.FrameColor = Color.DarkSlateBlue
                b.FillColor = Color.LightBlue
            Else
                b.FillColor = Color.Pink
                b.FrameColor = Color.HotPink
            End If
        End If

        ' The photo is stored as JPEG bytes; with no photo, buffer stays Nothing.
        Dim buffer As Byte()
        If p.Photo IsNot Nothing Then
            Dim m As New MemoryStream
            p.Photo.Save(m, System.Drawing.Imaging.ImageFormat.Jpeg)
            buffer = m.ToArray
        End If

        Dim r As PersonDataSet.PersonRow = personSet.Person.AddPersonRow(p.BirthDate, p.MaleOrFemale, p.Name, 0, 0, buffer)
        ' Update raises RowUpdated, which writes the database-generated ID into the row. That is
        ' why r.ID is only read after this call.
        dbPersonAdapter.Update(personSet)
        p.Id = r.ID
        b.Tag = p

    End Sub

    Private Sub fcx_BoxCreated(ByVal sender As Object, ByVal e As MindFusion.FlowChartX.BoxEventArgs) Handles fcx.BoxCreated
        afterBoxCreated(e.Box)
        ' The neighbour view may no longer match fcx, so it is emptied.
        fcxLocal.ClearAll()

    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Removes the stored chart so that only the insert below remains.
        dbChartAdapter.DeleteCommand.ExecuteNonQuery()

        ' Clearing the pictures and Tag photos keeps images out of the saved chart string;
        ' Form1_Load rebuilds them from the Person rows.
        For Each b As Box In fcx.Boxes
            b.Picture = Nothing
            Dim p As Person = CType(b.Tag, Person)
            p.Photo = Nothing
            ' Person is a structure, so p is a copy. The edited copy must be written back to Tag
            ' or the change is lost. The same applies at every other Tag assignment.
            b.Tag = p
        Next

        ' Clearing first ensures exactly one parameter, the chart string, is bound.
        dbChartAdapter.InsertCommand.Parameters.Clear()
        dbChartAdapter.InsertCommand.Parameters.Add("FlowChart", fcx.SaveToString(True))
        dbChartAdapter.InsertCommand.ExecuteNonQuery()

        dbConn.Close()
    End Sub

    Private Sub dbPersonAdapter_RowUpdated(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs) Handles dbPersonAdapter.RowUpdated
        ' For each inserted row, @@IDENTITY on the same connection returns the ID just generated.
        ' That ID is copied into the row so later FindByID and r.ID calls see the database value.
        If e.StatementType = StatementType.Insert Then

            Dim ID As Integer = 0

            Dim IDCmd As New OleDb.OleDbCommand( _
              "select @@IDENTITY", dbConn)

            ID = CType(IDCmd.ExecuteScalar, Integer)

            e.Row("ID") = ID

        End If
    End Sub

    Private Sub fcx_BoxClicked(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxMouseArgs) Handles fcx.BoxClicked
        ' Only a right click records the box and opens the box menu at the cursor, converted to
        ' form coordinates.
        If e.Button = MouseButtons.Right Then
            pointedBox = e.Box
            cmBox.Show(Me, PointToClient(Control.MousePosition))
        End If
    End Sub

    ''' <summary>
    ''' Edits the right-clicked person. The row is located by the Id kept in the Tag and rewritten
    ''' even when the dialog is cancelled, in which case the values are unchanged.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim p As Person = CType(pointedBox.Tag, Person)
        Dim PPD As New PersonProps(p)
        If PPD.ShowDialog(Me) = DialogResult.OK Then
            p.BirthDate = PPD.dtpBirthDate.Value
            p.Name = PPD.tbName.Text
            p.Photo = PPD.pbPhoto.Image
            p.MaleOrFemale = PPD.cbMaleOrFemale.Checked
            pointedBox.Picture = p.Photo
            pointedBox.Text = p.Name
            If p.MaleOrFemale Then
                pointedBox.FrameColor = Color.DarkSlateBlue
                pointedBox.FillColor = Color.LightBlue
            Else
                pointedBox.FillColor = Color.Pink
                pointedBox.FrameColor = Color.HotPink
            End If
        End If

        Dim buffer As Byte()
        If p.Photo IsNot Nothing Then
            Dim m As New MemoryStream
            p.Photo.Save(m, System.Drawing.Imaging.ImageFormat.Jpeg)
            buffer = m.ToArray
        End If

        Dim r As PersonDataSet.PersonRow = personSet.Person.FindByID(p.Id)
        r.BeginEdit()
        r.BirthDate = p.BirthDate
        r.Name = p.Name
        r.Male = p.MaleOrFemale
        ' A missing photo becomes a database null, which Form1_Load's IsPhotoNull check skips.
        If buffer Is Nothing Then
            r.SetPhotoNull()
        Else
            r.Photo = buffer
        End If
        r.EndEdit()
        dbPersonAdapter.Update(personSet)
        pointedBox.Tag = p
        pointedBox = Nothing

    End Sub

    Private Sub fcx_ArrowCreated(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.ArrowEventArgs) Handles fcx.ArrowCreated
        Dim rp As New RelationProps
        rp.ShowDialog()
        ' Parent-to-child relations get a green arrow with a closed head; any other relation gets
        ' a white arrow with no head.
        If rp.rbParentToChild.Checked Then
            e.Arrow.FrameColor = Color.Green
            e.Arrow.ArrowHead = ArrowHead.Closed
        Else
            e.Arrow.FrameColor = Color.White
            e.Arrow.ArrowHead = ArrowHead.None
        End If
        fcxLocal.ClearAll()
    End Sub

    Private Sub fcx_ArrowDeleting(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.ArrowConfirmArgs) Handles fcx.ArrowDeleting
        ' Deletion is refused for every arrow and box, in both views.
        e.Confirm = False
    End Sub

    Private Sub fcx_BoxDeleting(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxConfirmArgs) Handles fcx.BoxDeleting
        e.Confirm = False
    End Sub

    ''' <summary>
    ''' Copies geometry, text and styling into fcxLocal and carries over the Tag. The fcxLocal
    ''' handlers pass that Tag to fcx.FindBox to reach the matching main box.
    ''' </summary>
    Private Function copyBoxLocal(ByVal b As Box) As Box
        Dim lb As Box
        lb = fcxLocal.CreateBox(b.BoundingRect.X, b.BoundingRect.Y, b.BoundingRect.Width, b.BoundingRect.Height)
        lb.Text = b.Text
        lb.TextFormat = b.TextFormat
        lb.FrameColor = b.FrameColor
        lb.FillColor = b.FillColor
        lb.Tag = b.Tag
        lb.Picture = b.Picture
        lb.PicturePos = b.PicturePos
        Return lb
    End Function
    ''' <summary>
    ''' s and d must already be boxes in fcxLocal.
    ''' </summary>
    Private Function copyArrowLocal(ByVal a As Arrow, ByVal s As Box, ByVal d As Box) As Arrow
        Dim la As Arrow
        la = fcxLocal.CreateArrow(s, d)
        la.ArrowHead = a.ArrowHead
        la.FrameColor = a.FrameColor
        la.FillColor = a.FillColor
        Return la
    End Function
    ''' <summary>
    ''' Rebuilds the neighbour view: the right-clicked box plus one copy of the box at the other end
    ''' of each of its arrows. A neighbour joined by two arrows therefore appears twice. Copies keep
    ''' their main-view positions.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        fcxLocal.ClearAll()
        Dim lb As Box
        lb = copyBoxLocal(pointedBox)
        Dim a As Arrow
        For Each a In pointedBox.OutgoingArrows
            Dim la As Box = copyBoxLocal(a.Destination)
            copyArrowLocal(a, lb, la)
        Next
        For Each a In pointedBox.IncomingArrows
            Dim la As Box = copyBoxLocal(a.Origin)
            copyArrowLocal(a, la, lb)
        Next
        fcx.BringIntoView(pointedBox)
        fcxLocal.FitDocToObjects(10, True)
        fcxLocal.BringIntoView(lb)
    End Sub

    ''' <summary>
    ''' Styles the new local arrow as fcx_ArrowCreated does, then creates a matching arrow in fcx
    ''' between the boxes found by the local boxes' Tags.
    ''' </summary>
    Private Sub fcxLocal_ArrowCreated(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.ArrowEventArgs) Handles fcxLocal.ArrowCreated
        Dim rp As New RelationProps
        rp.ShowDialog()
        If rp.rbParentToChild.Checked Then
            e.Arrow.FrameColor = Color.Green
            e.Arrow.ArrowHead = ArrowHead.Closed
        Else
            e.Arrow.FrameColor = Color.White
            e.Arrow.ArrowHead = ArrowHead.None
        End If

        Dim d As Box = fcx.FindBox(e.Arrow.Destination.Tag)
        Dim s As Box = fcx.FindBox(e.Arrow.Origin.Tag)
        Dim a As Arrow = fcx.CreateArrow(s, d)
        a.FrameColor = e.Arrow.FrameColor
        a.ArrowHead = e.Arrow.ArrowHead
    End Sub

    Private Sub fcxLocal_ArrowDeleting(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.ArrowConfirmArgs) Handles fcxLocal.ArrowDeleting
        e.Confirm = False
    End Sub

    ''' <summary>
    ''' A box drawn locally is recreated in fcx at the same rectangle and set up there with its
    ''' dialog and database row. The bare local box is then replaced by a styled copy carrying the
    ''' new Tag.
    ''' </summary>
    Private Sub fcxLocal_BoxCreated(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxEventArgs) Handles fcxLocal.BoxCreated
        Dim b As Box = fcx.CreateBox(e.Box.BoundingRect.X, e.Box.BoundingRect.Y, e.Box.BoundingRect.Width, e.Box.BoundingRect.Height)
        afterBoxCreated(b)
        fcxLocal.DeleteObject(e.Box)
        copyBoxLocal(b)

    End Sub

    Private Sub fcxLocal_BoxDeleting(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxConfirmArgs) Handles fcxLocal.BoxDeleting
        e.Confirm = False
    End Sub

    Private Sub fcx_BoxModified(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxMouseArgs) Handles fcx.BoxModified
        ' Moving or resizing a main box leaves the neighbour view stale, so it is emptied.
        fcxLocal.ClearAll()
    End Sub

    Private Sub fcxLocal_BoxModified(ByVal sender As System.Object, ByVal e As MindFusion.FlowChartX.BoxMouseArgs) Handles fcxLocal.BoxModified
        ' Mirrors a local move or resize onto the main box with the same Tag.
        Dim b As Box = fcx.FindBox(e.Box.Tag)
        b.BoundingRect = e.Box.BoundingRect
    End Sub
End Class
