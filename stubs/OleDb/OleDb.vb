' Stand-in for the OLE DB data provider with the Jet engine that 006_Genealogy calls, written from its
' calls. It is compiled into the sample, where it takes the place of Mono's unimplemented
' System.Data.OleDb, and hands the SQL on to SQLite: the commands run as written, with their ?
' parameters bound in order, and "select @@IDENTITY" gives the id that the last insert made.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Boolean] = 11
        [Integer] = 3
        DBDate = 133
        VarBinary = 204
        VarWChar = 202
    End Enum

    Public Class OleDbConnection
        Inherits DbConnection

        Private connString As String = ""
        Private db As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            connString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return connString
            End Get
            Set(ByVal value As String)
                connString = value
            End Set
        End Property

        ' The file named by "Data Source=", as Jet opens it: relative to the current folder.
        Public Overrides ReadOnly Property DataSource() As String
            Get
                For Each part As String In connString.Split(";"c)
                    Dim kv() As String = part.Split(New Char() {"="c}, 2)
                    If kv.Length = 2 AndAlso String.Compare(kv(0).Trim(), "Data Source", True) = 0 Then Return kv(1).Trim()
                Next
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' This stub gives a fixed string whether the connection is open or not. The real
                ' OleDbConnection throws while closed and otherwise asks the provider.
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                If db Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Friend ReadOnly Property Sqlite() As SqliteConnection
            Get
                If db Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return db
            End Get
        End Property

        Public Overrides Sub Open()
            If db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource
            ' A missing file throws FileNotFoundException here, where the real Jet provider
            ' reports it as an OleDbException.
            If Not IO.File.Exists(file) Then Throw New IO.FileNotFoundException("Could not find file '" & IO.Path.GetFullPath(file) & "'.", file)
            Dim c As New SqliteConnection("Data Source=" & file & ";Version=3")
            c.Open()
            db = c
        End Sub

        Public Overrides Sub Close()
            If db IsNot Nothing Then
                db.Close()
                db = Nothing
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            ' Transactions throw NotSupportedException in this stub, while the real connection
            ' begins one through the provider.
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private conn As OleDbConnection
        Private ReadOnly params As New OleDbParameterCollection
        Private text As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            text = cmdText
            conn = connection
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return text
            End Get
            Set(ByVal value As String)
                text = value
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return conn
            End Get
            Set(ByVal value As OleDbConnection)
                conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return conn
            End Get
            Set(ByVal value As DbConnection)
                conn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return params
            End Get
        End Property

        ''' <summary>
        ''' The getter always gives Nothing and the setter drops its value, unlike the real command,
        ''' which keeps the transaction it is given.
        ''' </summary>
        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return Nothing
            End Get
            Set(ByVal value As DbTransaction)
            End Set
        End Property

        ''' <summary>
        ''' These are stored, but ToSqlite reads none of them. So a timeout, or a CommandType other
        ''' than Text, has no effect here, unlike with the real command.
        ''' </summary>
        Public Overrides Property CommandTimeout() As Integer = 30
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean = True
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.Both

        ' The SQLite command for this one: Jet's "select @@IDENTITY" becomes SQLite's
        ' last_insert_rowid(), and each ? takes the next parameter's value.
        Private Function ToSqlite() As SqliteCommand
            If conn Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Dim sql As String = text
            If String.Compare(sql.Trim(), "select @@IDENTITY", True) = 0 Then sql = "select last_insert_rowid()"
            Dim c As New SqliteCommand(sql, conn.Sqlite)
            ' Only each parameter's Value is passed on. OleDbType, Size and Direction are dropped,
            ' so output parameters never get a value back, unlike with OleDb.
            For Each p As OleDbParameter In params
                Dim sp As New SqliteParameter()
                sp.Value = If(p.Value Is Nothing, DBNull.Value, p.Value)
                c.Parameters.Add(sp)
            Next
            Return c
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using c As SqliteCommand = ToSqlite()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using c As SqliteCommand = ToSqlite()
                Return c.ExecuteScalar()
            End Using
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ToSqlite().ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' Prepare and Cancel do nothing here, while the real command prepares through the provider
        ''' and can cancel a running command.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Sub Cancel()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            ParameterName = name
            OleDbType = dataType
            Me.Size = size
            SourceColumn = srcColumn
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal dbType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal srcColumn As String, ByVal srcVersion As DataRowVersion, ByVal value As Object)
            Me.New(parameterName, dbType, size, srcColumn)
            Me.Direction = direction
            Me.IsNullable = isNullable
            Me.Precision = precision
            Me.Scale = scale
            SourceVersion = srcVersion
            Me.Value = value
        End Sub

        ''' <summary>
        ''' OleDbType and DbType are kept apart here, and neither follows Value. In the real
        ''' OleDbParameter, setting one sets the other, and a type left unset is inferred from the
        ''' value.
        ''' </summary>
        Public Property OleDbType() As OleDbType = OleDbType.VarWChar
        Public Overrides Property DbType() As DbType = DbType.Object
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly list As New List(Of OleDbParameter)

        ''' <summary>
        ''' There are no checks here: Nothing, or a parameter already in another collection, is
        ''' added as it is, where the real collection throws.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            list.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            list.Add(CType(value, OleDbParameter))
            Return list.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            list.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return list.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(list, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return list.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return list(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return list(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return list.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return list.FindIndex(Function(p) String.Compare(p.ParameterName, parameterName, True) = 0)
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            list.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            list.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            list.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            list.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            list(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            list(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return list
            End Get
        End Property
    End Class

    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

    Public Class OleDbRowUpdatedEventArgs
        Inherits RowUpdatedEventArgs

        Public Sub New(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Event RowUpdated As OleDbRowUpdatedEventHandler

        Public Shadows Property SelectCommand() As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand() As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Public Shadows Property UpdateCommand() As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property

        Public Shadows Property DeleteCommand() As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property

        Protected Overrides Function CreateRowUpdatedEvent(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping) As RowUpdatedEventArgs
            Return New OleDbRowUpdatedEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Sub OnRowUpdated(ByVal value As RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(value, OleDbRowUpdatedEventArgs))
        End Sub
    End Class

End Namespace
