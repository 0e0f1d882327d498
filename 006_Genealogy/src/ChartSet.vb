''' <summary>
''' The saved chart: the FlowChart table that dbChartAdapter fills, one row of chart text.
''' </summary>
Public Class ChartSet
    Inherits DataSet

    Private tableFlowChart As FlowChartDataTable

    Public Sub New()
        MyBase.New()
        DataSetName = "ChartSet"
        tableFlowChart = New FlowChartDataTable
        ' Adding the table here makes Tables("FlowChart") and the FlowChart property the same
        ' object, so either one can be used.
        Tables.Add(tableFlowChart)
    End Sub

    Public ReadOnly Property FlowChart() As FlowChartDataTable
        Get
            Return tableFlowChart
        End Get
    End Property

    Public Class FlowChartDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("FlowChart")
            Columns.Add("ID", GetType(Integer))
            Columns.Add("FlowChart", GetType(String))
        End Sub

        ''' <summary>
        ''' Item is Rows(index) with no check of its own, so an index at or past Rows.Count throws
        ''' as the row collection does.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As DataRow
            Get
                Return Rows(index)
            End Get
        End Property
    End Class
End Class
