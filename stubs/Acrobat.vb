' Stand-in for Adobe Acrobat's automation objects (ProgIds "AcroExch.App" and "AcroExch.PDDoc") and
' the part of Acrobat JavaScript that Form1.vb passes to the JS object, for machines without
' Acrobat. The script runs in Jint and the PDF work is done with PDFsharp.

Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

<ProgId("AcroExch.App")>
Public Class AcrobatApp

    ' The documents that scripts have opened or made and not yet closed.
    Friend Shared ReadOnly OpenDocs As New List(Of AcrobatJSDoc)

    ' There is no window to hide.
    Public Sub Hide()
    End Sub

    Public Sub CloseAllDocs()
        For Each doc As AcrobatJSDoc In OpenDocs.ToArray()
            doc.CloseDoc(True)
        Next
    End Sub

    Public Sub [Exit]()
        CloseAllDocs()
    End Sub

End Class

<ProgId("AcroExch.PDDoc")>
Public Class AcrobatPDDoc

    Private Document As PdfDocument

    Public Function Open(filePath As String) As Boolean
        Try
            Document = PdfReader.Open(filePath, PdfDocumentOpenMode.Import)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetNumPages() As Integer
        Return Document.PageCount
    End Function

    Public Function GetJSObject() As AcrobatJSObject
        Return New AcrobatJSObject()
    End Function

    Public Sub Close()
        Document = Nothing
    End Sub

End Class

' Every eval runs in the same script context, so variables stay defined between calls.
Public Class AcrobatJSObject

    Private ReadOnly Engine As New Jint.Engine()

    Friend Sub New()
        Engine.SetValue("app", New AcrobatJSApp())
    End Sub

    Public Function Eval(code As String) As Object
        Return Engine.Evaluate(code).ToObject()
    End Function

End Class

Public Class AcrobatJSApp

    ' Pages are always drawn centred, so center is the only alignment.
    Public ReadOnly Property Constants As Object = New With {.align = New With {.center = 2}}

    Public Function OpenDoc(options As Object) As AcrobatJSDoc
        Dim args As IDictionary(Of String, Object) = options
        Return New AcrobatJSDoc(PdfReader.Open(CStr(args("cPath")), PdfDocumentOpenMode.Modify))
    End Function

    ' The new document has one blank page of the given size in points.
    Public Function NewDoc(width As Double, height As Double) As AcrobatJSDoc
        Dim document As New PdfDocument()
        Dim page As PdfPage = document.AddPage()
        page.Width = XUnit.FromPoint(width)
        page.Height = XUnit.FromPoint(height)
        Return New AcrobatJSDoc(document)
    End Function

End Class

Public Class AcrobatJSDoc

    Private ReadOnly Document As PdfDocument

    Friend Sub New(document As PdfDocument)
        Me.Document = document
        AcrobatApp.OpenDocs.Add(Me)
    End Sub

    ' Draws one page (0-based) of another file onto pages nStart to nEnd, centred; an nScale of -1
    ' fits it to the page keeping its proportions.
    Public Sub AddWatermarkFromFile(options As Object)
        Dim args As IDictionary(Of String, Object) = options
        Using form As XPdfForm = XPdfForm.FromFile(CStr(args("cDIPath")))
            form.PageIndex = CInt(args("nSourcePage"))
            For i As Integer = CInt(args("nStart")) To CInt(args("nEnd"))
                Dim page As PdfPage = Document.Pages(i)
                Dim scale As Double = CDbl(args("nScale"))
                If scale = -1 Then
                    scale = Math.Min(page.Width.Point / form.PointWidth, page.Height.Point / form.PointHeight)
                End If
                Dim width As Double = form.PointWidth * scale
                Dim height As Double = form.PointHeight * scale
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    gfx.DrawImage(form, (page.Width.Point - width) / 2, (page.Height.Point - height) / 2, width, height)
                End Using
            Next
        End Using
    End Sub

    ' What AddWatermarkFromFile draws is already part of the page content.
    Public Sub FlattenPages()
    End Sub

    Public Sub SaveAs(filePath As String)
        Document.Save(filePath)
    End Sub

    ' Puts pages nStart to nEnd of another file in place of the pages from nPage (0-based) on.
    Public Sub ReplacePages(options As Object)
        Dim args As IDictionary(Of String, Object) = options
        Dim source As PdfDocument = PdfReader.Open(CStr(args("cPath")), PdfDocumentOpenMode.Import)
        Dim target As Integer = CInt(args("nPage"))
        For i As Integer = CInt(args("nStart")) To CInt(args("nEnd"))
            Document.Pages.RemoveAt(target)
            Document.Pages.Insert(target, source.Pages(i))
            target += 1
        Next
    End Sub

    ' Nothing is written on closing, whatever bNoSave says: only SaveAs writes a file.
    Public Sub CloseDoc(noSave As Boolean)
        AcrobatApp.OpenDocs.Remove(Me)
    End Sub

End Class
