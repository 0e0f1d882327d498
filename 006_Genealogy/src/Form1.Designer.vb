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
    Friend WithEvents fcx As MindFusion.FlowChartX.FlowChart
    Friend WithEvents dbConn As System.Data.OleDb.OleDbConnection
    Friend WithEvents chartSet As ChartSet
    Friend WithEvents OleDbUpdateCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents dbChartAdapter As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbSelectCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbDeleteCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbInsertCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbUpdateCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents personSet As PersonDataSet
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents dbPersonAdapter As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents fcxLocal As MindFusion.FlowChartX.FlowChart
    Friend WithEvents cmBox As System.Windows.Forms.ContextMenu
    Friend WithEvents OleDbSelectCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbInsertCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbDeleteCommand1 As System.Data.OleDb.OleDbCommand
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.fcx = New MindFusion.FlowChartX.FlowChart()
        Me.dbConn = New System.Data.OleDb.OleDbConnection()
        Me.dbChartAdapter = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbDeleteCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbInsertCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbSelectCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbUpdateCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.chartSet = New Genealogy.ChartSet()
        Me.cmBox = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.dbPersonAdapter = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.personSet = New Genealogy.PersonDataSet()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.fcxLocal = New MindFusion.FlowChartX.FlowChart()
        CType(Me.chartSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.personSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fcx
        '
        Me.fcx.ActiveMnpColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(255, Byte))
        Me.fcx.AllowLinksRepeat = False
        Me.fcx.AllowRefLinks = False
        Me.fcx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fcx.ArrowColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcx.ArrowEndsMovable = False
        Me.fcx.ArrowPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcx.ArrowsSplittable = True
        Me.fcx.BoxFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcx.BoxHandlesStyle = MindFusion.FlowChartX.HandlesStyle.Thick
        Me.fcx.BoxPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcx.DefaultControlType = GetType(System.Windows.Forms.Button)
        Me.fcx.DocExtents = CType(resources.GetObject("fcx.DocExtents"), System.Drawing.RectangleF)
        Me.fcx.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fcx.Name = "fcx"
        Me.fcx.PreviewOptions.DisplayPrintDialog = False
        Me.fcx.ShowHandlesOnDrag = True
        Me.fcx.Size = New System.Drawing.Size(424, 552)
        Me.fcx.TabIndex = 0
        Me.fcx.TableFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcx.TablePen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcx.TableStyle = MindFusion.FlowChartX.TableStyle.Rectangle
        '
        'dbConn
        '
        Me.dbConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Data Source=Genealogy" & _
        ".mdb;Mode=ReadWrite|Share Deny None;Extended Properties="""";Jet OLEDB:System data" & _
        "base="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Eng" & _
        "ine Type=5;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Global Partial Bulk Ops=2" & _
        ";Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLE" & _
        "DB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't" & _
        " Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet" & _
        " OLEDB:SFP=False"
        '
        'dbChartAdapter
        '
        Me.dbChartAdapter.DeleteCommand = Me.OleDbDeleteCommand2
        Me.dbChartAdapter.InsertCommand = Me.OleDbInsertCommand2
        Me.dbChartAdapter.SelectCommand = Me.OleDbSelectCommand2
        Me.dbChartAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "FlowChart", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("FlowChart", "FlowChart")})})
        Me.dbChartAdapter.UpdateCommand = Me.OleDbUpdateCommand2
        '
        'OleDbDeleteCommand2
        '
        Me.OleDbDeleteCommand2.CommandText = "DELETE FROM FlowChart"
        Me.OleDbDeleteCommand2.Connection = Me.dbConn
        '
        'OleDbInsertCommand2
        '
        Me.OleDbInsertCommand2.CommandText = "INSERT INTO FlowChart(FlowChart) VALUES (?)"
        Me.OleDbInsertCommand2.Connection = Me.dbConn
        Me.OleDbInsertCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, "FlowChart"))
        '
        'OleDbSelectCommand2
        '
        Me.OleDbSelectCommand2.CommandText = "SELECT FlowChart, ID FROM FlowChart"
        Me.OleDbSelectCommand2.Connection = Me.dbConn
        '
        'OleDbUpdateCommand2
        '
        Me.OleDbUpdateCommand2.CommandText = "UPDATE FlowChart SET FlowChart = ? WHERE (ID = ?) AND (FlowChart = ? OR ? IS NUL" & _
        "L AND FlowChart IS NULL)"
        Me.OleDbUpdateCommand2.Connection = Me.dbConn
        Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, "FlowChart"))
        Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FlowChart", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand2.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_FlowChart1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FlowChart", System.Data.DataRowVersion.Original, Nothing))
        '
        'chartSet
        '
        Me.chartSet.DataSetName = "ChartDataSet"
        Me.chartSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.chartSet.Namespace = "http://www.tempuri.org/ChartSet.xsd"
        '
        'cmBox
        '
        Me.cmBox.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Properties"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Show relatives"
        '
        'dbPersonAdapter
        '
        Me.dbPersonAdapter.DeleteCommand = Me.OleDbDeleteCommand1
        Me.dbPersonAdapter.InsertCommand = Me.OleDbInsertCommand1
        Me.dbPersonAdapter.SelectCommand = Me.OleDbSelectCommand1
        Me.dbPersonAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Person", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("BirthDate", "BirthDate"), New System.Data.Common.DataColumnMapping("Photo", "Photo"), New System.Data.Common.DataColumnMapping("Parent1", "Parent1"), New System.Data.Common.DataColumnMapping("Parent2", "Parent2"), New System.Data.Common.DataColumnMapping("Male", "Male")})})
        Me.dbPersonAdapter.UpdateCommand = Me.OleDbUpdateCommand1
        '
        'OleDbDeleteCommand1
        '
        Me.OleDbDeleteCommand1.CommandText = "DELETE FROM Person WHERE (ID = ?) AND (BirthDate = ? OR ? IS NULL AND BirthDate " & _
        "IS NULL) AND (Male = ?) AND (Name = ? OR ? IS NULL AND Name IS NULL) AND (Photo" & _
        " = ? OR ? IS NULL AND Photo IS NULL)"
        Me.OleDbDeleteCommand1.Connection = Me.dbConn
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_BirthDate1", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Male", System.Data.OleDb.OleDbType.[Boolean], 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Male", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Name", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Name1", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Photo", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Photo1", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing))
        '
        'OleDbInsertCommand1
        '
        Me.OleDbInsertCommand1.CommandText = "INSERT INTO Person(BirthDate, Male, Name, Parent1, Parent2, Photo) VALUES (?, ?," & _
        " ?, ?, ?, ?)"
        Me.OleDbInsertCommand1.Connection = Me.dbConn
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, "BirthDate"))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Male", System.Data.OleDb.OleDbType.[Boolean], 2, "Male"))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Name", System.Data.OleDb.OleDbType.VarWChar, 100, "Name"))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Parent1", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent1", System.Data.DataRowVersion.Current, Nothing))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Parent2", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent2", System.Data.DataRowVersion.Current, Nothing))
        Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Photo", System.Data.OleDb.OleDbType.VarBinary, 0, "Photo"))
        '
        'OleDbSelectCommand1
        '
        Me.OleDbSelectCommand1.CommandText = "SELECT BirthDate, ID, Male, Name, Parent1, Parent2, Photo FROM Person"
        Me.OleDbSelectCommand1.Connection = Me.dbConn
        '
        'OleDbUpdateCommand1
        '
        Me.OleDbUpdateCommand1.CommandText = "UPDATE Person SET BirthDate = ?, Male = ?, Name = ?, Parent1 = ?, Parent2 = ?, P" & _
        "hoto = ? WHERE (ID = ?) AND (BirthDate = ? OR ? IS NULL AND BirthDate IS NULL) " & _
        "AND (Male = ?) AND (Name = ? OR ? IS NULL AND Name IS NULL) AND (Photo = ? OR ?" & _
        " IS NULL AND Photo IS NULL)"
        Me.OleDbUpdateCommand1.Connection = Me.dbConn
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, "BirthDate"))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Male", System.Data.OleDb.OleDbType.[Boolean], 2, "Male"))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Name", System.Data.OleDb.OleDbType.VarWChar, 100, "Name"))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Parent1", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent1", System.Data.DataRowVersion.Current, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Parent2", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent2", System.Data.DataRowVersion.Current, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Photo", System.Data.OleDb.OleDbType.VarBinary, 0, "Photo"))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_BirthDate1", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Male", System.Data.OleDb.OleDbType.[Boolean], 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Male", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Name", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Name1", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Photo", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing))
        Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Photo1", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing))
        '
        'personSet
        '
        Me.personSet.DataSetName = "PersonDataSet"
        Me.personSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.personSet.Namespace = "http://www.tempuri.org/PersonDataSet.xsd"
        '
        'Splitter1
        '
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 550)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'fcxLocal
        '
        Me.fcxLocal.ActiveMnpColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(255, Byte))
        Me.fcxLocal.AllowLinksRepeat = False
        Me.fcxLocal.AllowRefLinks = False
        Me.fcxLocal.ArrowColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcxLocal.ArrowEndsMovable = False
        Me.fcxLocal.ArrowPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcxLocal.ArrowsSplittable = True
        Me.fcxLocal.BoxFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcxLocal.BoxHandlesStyle = MindFusion.FlowChartX.HandlesStyle.Thick
        Me.fcxLocal.BoxPen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcxLocal.DefaultControlType = GetType(System.Windows.Forms.Button)
        Me.fcxLocal.DocExtents = CType(resources.GetObject("fcxLocal.DocExtents"), System.Drawing.RectangleF)
        Me.fcxLocal.Dock = System.Windows.Forms.DockStyle.Right
        Me.fcxLocal.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fcxLocal.Location = New System.Drawing.Point(424, 0)
        Me.fcxLocal.Name = "fcxLocal"
        Me.fcxLocal.PreviewOptions.DisplayPrintDialog = False
        Me.fcxLocal.SelectAfterCreate = False
        Me.fcxLocal.ShowHandlesOnDrag = True
        Me.fcxLocal.Size = New System.Drawing.Size(256, 550)
        Me.fcxLocal.TabIndex = 4
        Me.fcxLocal.TableFrameColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.fcxLocal.TablePen = New MindFusion.FlowChartX.Pen("0;#FF000000;0;0;0;")
        Me.fcxLocal.TableStyle = MindFusion.FlowChartX.TableStyle.Rectangle
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 550)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.fcxLocal, Me.fcx, Me.Splitter1})
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.chartSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.personSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
