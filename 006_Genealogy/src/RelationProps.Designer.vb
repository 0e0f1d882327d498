Partial Class RelationProps
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents rbParentToChild As System.Windows.Forms.RadioButton
    Friend WithEvents rbPartners As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rbParentToChild = New System.Windows.Forms.RadioButton()
        Me.rbPartners = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rbParentToChild
        '
        Me.rbParentToChild.Checked = True
        Me.rbParentToChild.Location = New System.Drawing.Point(16, 12)
        Me.rbParentToChild.Name = "rbParentToChild"
        Me.rbParentToChild.Size = New System.Drawing.Size(160, 20)
        Me.rbParentToChild.TabIndex = 0
        Me.rbParentToChild.TabStop = True
        Me.rbParentToChild.Text = "Parent to child"
        '
        'rbPartners
        '
        Me.rbPartners.Location = New System.Drawing.Point(16, 36)
        Me.rbPartners.Name = "rbPartners"
        Me.rbPartners.Size = New System.Drawing.Size(160, 20)
        Me.rbPartners.TabIndex = 1
        Me.rbPartners.Text = "Partners"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(101, 68)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'RelationProps
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(192, 100)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnOK, Me.rbPartners, Me.rbParentToChild})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RelationProps"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Relation"
        Me.ResumeLayout(False)

    End Sub

End Class
