Namespace Excel
    ' Stand-in for Excel, not on Windows: there is no Excel and no COM here. Only the members the
    ' conversion (Frm_Main.pbxRendou_Click) calls. CreateObject("Excel.Application") finds the
    ' application class by its ProgId. Workbooks.Open reads the real .xls or .xlsx file with
    ' ExcelDataReader; Range(address).Value gives a cell's value as Excel does: Double for a number,
    ' String, Date, Boolean, Nothing for an empty cell. An address that names no cell fails with the
    ' COMException Excel gives.

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks()

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As New Workbook()
            Using stream As IO.FileStream = IO.File.Open(Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite),
                  reader As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
                Do
                    Dim sheet As New Worksheet(reader.Name)
                    While reader.Read()
                        Dim cells(reader.FieldCount - 1) As Object
                        For i As Integer = 0 To reader.FieldCount - 1
                            cells(i) = reader.GetValue(i)
                        Next
                        sheet.Rows.Add(cells)
                    End While
                    book.Worksheets.Add(sheet)
                Loop While reader.NextResult()
            End Using
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets()

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly List As New List(Of Worksheet)

        ''' <summary>A sheet by its 1-based position or by its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Return List.First(Function(s) s.Name = CStr(Index))
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Friend Sub Add(ByVal sheet As Worksheet)
            List.Add(sheet)
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Property Name As String
        Friend ReadOnly Rows As New List(Of Object())

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ''' <summary>One cell given as column letters and row number, such as "B2".</summary>
        Public Function Range(ByVal Cell1 As String) As Range
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Cell1, "^\$?([A-Za-z]+)\$?([0-9]+)$")
            Dim col As Integer = If(m.Success, WelratorFunc.ColAlpToNum(m.Groups(1).Value), 0)
            Dim row As Integer
            If col < 1 Or col > 16384 Or Not Integer.TryParse(m.Groups(2).Value, row) OrElse row < 1 Or row > 1048576 Then
                Throw New System.Runtime.InteropServices.COMException("HRESULT からの例外: 0x800A03EC", &H800A03EC)
            End If
            Dim cell As New Range()
            If row <= Rows.Count AndAlso col <= Rows(row - 1).Length Then
                cell.Value = Rows(row - 1)(col - 1)
            End If
            Return cell
        End Function
    End Class

    Public Class Range
        Public Property Value As Object
    End Class
End Namespace
