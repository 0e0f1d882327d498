Imports System.IO

''' <summary>
''' Edits a person: Form1 reads the name, birth date, gender and photo from the controls after OK.
''' </summary>
Public Class PersonProps

    Public Sub New(ByVal p As Person)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        tbName.Text = p.Name
        dtpBirthDate.Value = p.BirthDate
        cbMaleOrFemale.Checked = p.MaleOrFemale
        pbPhoto.Image = p.Photo
    End Sub

    Private Sub btnPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhoto.Click
        If ofdPhoto.ShowDialog(Me) = DialogResult.OK Then
            ' Read through a memory stream, so the picture file is not kept locked.
            pbPhoto.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(ofdPhoto.FileName)))
        End If
    End Sub
End Class
