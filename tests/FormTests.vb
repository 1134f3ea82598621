<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests run one at a time across the assembly because TestFiles moves settings.xlsx in the
''' program's folder and the driver scans Application.OpenForms, both of which every test shares.
''' </summary>
Public Class FormTests

    Private ReadOnly Driver As New FormDriver()

    <Fact>
    Public Sub StartShowsTheWindowWithItsControls()
        Driver.Run(
            Sub(form)
                ' These are the states right after showing: the cancel button stays disabled until
                ' a job runs, and the status shows the idle text.
                Assert.True(form.Visible)
                Assert.Equal("ELBELIA PDF Size Changer", form.Text)
                Assert.Equal("PDFをサイズ変更    ▶", FormDriver.Find(Of Button)(form, "Button1").Text)
                Assert.Equal("参照...", FormDriver.Find(Of Button)(form, "ButtonBrowse").Text)
                Assert.False(FormDriver.Find(Of Button)(form, "ButtonCancel").Enabled)
                Assert.Equal("待機中", FormDriver.Find(Of Label)(form, "Label1").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub BrowsePutsTheChosenPdfInTheBox()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("browse.pdf", 1)
            Dim filtered As Boolean = False
            Dim startFolder As String = Nothing
            ' The browse dialog is modal, so it is driven from the timer tick. Any other visible
            ' form with an accept button is taken as the file dialog. The hook records whether the
            ' PDF filter is offered and which folder the dialog opened in, types the path into the
            ' editable combo box and accepts.
            Driver.WhileRunning =
                Sub(form)
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If dialog IsNot form AndAlso dialog.Visible AndAlso dialog.AcceptButton IsNot Nothing Then
                            Dim boxes As ComboBox() = dialog.Controls.OfType(Of ComboBox)().ToArray()
                            filtered = boxes.Any(Function(box) box.Text = "PDFファイル (*.pdf)")
                            startFolder = boxes.Single(Function(box) box.GetType().Name = "DirComboBox").Text
                            boxes.Single(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = pdfPath
                            dialog.AcceptButton.PerformClick()
                        End If
                    Next
                End Sub
            Driver.Run(
                Sub(form)
                    ' A file is put in the box before browsing, and the dialog is expected to open
                    ' in that file's folder. The check after the run compares only the folder's
                    ' name, as the folder combo box shows it.
                    FormDriver.Find(Of TextBox)(form, "TextBox1").Text = files.MakePdf("earlier.pdf", 1)
                    FormDriver.Find(Of Button)(form, "ButtonBrowse").PerformClick()
                    Assert.Equal(pdfPath, FormDriver.Find(Of TextBox)(form, "TextBox1").Text)
                End Sub)
            Assert.True(filtered)
            Assert.Equal(Path.GetFileName(files.Folder), startFolder)
        End Using
    End Sub

    Private Shared Function Drop(filePath As String) As DragEventArgs
        ' Builds the arguments for dropping one file, with Copy offered and chosen.
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, {filePath}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    <Fact>
    Public Sub DropTakesAnExistingPdfOnly()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("drop.pdf", 1)
            Dim textPath As String = Path.Combine(files.Folder, "note.txt")
            File.WriteAllText(textPath, "text")
            Driver.Run(
                Sub(form)
                    Dim box As TextBox = FormDriver.Find(Of TextBox)(form, "TextBox1")
                    Dim status As Label = FormDriver.Find(Of Label)(form, "LabelPdfDescription")
                    ' The box's starting text is kept so that the refused drops can be shown to
                    ' leave it in place.
                    Dim hint As String = box.Text

                    ' Of the three refused events, only the two drops raise a box. The text file
                    ' gives the please-specify notice and the missing PDF gives the not-found
                    ' error, in that order, as the final assert shows.
                    Dim refused As DragEventArgs = Drop(textPath)
                    FormDriver.Raise(box, "OnDragEnter", refused)
                    Assert.Equal(DragDropEffects.None, refused.Effect)
                    FormDriver.Raise(box, "OnDragDrop", refused)
                    FormDriver.Raise(box, "OnDragDrop", Drop(Path.Combine(files.Folder, "missing.pdf")))
                    Assert.Equal(hint, box.Text)
                    Assert.Equal("変更するPDFファイル", status.Text)

                    ' Only a drop of an existing .pdf fills the box, and the description label
                    ' switches to the selected text.
                    FormDriver.Raise(box, "OnDragDrop", Drop(pdfPath))
                    Assert.Equal(pdfPath, box.Text)
                    Assert.Equal("✓ PDFファイルを選択済み", status.Text)
                End Sub)
            Assert.Equal({"確認: PDFファイルを指定してください。", "エラー: 指定されたPDFファイルが存在しません。"}, Driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub StatusFollowsWhatTheBoxHolds()
        Using files As New TestFiles()
            Dim pdfPath As String = files.MakePdf("status.pdf", 1)
            Driver.Run(
                Sub(form)
                    Dim box As TextBox = FormDriver.Find(Of TextBox)(form, "TextBox1")
                    Dim status As Label = FormDriver.Find(Of Label)(form, "LabelPdfDescription")
                    ' The label follows every change of the box text. An existing file gives the
                    ' selected text, and a missing path or empty text gives the prompt.
                    box.Text = pdfPath
                    Assert.Equal("✓ PDFファイルを選択済み", status.Text)
                    box.Text = Path.Combine(files.Folder, "missing.pdf")
                    Assert.Equal("変更するPDFファイル", status.Text)
                    ' The path is set back first so that clearing is a real change away from the
                    ' selected state.
                    box.Text = pdfPath
                    box.Text = ""
                    Assert.Equal("変更するPDFファイル", status.Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        ' About raises one box with the program name and version, which the driver answers OK.
        Driver.Run(Sub(form) FormDriver.Find(Of Button)(form, "ButtonAbout").PerformClick())
        Assert.Single(Driver.Messages)
        Assert.StartsWith("バージョン情報: PDF用紙サイズ変更ツール", Driver.Messages(0))
        Assert.Contains("Ver. 1.0.0", Driver.Messages(0))
    End Sub

    <Fact>
    Public Sub ConvertButtonChangesColourUnderTheMouse()
        Driver.Run(
            Sub(form)
                Dim button As Button = FormDriver.Find(Of Button)(form, "Button1")
                ' Enter and leave are raised directly, so no real mouse is needed. Leaving must
                ' restore the base colour, which is darker than the hover colour.
                FormDriver.Raise(button, "OnMouseEnter", EventArgs.Empty)
                Assert.Equal(Color.FromArgb(65, 125, 210), button.BackColor)
                FormDriver.Raise(button, "OnMouseLeave", EventArgs.Empty)
                Assert.Equal(Color.FromArgb(45, 105, 190), button.BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConvertWithTheHintTextStopsAtTheMissingFileWarning()
        Dim before As String() = TestFiles.TempFolders()
        ' With only the starting hint text in the box, convert must stop at a single not-found
        ' warning before any temp folder is made.
        Driver.Run(Sub(form) FormDriver.Find(Of Button)(form, "Button1").PerformClick())
        Assert.Single(Driver.Messages)
        Assert.StartsWith("PDF Size Changer: 指定されたPDFファイルが見つかりません。", Driver.Messages(0))
        Assert.Equal(before, TestFiles.TempFolders())
    End Sub

End Class
