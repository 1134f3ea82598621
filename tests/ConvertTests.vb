Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

' The convert and cancel jobs, through Form1's buttons, with settings.xlsx of the test's own.
Public Class ConvertTests

    Private ReadOnly Driver As New FormDriver()

    ''' <summary>
    ''' Runs the form once, fills the path box and clicks the convert button. The optional prepare
    ''' hook runs first, so any handlers it adds are in place before the click. The asserts right
    ''' after the click expect the button enabled again and the status back at 待機中. So the whole
    ''' job, including every message box the driver answers, must have ended by the time
    ''' PerformClick returns.
    ''' </summary>
    Private Sub Convert(pdfPath As String, Optional prepare As Action(Of Form1) = Nothing)
        Driver.Run(
            Sub(form)
                prepare?.Invoke(form)
                FormDriver.Find(Of TextBox)(form, "TextBox1").Text = pdfPath
                FormDriver.Find(Of Button)(form, "Button1").PerformClick()
                ' Every way a job can end (success, cancel or error) must re-enable the button and
                ' restore the idle status, or every test that calls Convert fails here.
                Assert.True(FormDriver.Find(Of Button)(form, "Button1").Enabled)
                Assert.Equal("待機中", FormDriver.Find(Of Label)(form, "Label1").Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' The output sits beside the input with _SizeChg added before the extension, so three.pdf
    ''' gives three_SizeChg.pdf in the same folder.
    ''' </summary>
    Private Shared Function OutputOf(pdfPath As String) As String
        Return Path.Combine(Path.GetDirectoryName(pdfPath), Path.GetFileNameWithoutExtension(pdfPath) & "_SizeChg.pdf")
    End Function

    <Fact>
    Public Sub ConvertResizesTheListedPages()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("three.pdf", 3)
            Dim original As Byte() = File.ReadAllBytes(pdfPath)
            Dim before As String() = TestFiles.TempFolders()
            ' Each row is a page number and a size name. The second row has spaces and lower case,
            ' so the size name must be trimmed and matched without case. Page 2 is listed twice,
            ' and the sizes below show that the later row, A3 landscape, wins over A5.
            files.WriteSettings({2, "A5縦"}, {3, " b5縦 "}, {2, "A3横"})

            Convert(pdfPath)

            ' Line breaks are turned into LF before comparing, so the message may use either CRLF
            ' or LF.
            Assert.Equal({"完了: PDFのサイズ変更が完了しました。" & vbLf & vbLf & "入力ページ数：3" & vbLf & vbLf & "出力：" & OutputOf(pdfPath)},
                         Driver.Messages.Select(Function(m) m.Replace(vbCrLf, vbLf)))
            Using output As PdfDocument = PdfReader.Open(OutputOf(pdfPath), PdfDocumentOpenMode.Import)
                ' Sizes are printed to two decimals so sizes derived from millimetres compare
                ' exactly. Page 1 is not listed and keeps the 595 x 842 that MakePdf gives. Page 2
                ' becomes A3 landscape (1190.55 x 841.89) and page 3 B5 portrait (515.91 x
                ' 728.50).
                Dim sizes As String() = output.Pages.Cast(Of PdfPage)().Select(Function(p) $"{p.Width.Point:0.00} x {p.Height.Point:0.00}").ToArray()
                Assert.Equal({"595.00 x 842.00", "1190.55 x 841.89", "515.91 x 728.50"}, sizes)
                ' An XObject in page 2's resources shows that the old content was drawn onto the
                ' resized page as a form.
                Assert.NotNull(output.Pages(1).Resources.Elements.GetDictionary("/XObject"))
            End Using
            ' The input must be unchanged byte for byte, and the set of program temp folders must
            ' be the same as before the run.
            Assert.Equal(original, File.ReadAllBytes(pdfPath))
            Assert.Equal(before, TestFiles.TempFolders())
        End Using
    End Sub

    <Fact>
    Public Sub AnExistingOutputIsReplacedOnlyWhenTheUserSaysYes()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("again.pdf", 1)
            ' A stale output makes the run ask the overwrite question, which the driver answers No
            ' by default.
            File.WriteAllText(OutputOf(pdfPath), "older output")
            files.WriteSettings({1, "A4横"})

            Convert(pdfPath)
            ' Declining gives exactly two boxes, the question and a cancel notice, and leaves the
            ' old file as it was.
            Assert.Equal(2, Driver.Messages.Count)
            Assert.StartsWith("上書き確認: 出力ファイルが既に存在します。", Driver.Messages(0))
            Assert.Equal("キャンセル: 変換をキャンセルしました。", Driver.Messages(1))
            Assert.Equal("older output", File.ReadAllText(OutputOf(pdfPath)))

            ' Messages is cleared so that Last() sees only this run. Answering Yes replaces the
            ' text file with a PDF whose page is A4 landscape, 841.89 points wide.
            Driver.Messages.Clear()
            Driver.OverwriteAnswer = DialogResult.Yes
            Convert(pdfPath)
            Assert.StartsWith("完了:", Driver.Messages.Last())
            Using output As PdfDocument = PdfReader.Open(OutputOf(pdfPath), PdfDocumentOpenMode.Import)
                Assert.Equal(841.89, output.Pages(0).Width.Point, 2)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AcrobatErrorsEndInAnErrorMessageAndNoOutput()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("short.pdf", 3)
            Dim brokenPath As String = Path.Combine(files.Folder, "broken.pdf")
            File.WriteAllText(brokenPath, "not a PDF")
            ' Row 2 is valid, but row 3 names page 5 of a three-page PDF. The first run therefore
            ' fails during the conversion with a message naming page 5, and no output is left.
            files.WriteSettings({1, "A4横"}, {5, "A4縦"})

            Convert(pdfPath)
            ' The same settings with a file that is not a PDF fail when the file is opened, which
            ' gives a different message and again no output.
            Convert(brokenPath)

            Assert.Equal(2, Driver.Messages.Count)
            Assert.StartsWith("エラー: 変換中にエラーが発生しました。", Driver.Messages(0))
            Assert.Contains("ページ：5", Driver.Messages(0))
            Assert.False(File.Exists(OutputOf(pdfPath)))
            Assert.Contains("元PDFを開けませんでした。", Driver.Messages(1))
            Assert.False(File.Exists(OutputOf(brokenPath)))
        End Using
    End Sub

    <Fact>
    Public Sub CancelStopsTheRunAndRemovesWhatItWrote()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("cancel.pdf", 3)
            Dim before As String() = TestFiles.TempFolders()
            files.WriteSettings({1, "A3縦"}, {2, "A3縦"}, {3, "A3縦"})

            ' Timers do not tick inside Application.DoEvents under Mono, so the click comes when the
            ' run reports that the settings are read and the PDF work begins.
            Dim cancelAtPdfWork As Action(Of Form1) =
                Sub(form)
                    Dim status As Label = FormDriver.Find(Of Label)(form, "Label1")
                    AddHandler status.TextChanged,
                        Sub()
                            ' The handler fires on every status change, so the status text and a
                            ' progress value of 10 are both checked to pick the moment the PDF
                            ' work begins.
                            If status.Text = "PDFを変換しています..." AndAlso FormDriver.Find(Of ProgressBar)(form, "ProgressBar1").Value = 10 Then
                                FormDriver.Find(Of Button)(form, "ButtonCancel").PerformClick()
                            End If
                        End Sub
                End Sub
            Convert(pdfPath, cancelAtPdfWork)

            Assert.Equal({"キャンセル: PDFの変換をキャンセルしました。"}, Driver.Messages)
            Assert.False(File.Exists(OutputOf(pdfPath)))
            ' Temp folders made by this run may still exist, but none of them may hold a file at
            ' its top level.
            Assert.Empty(TestFiles.TempFolders().Except(before).SelectMany(Function(folder) Directory.GetFiles(folder)))

            ' An earlier output that the user agreed to replace is kept, as no new one was saved.
            File.WriteAllText(OutputOf(pdfPath), "older output")
            Driver.Messages.Clear()
            Driver.OverwriteAnswer = DialogResult.Yes
            ' Each Driver.Run builds a new Form1, so the hook attaches a fresh handler to this
            ' run's status label.
            Convert(pdfPath, cancelAtPdfWork)

            Assert.Equal("キャンセル: PDFの変換をキャンセルしました。", Driver.Messages.Last())
            Assert.Equal("older output", File.ReadAllText(OutputOf(pdfPath)))
        End Using
    End Sub

    <Fact>
    Public Sub AnUnknownSizeStopsTheRunBeforeAcrobat()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("unknown.pdf", 3)
            ' C4縦 is on sheet row 3, since the header is row 1, and it applies to page 2. The
            ' message must give the row, the page and the text as written. No output means the job
            ' stopped before any PDF work.
            files.WriteSettings({1, "A4縦"}, {2, "C4縦"})

            Convert(pdfPath)

            Assert.Single(Driver.Messages)
            Assert.StartsWith("Excel確認: Excelの用紙サイズを認識できません。", Driver.Messages(0))
            Assert.Contains("行：3", Driver.Messages(0))
            Assert.Contains("ページ：2", Driver.Messages(0))
            Assert.Contains("指定：C4縦", Driver.Messages(0))
            Assert.False(File.Exists(OutputOf(pdfPath)))
        End Using
    End Sub

    <Fact>
    Public Sub SkippedRowsAndRowsAfterABlankRowGiveNoSettings()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("skipped.pdf", 3)
            ' The first five rows fail on their own: page 0, a fractional page, text as a page, an
            ' empty page cell and an empty size. The empty {} row writes nothing. If the Z9縦 row
            ' after it were read, it would give the unknown-size error instead of this message, so
            ' reading must stop at the blank row.
            files.WriteSettings({0, "A4縦"}, {2.5, "A4縦"}, {"two", "A4縦"}, {Nothing, "A4縦"}, {1, Nothing}, {}, {1, "Z9縦"})

            Convert(pdfPath)

            Assert.Equal({"確認: settings.xlsx に有効な設定がありません。"}, Driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NoSettingsFileStopsTheRun()
        Using files As New TestFiles()
            ' No WriteSettings call is made, and TestFiles has moved any existing settings.xlsx
            ' aside, so the file is absent.
            Dim pdfPath As String = files.MakePdf("nosettings.pdf", 1)

            Convert(pdfPath)

            Assert.Single(Driver.Messages)
            Assert.StartsWith("エラー: settings.xlsx が見つかりません。", Driver.Messages(0))
        End Using
    End Sub

End Class
