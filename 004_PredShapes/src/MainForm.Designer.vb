Partial Public Class MainForm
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

	Friend WithEvents fc As MindFusion.FlowChartX.FlowChart
    Friend WithEvents _menu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.fc = New MindFusion.FlowChartX.FlowChart()
        Me._menu = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'fc
        '
        Me.fc.ActiveMnpColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fc.AntiAlias = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        Me.fc.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fc.ArrowPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fc.BoxFrameColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fc.BoxPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fc.DefaultControlType = GetType(System.Windows.Forms.Button)
        Me.fc.DocExtents = CType(resources.GetObject("fc.DocExtents"), System.Drawing.RectangleF)
        Me.fc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fc.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fc.Name = "fc"
        Me.fc.Size = New System.Drawing.Size(704, 534)
        Me.fc.TabIndex = 0
        Me.fc.TableFrameColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fc.TablePen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        '
        '_menu
        '
        Me._menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "&Print"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "E&xit"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 534)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.fc})
        Me.Menu = Me._menu
        Me.Name = "MainForm"
        Me.Text = "Predefined shapes"
        Me.ResumeLayout(False)

    End Sub

End Class
