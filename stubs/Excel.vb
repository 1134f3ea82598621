' Stand-in for Microsoft Excel's automation object (ProgId "Excel.Application"), for machines
' without Excel. It has only the members Form1.vb calls and reads the .xlsx with ExcelDataReader.

<ProgId("Excel.Application")>
Public Class ExcelApplication

    Public Property Visible As Boolean
    Public Property DisplayAlerts As Boolean
    Public ReadOnly Property Workbooks As New ExcelWorkbooks

    ' There is no Excel process to end: the workbook was read whole when it was opened.
    Public Sub Quit()
    End Sub

End Class

Public Class ExcelWorkbooks

    Public Function Open(filePath As String) As ExcelWorkbook
        Return New ExcelWorkbook(filePath)
    End Function

End Class

Public Class ExcelWorkbook

    Private ReadOnly Sheets As New List(Of ExcelWorksheet)

    Friend Sub New(filePath As String)
        Using stream As FileStream = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
                Do
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object
                        reader.GetValues(values)
                        rows.Add(values)
                    End While
                    Sheets.Add(New ExcelWorksheet(rows))
                Loop While reader.NextResult()
            End Using
        End Using
    End Sub

    ' Excel numbers its worksheets from 1.
    Public Function Worksheets(index As Integer) As ExcelWorksheet
        Return Sheets(index - 1)
    End Function

    Public Sub Close(saveChanges As Boolean)
        Sheets.Clear()
    End Sub

End Class

Public Class ExcelWorksheet

    Private ReadOnly Rows As List(Of Object())

    Friend Sub New(rows As List(Of Object()))
        Me.Rows = rows
    End Sub

    ' Row and column are 1-based; a cell beyond the used range is empty.
    Public Function Cells(row As Integer, column As Integer) As ExcelRange
        Dim value As Object = Nothing
        If row <= Rows.Count AndAlso column <= Rows(row - 1).Length Then
            value = Rows(row - 1)(column - 1)
        End If
        Return New ExcelRange(value)
    End Function

End Class

Public Class ExcelRange

    Public ReadOnly Property Value As Object

    Friend Sub New(value As Object)
        Me.Value = value
    End Sub

End Class
