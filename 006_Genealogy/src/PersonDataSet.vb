''' <summary>
''' The persons of the family tree: the Person table that dbPersonAdapter fills and updates.
''' </summary>
Public Class PersonDataSet
    Inherits DataSet

    Private tablePerson As PersonDataTable

    Public Sub New()
        MyBase.New()
        DataSetName = "PersonDataSet"
        tablePerson = New PersonDataTable
        Tables.Add(tablePerson)
    End Sub

    Public ReadOnly Property Person() As PersonDataTable
        Get
            Return tablePerson
        End Get
    End Property

    Public Class PersonDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Person")
            ' New rows count down from -1 until RowUpdated gives them the ID the database chose.
            Dim id As DataColumn = Columns.Add("ID", GetType(Integer))
            id.AutoIncrement = True
            id.AutoIncrementSeed = -1
            id.AutoIncrementStep = -1
            Columns.Add("Name", GetType(String))
            Columns.Add("BirthDate", GetType(Date))
            Columns.Add("Photo", GetType(Byte()))
            Columns.Add("Parent1", GetType(Integer))
            Columns.Add("Parent2", GetType(Integer))
            Columns.Add("Male", GetType(Boolean))
            ' Making ID the primary key is what lets FindByID use Rows.Find, and adding a row
            ' whose ID is already present throws ConstraintException.
            PrimaryKey = New DataColumn() {id}
        End Sub

        ''' <summary>
        ''' The parameters come in a different order from the columns. The array below puts each one
        ''' at its column's index (ID, Name, BirthDate, Photo, Parent1, Parent2, Male), so
        ''' reordering the columns in New means reordering that array too.
        ''' </summary>
        Public Function AddPersonRow(ByVal BirthDate As Date, ByVal Male As Boolean, ByVal Name As String, ByVal Parent1 As Integer, ByVal Parent2 As Integer, ByVal Photo As Byte()) As PersonRow
            ' NewRow goes through NewRowFromBuilder below, which is why this cast to PersonRow
            ' holds.
            Dim r As PersonRow = CType(NewRow(), PersonRow)
            ' Nothing leaves a column as it is: ID takes the next number and a missing photo stays null.
            r.ItemArray = New Object() {Nothing, Name, BirthDate, Photo, Parent1, Parent2, Male}
            ' Rows.Add checks the primary key and marks the row Added, which is the state an
            ' adapter's Update turns into an insert.
            Rows.Add(r)
            Return r
        End Function

        ''' <summary>
        ''' Rows.Find searches the primary key, and an ID with no row gives Nothing, so test the
        ''' result before reading from it.
        ''' </summary>
        Public Function FindByID(ByVal ID As Integer) As PersonRow
            Return CType(Rows.Find(ID), PersonRow)
        End Function

        ''' <summary>
        ''' Overriding this and GetRowType makes NewRow, and rows filled in by an adapter, come out
        ''' as PersonRow, so the typed properties work on them.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PersonRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(PersonRow)
        End Function
    End Class

    Public Class PersonRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ID() As Integer
            Get
                Return CType(Me("ID"), Integer)
            End Get
        End Property

        Public Property Name() As String
            Get
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property BirthDate() As Date
            Get
                ' A DBNull birth date makes this cast throw; Photo is the only column with a null
                ' test.
                Return CType(Me("BirthDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("BirthDate") = value
            End Set
        End Property

        Public Property Male() As Boolean
            Get
                Return CType(Me("Male"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Male") = value
            End Set
        End Property

        Public Property Photo() As Byte()
            Get
                ' A DBNull photo makes this cast throw InvalidCastException, so check IsPhotoNull
                ' first.
                Return CType(Me("Photo"), Byte())
            End Get
            Set(ByVal value As Byte())
                Me("Photo") = value
            End Set
        End Property

        Public Function IsPhotoNull() As Boolean
            Return IsNull("Photo")
        End Function

        Public Sub SetPhotoNull()
            ' After this, IsPhotoNull gives True and the Photo getter throws.
            Me("Photo") = DBNull.Value
        End Sub
    End Class
End Class
