''' <summary>
''' A person of the family tree. Each box keeps one in its Tag, and it is saved with the chart, so it
''' is serializable; Id is the ID of the person's row in the Person table.
''' </summary>
<Serializable()> Public Structure Person
    Public Id As Integer
    Public Name As String
    Public BirthDate As Date
    Public MaleOrFemale As Boolean
    Public Photo As Image
End Structure
