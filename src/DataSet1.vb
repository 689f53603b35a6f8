''' <summary>
''' Typed DataSet of the format list (DtFmtList), a format's rows (DtFmtData) and the chosen input
''' workbooks (DtInflList). NewRow of each table gives its typed row.
''' </summary>
Public Class DataSet1
    Inherits DataSet

    ''' <summary>
    ''' The format-list table, the only one the constructor creates and adds to Tables, so it is the
    ''' only table reachable through this DataSet.
    ''' </summary>
    Public ReadOnly Property DtFmtList As DtFmtListDataTable

    ''' <summary>
    ''' The constructor creates the format-list table and registers it in Tables.
    ''' </summary>
    Public Sub New()
        DtFmtList = New DtFmtListDataTable()
        Tables.Add(DtFmtList)
    End Sub

    ''' <summary>
    ''' Columns.Add with just a name makes a String column, so every value in each of these tables
    ''' is kept as text.
    ''' </summary>
    Public Class DtFmtListDataTable
        Inherits DataTable
        Public Sub New()
            MyBase.New("DtFmtList")
            Columns.Add("フォーマット名称")
            Columns.Add("区切り文字名")
            Columns.Add("出力修飾子")
        End Sub
        ''' <summary>
        ''' This override and NewRowFromBuilder below must name the same row class.
        ''' NewRowFromBuilder builds the row, and GetRowType reports its type.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(DtFmtListRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DtFmtListRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' Holds one line of a format definition per row: number, item name, setting kind and setting
    ''' value.
    ''' </summary>
    Public Class DtFmtDataDataTable
        Inherits DataTable
        Public Sub New()
            MyBase.New("DtFmtData")
            Columns.Add("番号")
            Columns.Add("項目名")
            Columns.Add("設定内容")
            Columns.Add("設定値")
        End Sub
        Protected Overrides Function GetRowType() As Type
            Return GetType(DtFmtDataRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DtFmtDataRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' Holds one input workbook file name per row.
    ''' </summary>
    Public Class DtInflListDataTable
        Inherits DataTable
        Public Sub New()
            MyBase.New("DtInflList")
            Columns.Add("ファイル名")
        End Sub
        Protected Overrides Function GetRowType() As Type
            Return GetType(DtInflListRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DtInflListRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' The constructor is Friend, so code outside this assembly can only get a row from its table,
    ''' through a DataRowBuilder.
    ''' </summary>
    Public Class DtFmtListRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

    Public Class DtFmtDataRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

    Public Class DtInflListRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
