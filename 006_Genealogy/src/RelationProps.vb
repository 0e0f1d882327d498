''' <summary>
''' Asks how two persons are related: Form1 reads rbParentToChild after the dialog closes.
''' </summary>
Public Class RelationProps

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
