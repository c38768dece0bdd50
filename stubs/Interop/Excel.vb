' Stand-in for the Excel interop (COM) that the back-office loader drives: there is no Excel and
' no COM here. It reads the workbook with ExcelDataReader and offers only the members the loader
' calls. Rows and columns count from 1, as in Excel.
Imports ExcelDataReader

Namespace Microsoft.Office.Interop.Excel
    Public Class ApplicationClass
        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean
        Public Property DisplayAlerts As Boolean
        Public ReadOnly Property Workbooks As New Workbooks
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property
        Public ReadOnly Property Sheets(ByVal index As Integer) As Worksheet
            Get
                Return Workbooks.Active.Sheets(index - 1)
            End Get
        End Property
        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Friend Active As Workbook
        Public Function Open(ByVal filename As String) As Workbook
            Active = New Workbook(filename)
            Return Active
        End Function
        Public Sub Close()
            Active = Nothing
        End Sub
    End Class

    Public Class Workbook
        Friend Sheets As New List(Of Worksheet)
        Friend Sub New(ByVal filename As String)
            Using stream As IO.FileStream = IO.File.Open(filename, IO.FileMode.Open, IO.FileAccess.Read)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim sheet As New Worksheet
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            For c As Integer = 0 To reader.FieldCount - 1
                                row(c) = reader.GetValue(c)
                            Next
                            sheet.Rows.Add(row)
                        End While
                        Sheets.Add(sheet)
                    Loop While reader.NextResult()
                End Using
            End Using
        End Sub
        Public Sub Close(ByVal saveChanges As Object)
        End Sub
    End Class

    Public Class Worksheet
        Friend Rows As New List(Of Object())
        ''' <summary>
        ''' The block from A1 to the last row and column holding anything.
        ''' </summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim columns As Integer = 0
                For Each r As Object() In Rows
                    columns = Math.Max(columns, r.Length)
                Next
                Return New Range(Nothing, Rows.Count, columns)
            End Get
        End Property
        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Dim v As Object = Nothing
                If row <= Rows.Count AndAlso column <= Rows(row - 1).Length Then v = Rows(row - 1)(column - 1)
                Return New Range(v, 1, 1)
            End Get
        End Property
    End Class

    Public Class Range
        Private cell As Object
        Public ReadOnly Property Rows As Counted
        Public ReadOnly Property Columns As Counted
        Friend Sub New(ByVal value As Object, ByVal rowCount As Integer, ByVal columnCount As Integer)
            cell = value
            Rows = New Counted(rowCount)
            Columns = New Counted(columnCount)
        End Sub
        ''' <summary>
        ''' The cell's value; a date is the date itself.
        ''' </summary>
        Public ReadOnly Property Value As Object
            Get
                Return cell
            End Get
        End Property
        ''' <summary>
        ''' The cell's value with a date as its serial number, as Excel's Value2 gives it.
        ''' </summary>
        Public ReadOnly Property Value2 As Object
            Get
                If TypeOf cell Is Date Then Return CDate(cell).ToOADate
                Return cell
            End Get
        End Property
    End Class

    Public Class Counted
        Public ReadOnly Property Count As Integer
        Friend Sub New(ByVal n As Integer)
            Count = n
        End Sub
    End Class
End Namespace
