Imports ClosedXML.Excel
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

' Makes the PDFs and settings.xlsx files that the tests run on, in a folder of the test's own.
Public Class TestFiles
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PDFZoomIOTest_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly SettingsPath As String = Path.Combine(Application.StartupPath, "settings.xlsx")
    Private ReadOnly SettingsBackup As String = Path.Combine(Folder, "settings.backup")

    Public Sub New()
        Directory.CreateDirectory(Folder)
        If File.Exists(SettingsPath) Then File.Move(SettingsPath, SettingsBackup)
    End Sub

    ' A PDF of A4 portrait pages, each with a filled rectangle on it.
    Public Function MakePdf(name As String, pageCount As Integer) As String
        Dim pdfPath As String = Path.Combine(Folder, name)
        Using document As New PdfDocument()
            For i As Integer = 1 To pageCount
                Using gfx As XGraphics = XGraphics.FromPdfPage(document.AddPage())
                    gfx.DrawRectangle(XBrushes.SteelBlue, 50, 50 * i, 200, 100)
                End Using
            Next
            document.Save(pdfPath)
        End Using
        Return pdfPath
    End Function

    ' Writes settings.xlsx into the program's folder from row 2 down, below a header row.
    Public Sub WriteSettings(ParamArray rows As Object()())
        Using book As New XLWorkbook()
            Dim sheet As IXLWorksheet = book.AddWorksheet("Sheet1")
            sheet.Cell(1, 1).Value = "ページ番号"
            sheet.Cell(1, 2).Value = "用紙サイズ"
            For r As Integer = 0 To rows.Length - 1
                For c As Integer = 0 To rows(r).Length - 1
                    If rows(r)(c) IsNot Nothing Then sheet.Cell(r + 2, c + 1).Value = XLCellValue.FromObject(rows(r)(c))
                Next
            Next
            book.SaveAs(SettingsPath)
        End Using
    End Sub

    ' The program's temporary folders that are there now.
    Public Shared Function TempFolders() As String()
        Return Directory.GetDirectories(Path.GetTempPath(), "PDFSizeChanger_*")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If File.Exists(SettingsPath) Then File.Delete(SettingsPath)
        If File.Exists(SettingsBackup) Then File.Move(SettingsBackup, SettingsPath)
        Directory.Delete(Folder, True)
    End Sub

End Class
