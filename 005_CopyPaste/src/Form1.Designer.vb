Partial Class Form1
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
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents btnPaste As System.Windows.Forms.Button
	Friend WithEvents btnCut As System.Windows.Forms.Button
	Friend WithEvents btnCopy As System.Windows.Forms.Button
	Friend WithEvents fcx As MindFusion.FlowChartX.FlowChart
	Friend WithEvents exportHelper As MindFusion.FlowChartX.FlowChart
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
	Friend WithEvents sfd As System.Windows.Forms.SaveFileDialog
	Friend WithEvents btnImport As System.Windows.Forms.Button
	Friend WithEvents miCut As System.Windows.Forms.MenuItem
	Friend WithEvents miPaste As System.Windows.Forms.MenuItem
	Friend WithEvents btnExport As System.Windows.Forms.Button
	Friend WithEvents miCopy As System.Windows.Forms.MenuItem
	Friend WithEvents label1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
		Me.btnPaste = New System.Windows.Forms.Button
		Me.btnCut = New System.Windows.Forms.Button
		Me.btnCopy = New System.Windows.Forms.Button
		Me.fcx = New MindFusion.FlowChartX.FlowChart
		Me.exportHelper = New MindFusion.FlowChartX.FlowChart
		Me.btnExport = New System.Windows.Forms.Button
		Me.btnImport = New System.Windows.Forms.Button
		Me.sfd = New System.Windows.Forms.SaveFileDialog
		Me.ofd = New System.Windows.Forms.OpenFileDialog
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.miCopy = New System.Windows.Forms.MenuItem
		Me.miCut = New System.Windows.Forms.MenuItem
		Me.miPaste = New System.Windows.Forms.MenuItem
		Me.label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'btnPaste
		'
		Me.btnPaste.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnPaste.Location = New System.Drawing.Point(184, 416)
		Me.btnPaste.Name = "btnPaste"
		Me.btnPaste.Size = New System.Drawing.Size(80, 32)
		Me.btnPaste.TabIndex = 7
		Me.btnPaste.Text = "Paste"
		'
		'btnCut
		'
		Me.btnCut.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnCut.Location = New System.Drawing.Point(96, 416)
		Me.btnCut.Name = "btnCut"
		Me.btnCut.Size = New System.Drawing.Size(80, 32)
		Me.btnCut.TabIndex = 6
		Me.btnCut.Text = "Cut"
		'
		'btnCopy
		'
		Me.btnCopy.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnCopy.Location = New System.Drawing.Point(8, 416)
		Me.btnCopy.Name = "btnCopy"
		Me.btnCopy.Size = New System.Drawing.Size(80, 32)
		Me.btnCopy.TabIndex = 5
		Me.btnCopy.Text = "Copy"
		'
		'fcx
		'
		Me.fcx.ActiveMnpColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(255, Byte))
		Me.fcx.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right)
		Me.fcx.ArrowColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.fcx.ArrowPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.fcx.ArrowSegments = CType(3, Short)
		Me.fcx.BackBrush = New MindFusion.FlowChartX.SolidBrush("#FFE0E0E0")
		Me.fcx.BoxFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.fcx.BoxPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.fcx.DefaultControlType = GetType(System.Windows.Forms.Button)
		Me.fcx.DocExtents = CType(resources.GetObject("fcx.DocExtents"), System.Drawing.RectangleF)
		Me.fcx.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fcx.Name = "fcx"
		Me.fcx.PreviewOptions.DisplayPrintDialog = False
		Me.fcx.ShowHandlesOnDrag = True
		Me.fcx.Size = New System.Drawing.Size(664, 408)
		Me.fcx.TabIndex = 4
		Me.fcx.TableFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.fcx.TablePen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.fcx.TableStyle = MindFusion.FlowChartX.TableStyle.Rectangle
		'
		'exportHelper
		'
		Me.exportHelper.ActiveMnpColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(255, Byte))
		Me.exportHelper.ArrowColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.exportHelper.ArrowPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.exportHelper.BoxFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.exportHelper.BoxPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.exportHelper.DefaultControlType = GetType(System.Windows.Forms.Button)
		Me.exportHelper.DocExtents = CType(resources.GetObject("exportHelper.DocExtents"), System.Drawing.RectangleF)
		Me.exportHelper.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.exportHelper.Location = New System.Drawing.Point(544, 520)
		Me.exportHelper.Name = "exportHelper"
		Me.exportHelper.PreviewOptions.DisplayPrintDialog = False
		Me.exportHelper.ShowHandlesOnDrag = True
		Me.exportHelper.Size = New System.Drawing.Size(72, 40)
		Me.exportHelper.TabIndex = 8
		Me.exportHelper.TableFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
		Me.exportHelper.TablePen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
		Me.exportHelper.TableStyle = MindFusion.FlowChartX.TableStyle.Rectangle
		Me.exportHelper.Visible = False
		'
		'btnExport
		'
		Me.btnExport.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnExport.Location = New System.Drawing.Point(8, 456)
		Me.btnExport.Name = "btnExport"
		Me.btnExport.Size = New System.Drawing.Size(80, 40)
		Me.btnExport.TabIndex = 9
		Me.btnExport.Text = "Export selection"
		'
		'btnImport
		'
		Me.btnImport.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnImport.Location = New System.Drawing.Point(96, 456)
		Me.btnImport.Name = "btnImport"
		Me.btnImport.Size = New System.Drawing.Size(80, 40)
		Me.btnImport.TabIndex = 10
		Me.btnImport.Text = "Import selection"
		'
		'sfd
		'
		Me.sfd.DefaultExt = "fxd"
		Me.sfd.FileName = "doc1"
		Me.sfd.Title = "Export selection to ..."
		'
		'ofd
		'
		Me.ofd.DefaultExt = "fxd"
		Me.ofd.Title = "Import from ..."
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miCopy, Me.miCut, Me.miPaste})
		Me.MenuItem1.Text = "Edit"
		'
		'miCopy
		'
		Me.miCopy.Index = 0
		Me.miCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
		Me.miCopy.Text = "Copy"
		'
		'miCut
		'
		Me.miCut.Index = 1
		Me.miCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
		Me.miCut.Text = "Cut"
		'
		'miPaste
		'
		Me.miPaste.Index = 2
		Me.miPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
		Me.miPaste.Text = "Paste"
		'
		'label1
		'
		Me.label1.Anchor = ((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right)
		Me.label1.BackColor = System.Drawing.Color.White
		Me.label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.label1.Location = New System.Drawing.Point(272, 416)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(392, 80)
		Me.label1.TabIndex = 19
		Me.label1.Text = "FlowChart.NET items can be copied to clipboard or pasted from clipboard as shown" & _
	" here. The sample also demonstrates how to create copies of items using their co" & _
	"py constructors. The export button saves item copies in external file, and impor" & _
	"t loads them back into the diagram."
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(672, 505)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.label1, Me.btnImport, Me.btnExport, Me.exportHelper, Me.fcx, Me.btnPaste, Me.btnCut, Me.btnCopy})
		Me.Menu = Me.MainMenu1
		Me.Name = "Form1"
		Me.Text = "Clipboard sample"
		Me.ResumeLayout(False)

	End Sub

End Class
