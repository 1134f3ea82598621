' Lets the user pick a PDF by drag-and-drop or a file dialog, then resizes chosen pages according
' to a settings workbook, driving Excel and Acrobat through late-bound COM. Button1_Click runs the
' whole pipeline: it validates the path and reads page-number/paper-size pairs from settings.xlsx
' beside the executable. It then opens a hidden copy of the PDF in Acrobat, and for each listed
' page it builds a one-page temp PDF of the target size, stamps the source page onto it and swaps
' it into the copy, which is saved as <name>_SizeChg.pdf. All work runs on the UI thread, so
' Application.DoEvents keeps the form painting and lets ButtonCancel set the shared
' CancelRequested flag that the page loop polls. SetConvertingState and SetReadyState bracket each
' run, the latter from Finally.
Imports System.IO

Public Class Form1

    'キャンセル要求フラグ
    Private CancelRequested As Boolean = False

    'フォーム読み込み時処理
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'TextBoxのドラッグ＆ドロップを有効化
        TextBox1.AllowDrop = True

    End Sub

    '入力欄へPDFをドラッグしている時の処理
    Private Sub TextBox1_DragEnter(sender As Object, e As DragEventArgs) Handles TextBox1.DragEnter

        ' Only the first dropped path's extension decides the cursor effect, compared
        ' case-insensitively so ".PDF" is accepted too; existence is checked only on drop.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.None
            Return
        End If

        Dim paths() As String =
            CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' A missing or empty file list refuses the drop.
        If paths Is Nothing OrElse paths.Length = 0 Then
            e.Effect = DragDropEffects.None
            Return
        End If

        If String.Equals(
            Path.GetExtension(paths(0)),
            ".pdf",
            StringComparison.OrdinalIgnoreCase) Then

            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    '入力欄へPDFをドロップした時の処理
    Private Sub TextBox1_DragDrop(sender As Object, e As DragEventArgs) Handles TextBox1.DragDrop

        ' Repeats the DragEnter checks; when several files are dropped, paths(0) is used and the
        ' rest are ignored.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Return
        End If

        Dim paths() As String =
            CType(e.Data.GetData(DataFormats.FileDrop), String())

        If paths Is Nothing OrElse paths.Length = 0 Then
            Return
        End If

        Dim pdfPath As String = paths(0)

        If Not String.Equals(
            Path.GetExtension(pdfPath),
            ".pdf",
            StringComparison.OrdinalIgnoreCase) Then

            MessageBox.Show(
                "PDFファイルを指定してください。",
                "確認",
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
            Return
        End If

        ' A nonexistent path never reaches the text box.
        If Not File.Exists(pdfPath) Then
            MessageBox.Show(
                "指定されたPDFファイルが存在しません。",
                "エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            Return
        End If

        ' Assigning Text also raises TextChanged, which refreshes the status label.
        TextBox1.Text = pdfPath

        'ドラッグ＆ドロップされたPDFをINPUT PDF欄に表示
        UpdatePdfStatus()

        ' ファイル名全体が見えるようにカーソルをファイル名部分へ移動
        TextBox1.SelectionStart = TextBox1.TextLength
        TextBox1.SelectionLength = 0

    End Sub

    'PDF入力欄の内容に応じて、入力欄下部の状態表示を更新する
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

        ' Typing, dropping and browsing all change Text, so the status label follows every edit.
        UpdatePdfStatus()

    End Sub

    'PDFサイズ変更ボタン押下時の処理
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The trimmed value is used from here on, so surrounding spaces in the box do not break
        ' File.Exists.
        Dim pdfPath As String = TextBox1.Text.Trim()

        If String.IsNullOrWhiteSpace(pdfPath) Then
            MessageBox.Show(
                "PDFファイルが選択されていません。" &
                Environment.NewLine &
                Environment.NewLine &
                "PDFをドラッグ＆ドロップするか、" &
                Environment.NewLine &
                "「参照...」ボタンからPDFを選択してください。",
                "PDF Size Changer",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)

            TextBox1.Focus()
            Return
        End If

        If Not File.Exists(pdfPath) Then
            MessageBox.Show(
                "指定されたPDFファイルが見つかりません。" &
                Environment.NewLine &
                Environment.NewLine &
                pdfPath &
                Environment.NewLine &
                Environment.NewLine &
                "ファイルの場所を確認してください。",
                "PDF Size Changer",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)

            TextBox1.Focus()
            Return
        End If

        ' 変換開始時の画面表示状態を更新する
        CancelRequested = False
        ' The flag is cleared first so a cancel left over from an earlier run cannot stop this
        ' one.
        SetConvertingState()

        ' 初期化
        Label1.Text = "変換準備中..."
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        ' DoEvents lets the form repaint the label and bar now; without it nothing would redraw
        ' until the handler returned.
        Application.DoEvents()

        Dim outputPath As String = ""
        Dim settingsPath As String = ""
        Dim totalPages As Integer = 0
        ' Becomes True only when the user agrees to overwrite an existing output; it decides
        ' whether the old file is deleted before saving and whether the output survives a cancel.
        Dim replaceExisting As Boolean = False

        Dim tempPdfPaths As New List(Of String)
        ' A fresh folder per run, named with a 32-hex-digit GUID without hyphens, so temp files
        ' from concurrent or earlier runs cannot collide; Finally removes it.
        Dim tempDir As String = Path.Combine(
        Path.GetTempPath(),
        "PDFSizeChanger_" & Guid.NewGuid().ToString("N"))

        Directory.CreateDirectory(tempDir)

        ' Late-bound COM objects stay Nothing until created, which is what every cleanup block
        ' tests before calling Close or Exit.
        Dim ac As Object = Nothing
        Dim doc As Object = Nothing
        Dim jso As Object = Nothing

        Try
            'ドラッグ＆ドロップされたPDFを入力として扱う
            If String.IsNullOrWhiteSpace(pdfPath) Then

                MessageBox.Show(
                    "PDFファイルを指定してください。",
                    "確認",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                Return
            End If

            If Not File.Exists(pdfPath) Then

                MessageBox.Show(
                    "指定されたPDFファイルが存在しません。" &
                    Environment.NewLine &
                    Environment.NewLine &
                    pdfPath,
                    "エラー",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
                Return

            End If

            ' 変換結果PDFのファイル名を先に確定する
            outputPath = Path.Combine(
            Path.GetDirectoryName(pdfPath),
            Path.GetFileNameWithoutExtension(pdfPath) & "_SizeChg.pdf")

            ' すでに出力ファイルがある場合は上書き確認する
            If File.Exists(outputPath) Then

                ' The output sits beside the input, e.g. report.pdf gives report_SizeChg.pdf; any
                ' answer but Yes ends the run before Excel or Acrobat start.
                Dim overwriteResult As DialogResult =
            MessageBox.Show(
                "出力ファイルが既に存在します。" &
                Environment.NewLine &
                Environment.NewLine &
                outputPath &
                Environment.NewLine &
                Environment.NewLine &
                "上書きしますか？",
                "上書き確認",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question)

                If overwriteResult <> DialogResult.Yes Then

                    MessageBox.Show(
                "変換をキャンセルしました。",
                "キャンセル",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)

                    Return
                End If

                ' The existing output is not touched yet; it is deleted only just before the final
                ' saveAs.
                replaceExisting = True
            End If

            ' settings.xlsx がない場合は、エラーを表示して中止する
            Label1.Text = "settings.xlsx を読み込んでいます..."
            ProgressBar1.Value = 10
            Application.DoEvents()

            ' The workbook is looked up in the executable's folder, not the PDF's.
            settingsPath = Path.Combine(
                Application.StartupPath,
                "settings.xlsx")

            If Not File.Exists(settingsPath) Then

                MessageBox.Show(
            "settings.xlsx が見つかりません。" &
            Environment.NewLine &
            Environment.NewLine &
            settingsPath,
            "エラー",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)

                Return
            End If

            ' settings.xlsx から変換設定を読み込む
            Dim convertSettings As New Dictionary(Of Integer, String)

            Dim excelApp As Object = Nothing
            Dim workbook As Object = Nothing
            Dim worksheet As Object = Nothing

            Try
                ' Excel runs invisible with alerts off so no dialog can block the UI thread.
                excelApp = CreateObject("Excel.Application")
                excelApp.Visible = False
                excelApp.DisplayAlerts = False

                workbook = excelApp.Workbooks.Open(settingsPath)
                ' The first worksheet by position is read, whatever its name.
                worksheet = workbook.Worksheets(1)

                ' Row 1 is treated as a header; data starts at row 2.
                Dim r As Integer = 2

                While True
                    ' An empty cell yields Nothing, so the first row with both A and B empty ends
                    ' the list even if later rows hold data; a row with only B filled is skipped.
                    Dim pageCellValue As Object = worksheet.Cells(r, 1).Value
                    Dim sizeCellValue As Object = worksheet.Cells(r, 2).Value

                    ' A列とB列が両方とも空なら読み込み終了
                    If pageCellValue Is Nothing AndAlso
               sizeCellValue Is Nothing Then

                        Exit While

                    ElseIf pageCellValue Is Nothing Then

                        r += 1

                    Else

                        Dim pageNo As Integer
                        ' Column A must parse as a positive Integer after trimming: a numeric cell
                        ' 3 gives "3" and page 3, while "3.5", "0" or text skip the row.
                        Dim isPage As Boolean =
                    Integer.TryParse(pageCellValue.ToString().Trim(), pageNo)

                        If Not isPage Then

                            r += 1

                        ElseIf pageNo <= 0 Then

                            r += 1

                        ElseIf sizeCellValue Is Nothing Then

                            r += 1

                        Else

                            Dim sizeText As String =
                        sizeCellValue.ToString().Trim()

                            If String.IsNullOrWhiteSpace(sizeText) Then
                                r += 1
                                Continue While
                            End If

                            Try
                                ' Validating the size here stops the whole run on an unknown name
                                ' before Acrobat is started; the returned size is discarded.
                                GetPaperSizeMm(sizeText)

                            Catch ex As Exception

                                MessageBox.Show(
                            "Excelの用紙サイズを認識できません。" &
                            Environment.NewLine &
                            Environment.NewLine &
                            "行：" & r.ToString() &
                            Environment.NewLine &
                            "ページ：" & pageNo.ToString() &
                            Environment.NewLine &
                            "指定：" & sizeText &
                            Environment.NewLine &
                            Environment.NewLine &
                            ex.Message,
                            "Excel確認",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

                                ' This Return runs the inner Finally, which closes Excel, and then
                                ' the outer Finally, which restores the form.
                                Return
                            End Try

                            ' The indexer overwrites, so a page listed twice takes its last row's
                            ' size, e.g. page 5 with "A3横" then "A4縦" ends as A4縦.
                            convertSettings(pageNo) = sizeText

                            r += 1

                        End If

                    End If

                End While

            Catch ex As Exception

                MessageBox.Show(
        "Excel設定の読み込みに失敗しました。" &
        Environment.NewLine &
        Environment.NewLine &
        ex.Message,
        "エラー",
        MessageBoxButtons.OK,
        MessageBoxIcon.Error)

                Return

            Finally

                ' The workbook is closed without saving and Excel is quit, each in its own Try so
                ' one failure does not skip the other.
                Try
                    If workbook IsNot Nothing Then
                        workbook.Close(False)
                    End If
                Catch
                End Try

                Try
                    If excelApp IsNot Nothing Then
                        excelApp.Quit()
                    End If
                Catch
                End Try

                workbook = Nothing
                worksheet = Nothing
                excelApp = Nothing

            End Try

            ' Reached only when no row passed the checks above.
            If convertSettings.Count = 0 Then

                MessageBox.Show(
                    "settings.xlsx に有効な設定がありません。",
                    "確認",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)

                Return
            End If

            ' 変換結果PDFのファイル名を先に確定する
            outputPath = Path.Combine(
                Path.GetDirectoryName(pdfPath),
                Path.GetFileNameWithoutExtension(pdfPath) & "_SizeChg.pdf")

            ' Adobeと一時ファイル処理へ進む
            Label1.Text = "PDFを変換しています..."
            ProgressBar1.Value = 30
            Application.DoEvents()

            ' Acrobat is started through COM; a failure to hide it is ignored.
            ac = CreateObject("AcroExch.App")

            Try
                ac.Hide()
            Catch
                ' 非表示化に失敗しても処理は続行する
            End Try

            ' The PDDoc opens the source only to count its pages and to supply the JavaScript
            ' bridge.
            doc = CreateObject("AcroExch.PDDoc")

            If Not doc.Open(pdfPath) Then

                Throw New Exception(
                "元PDFを開けませんでした。")

            End If

            ' totalPages feeds the range check per page and the final message.
            totalPages = doc.GetNumPages()

            If totalPages <= 0 Then

                Throw New Exception(
                "PDFにページがありません。")

            End If

            ' eval runs Acrobat JavaScript; the out and temp variables declared with var persist
            ' between eval calls, so each later string relies on the earlier ones having run in
            ' this order.
            jso = doc.GetJSObject()

            ' Backslashes would act as escapes inside the JavaScript string literals, so paths are
            ' converted first.
            Dim sourceAcrobatPath As String = ToAcrobatPath(pdfPath)
            Dim outputAcrobatPath As String = ToAcrobatPath(outputPath)


            ' JavaScriptでPDFを開く
            Dim outOpenCode As String =
        "var out = app.openDoc({" &
        "cPath:""" & sourceAcrobatPath & """," &
        "bHidden:true" &
        "});"

            ' out is a hidden in-memory copy of the source; its pages are replaced and it is saved
            ' only through saveAs to outputPath, while PDDoc and close calls never save.
            jso.eval(outOpenCode)

            ' 指定ページを目的のサイズの一時PDFへ描画し、変換PDFの該当ページを差し替える。
            For Each kvp As KeyValuePair(Of Integer, String) In convertSettings

                ' キャンセルボタンが押されたか確認する
                Application.DoEvents()

                ' Cancel is polled once per page, after DoEvents lets the click run; a page
                ' already started is finished first.
                If CancelRequested Then
                    Label1.Text = "キャンセルしています..."
                    Application.DoEvents()
                    Exit For
                End If

                Dim pageNum As Integer = kvp.Key
                Dim sizeText As String = kvp.Value

                ' An out-of-range page throws into the outer Catch, and pages replaced so far are
                ' lost because out is never saved.
                If pageNum > totalPages Then

                    Throw New Exception(
                "Excelで指定されたページ番号がPDFのページ数を超えています。" &
                Environment.NewLine &
                Environment.NewLine &
                "ページ：" & pageNum.ToString() &
                Environment.NewLine &
                "PDFページ数：" & totalPages.ToString())

                End If

                Dim targetSize As Tuple(Of Double, Double) =
            GetPaperSizeMm(sizeText)
                ' Millimetres become points at 72 per inch over 25.4 mm per inch: A4縦, 210 × 297
                ' mm, gives about 595.28 × 841.89 pt.
                Dim targetWidthPoint As Double = targetSize.Item1 * 72.0 / 25.4
                Dim targetHeightPoint As Double = targetSize.Item2 * 72.0 / 25.4
                ' One temp file per page, e.g. page 3 gives ___SizeChg_Temp_3.pdf; a leftover of
                ' that name is deleted so saveAs can write it.
                Dim tempOutputPath As String =
            Path.Combine(
                tempDir,
                "___SizeChg_Temp_" & pageNum.ToString() & ".pdf")

                Try
                    If File.Exists(tempOutputPath) Then
                        File.Delete(tempOutputPath)
                    End If
                Catch ex As Exception
                    Throw New Exception(
                "一時ファイルを削除できません。" &
                Environment.NewLine &
                Environment.NewLine &
                tempOutputPath &
                Environment.NewLine &
                Environment.NewLine &
                ex.Message)
                End Try

                Dim tempAcrobatPath As String =
            ToAcrobatPath(tempOutputPath)

                ' Acrobat上で一時PDFを作成する
                Dim createTempCode As String =
            "var temp = app.newDoc(" _
            & targetWidthPoint.ToString(
                Globalization.CultureInfo.InvariantCulture) _
            & "," _
            & targetHeightPoint.ToString(
                Globalization.CultureInfo.InvariantCulture) _
            & ");"

                ' InvariantCulture keeps "." as the decimal separator, so the JavaScript gets
                ' valid numbers even under locales that use a comma; temp holds a new blank page
                ' of that size.
                jso.eval(createTempCode)

                ' 元PDFの指定ページを一時PDFへ追加する
                Dim addPageIndex As Integer = pageNum - 1

                ' Excel pages are 1-based and Acrobat's are 0-based, so page 1 is nSourcePage 0;
                ' nStart and nEnd 0 target temp's only page, centred, unrotated, fully opaque, on
                ' top.
                Dim addPageCode As String =
        "temp.addWatermarkFromFile({" &
        "cDIPath:""" & sourceAcrobatPath & """," &
        "nSourcePage:" & addPageIndex.ToString() & "," &
        "nStart:0," &
        "nEnd:0," &
        "nHorizAlign:app.constants.align.center," &
        "nVertAlign:app.constants.align.center," &
        "nScale:-1," &
        "nRotation:0," &
        "nOpacity:1," &
        "bOnTop:true" &
        "});"

                jso.eval(addPageCode)

                ' 追加された箇所を描画物として統合する
                jso.eval("temp.flattenPages();")

                ' 一時PDFを上書き保存する
                Dim saveTempCode As String =
        "temp.saveAs(""" & tempAcrobatPath & """);"

                ' The stamp is flattened into ordinary page content before temp is written to
                ' disk.
                jso.eval(saveTempCode)

                ' Recorded for deletion; the Contains check keeps each path listed once.
                If Not tempPdfPaths.Contains(tempOutputPath) Then
                    tempPdfPaths.Add(tempOutputPath)
                End If

                ' 変換結果PDFの指定ページを一時PDFで差し替える
                Dim replaceCode As String =
        "out.replacePages({" &
        "nPage:" & addPageIndex.ToString() & "," &
        "cPath:""" & tempAcrobatPath & """," &
        "nStart:0," &
        "nEnd:0" &
        "});"

                ' Temp's page 0 replaces the same index in out, so page count and order stay as in
                ' the source.
                jso.eval(replaceCode)

                Try
                    ' closeDoc(true) closes without a save prompt; a failure here does not stop
                    ' the loop.
                    jso.eval("temp.closeDoc(true);")
                Catch
                    ' 保存済みの一時用ドキュメントが残っていても続行する
                End Try
            Next

            ' Cancel shuts down in the same order as success: close out without saving, close
            ' PDDoc, close all documents, exit Acrobat, wait, then delete temp files.
            If CancelRequested Then
                Label1.Text = "キャンセル処理をしています..."
                Application.DoEvents()

                Try
                    If jso IsNot Nothing Then
                        jso.eval("out.closeDoc(true);")
                    End If
                Catch
                End Try

                Try
                    If doc IsNot Nothing Then
                        doc.Close()
                    End If
                Catch
                End Try

                Try
                    If ac IsNot Nothing Then
                        ac.CloseAllDocs()
                    End If
                Catch
                End Try

                Try
                    If ac IsNot Nothing Then
                        ac.Exit()
                    End If
                Catch
                End Try

                Threading.Thread.Sleep(500)

                ' 一時PDFを削除する
                For Each itemPath As String In tempPdfPaths
                    DeleteTempFileWithRetry(itemPath)
                Next

                Try
                    ' Only an output created during this run is removed; a file the user agreed to
                    ' overwrite is kept on cancel.
                    If Not replaceExisting AndAlso File.Exists(outputPath) Then
                        File.Delete(outputPath)
                    End If
                Catch
                End Try

                MessageBox.Show(
            "PDFの変換をキャンセルしました。",
            "キャンセル",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)

                Return
            End If

            ' The old output is deleted right before saving; if that fails the run stops and
            ' nothing is written.
            If replaceExisting Then
                Try
                    If File.Exists(outputPath) Then
                        File.Delete(outputPath)
                    End If
                Catch ex As Exception
                    MessageBox.Show(
                    "既存の出力ファイルを削除できません。" &
                    Environment.NewLine &
                    Environment.NewLine &
                    outputPath &
                    Environment.NewLine &
                    Environment.NewLine &
                    ex.Message,
                    "エラー",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)

                    Return
                End Try
            End If

            ' 変換結果の出力先へ保存する
            Dim saveOutCode As String =
            "out.saveAs(""" & outputAcrobatPath & """);"

            jso.eval(saveOutCode)

            Try
                jso.eval("out.closeDoc(true);")
            Catch
                ' 保存後に既に閉じられている可能性があるため、エラーは無視する
            End Try

            ' 保存後は変換結果ドキュメントを閉じる
            Try
                doc.Close()
            Catch
                ' 保存後に既に閉じられている可能性があるため、エラーは無視する
            End Try

            ' Acrobat終了時に確認ダイアログが出ないよう、すべてのドキュメントを閉じる
            Try
                ' All documents are closed before Exit so Acrobat has nothing left to prompt
                ' about.
                ac.CloseAllDocs()
            Catch
            End Try

            Try
                ac.Exit()
            Catch
            End Try

            ' A pause after Acrobat exits, before the temp files are deleted.
            Threading.Thread.Sleep(500)

            For Each itemPath As String In tempPdfPaths
                DeleteTempFileWithRetry(itemPath)
            Next

            ' 一時PDFを削除する
            For Each itemPath As String In tempPdfPaths
                DeleteTempFileWithRetry(itemPath)
            Next

            Try
                If Directory.Exists(tempDir) Then
                    ' The temp folder is removed with its contents; a failure is ignored and
                    ' Finally tries again.
                    Directory.Delete(tempDir, True)
                End If
            Catch
            End Try

            Threading.Thread.Sleep(500)

            ' Same pattern as DeleteTempFileWithRetry: up to 10 attempts, 300 ms apart, stopping
            ' once the file is gone.
            For Each itemPath As String In tempPdfPaths
                Dim retry As Integer = 1

                Do
                    Try

                        If Not File.Exists(itemPath) Then
                            Exit Do
                        End If

                        File.Delete(itemPath)

                        If Not File.Exists(itemPath) Then
                            Exit Do
                        End If

                    Catch
                    End Try

                    Threading.Thread.Sleep(300)
                    retry += 1
                Loop While retry <= 10

            Next

            ' The count shown is the input's total pages, not the number of pages changed.
            Dim resultMessage As String =
            "PDFのサイズ変更が完了しました。" &
            Environment.NewLine &
            Environment.NewLine &
            "入力ページ数：" & totalPages.ToString() &
            Environment.NewLine &
            Environment.NewLine &
            "出力：" & outputPath

            Label1.Text = "変換が完了しました。"
            ' The bar moves 0, 10, 30 and then 100; it does not advance per page.
            ProgressBar1.Value = 100
            Application.DoEvents()

            MessageBox.Show(
            resultMessage,
            "完了",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)

        Catch ex As Exception

            ' エラー発生時も、作成済みの一時Acrobatドキュメントとファイルを可能な範囲で片付ける
            Try
                ' Every exception above lands here, including the Throws for an unopenable PDF, no
                ' pages or an out-of-range page, and shuts Acrobat down in the same order before
                ' showing ex.Message.
                If doc IsNot Nothing Then
                    doc.Close()
                End If
            Catch
            End Try

            Try
                If ac IsNot Nothing Then
                    ac.CloseAllDocs()
                End If
            Catch
            End Try

            Try
                If ac IsNot Nothing Then
                    ac.Exit()
                End If
            Catch
            End Try

            Threading.Thread.Sleep(500)

            For Each itemPath As String In tempPdfPaths
                Dim retry As Integer = 1

                Do
                    Try

                        If Not File.Exists(itemPath) Then
                            Exit Do
                        End If

                        File.Delete(itemPath)

                        If Not File.Exists(itemPath) Then
                            Exit Do
                        End If

                    Catch
                    End Try

                    Threading.Thread.Sleep(300)
                    retry += 1
                Loop While retry <= 10

            Next

            Try
                If Directory.Exists(tempDir) Then
                    Directory.Delete(tempDir, True)
                End If
            Catch
            End Try

            MessageBox.Show(
            "変換中にエラーが発生しました。" &
            Environment.NewLine &
            Environment.NewLine &
            ex.Message,
            "エラー",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)

        Finally

            ' This runs on every exit from the Try, including the early Returns for a declined
            ' overwrite or invalid settings, so the controls are always re-enabled and the temp
            ' folder is removed.
            SetReadyState()

            Try
                If Directory.Exists(tempDir) Then
                    Directory.Delete(tempDir, True)
                End If
            Catch
            End Try

            ' 変換完了またはエラー後も、進捗表示は待機中に戻す
            Label1.Text = "待機中"
            ' The label and bar return to idle on success, cancel, error and early Return alike.
            ProgressBar1.Value = 0

            Application.DoEvents()

        End Try

    End Sub

    ' 一時PDFファイルをリトライ付きで削除する
    Private Sub DeleteTempFileWithRetry(filePath As String)

        ' Up to 10 attempts with 300 ms after each one that leaves the file or throws, about 3 s
        ' at worst; errors are swallowed, so callers never see a failure, and a missing file
        ' returns at once.
        Dim retry As Integer = 1

        Do
            Try
                If Not File.Exists(filePath) Then
                    Exit Do
                End If

                File.Delete(filePath)

                If Not File.Exists(filePath) Then
                    Exit Do
                End If

            Catch
            End Try

            Threading.Thread.Sleep(300)
            retry += 1

        Loop While retry <= 10

    End Sub

    ' WindowsパスをAdobe JavaScript用のパスに変換する
    Private Function ToAcrobatPath(windowsPath As String) As String

        ' GetFullPath resolves relative paths, then a drive path is rewritten, e.g.
        ' "c:\Data\in.pdf" gives "/C/Data/in.pdf"; a UNC path "\\srv\share\x.pdf" only has its
        ' slashes flipped to "//srv/share/x.pdf".
        Dim fullPath As String = Path.GetFullPath(windowsPath)

        fullPath = fullPath.Replace("\", "/")

        If fullPath.Length >= 2 AndAlso fullPath(1) = ":"c Then
            fullPath = "/" &
            fullPath.Substring(0, 1).ToUpperInvariant() &
            fullPath.Substring(2)
        End If

        Return fullPath

    End Function

    ' 用紙サイズ文字列（例：A4縦、B4横）を、幅と高さ（mm）へ変換する
    Private Function GetPaperSizeMm(sizeText As String) As Tuple(Of Double, Double)

        ' Trim and upper-casing let "a4縦 " match "A4縦"; 縦 returns width below height and 横 the
        ' reverse, always as (width, height) in mm, and any other text throws with the original
        ' input.
        Dim size As String = sizeText.Trim().ToUpperInvariant()

        Select Case size
            Case "A0横"
                Return Tuple.Create(1189.0, 841.0)
            Case "A0縦"
                Return Tuple.Create(841.0, 1189.0)

            Case "A1横"
                Return Tuple.Create(841.0, 594.0)
            Case "A1縦"
                Return Tuple.Create(594.0, 841.0)

            Case "A2横"
                Return Tuple.Create(594.0, 420.0)
            Case "A2縦"
                Return Tuple.Create(420.0, 594.0)

            Case "A3横"
                Return Tuple.Create(420.0, 297.0)
            Case "A3縦"
                Return Tuple.Create(297.0, 420.0)

            Case "A4横"
                Return Tuple.Create(297.0, 210.0)
            Case "A4縦"
                Return Tuple.Create(210.0, 297.0)

            Case "A5横"
                Return Tuple.Create(210.0, 148.0)
            Case "A5縦"
                Return Tuple.Create(148.0, 210.0)

            Case "B0横"
                Return Tuple.Create(1456.0, 1030.0)
            Case "B0縦"
                Return Tuple.Create(1030.0, 1456.0)

            Case "B1横"
                Return Tuple.Create(1030.0, 728.0)
            Case "B1縦"
                Return Tuple.Create(728.0, 1030.0)

            Case "B2横"
                Return Tuple.Create(728.0, 515.0)
            Case "B2縦"
                Return Tuple.Create(515.0, 728.0)

            Case "B3横"
                Return Tuple.Create(515.0, 364.0)
            Case "B3縦"
                Return Tuple.Create(364.0, 515.0)

            Case "B4横"
                Return Tuple.Create(364.0, 257.0)
            Case "B4縦"
                Return Tuple.Create(257.0, 364.0)

            Case "B5横"
                Return Tuple.Create(257.0, 182.0)
            Case "B5縦"
                Return Tuple.Create(182.0, 257.0)

            Case Else
                Throw New Exception(
                "対応していない用紙サイズです：" & sizeText)

        End Select

    End Function

    'ボタンホバー時の色変更
    '変換ボタン
    Private Sub Button1_MouseEnter(sender As Object, e As EventArgs) Handles Button1.MouseEnter

        ' The hover colour is each RGB channel raised by 20; MouseLeave restores the base colour.
        Button1.BackColor = Color.FromArgb(65, 125, 210)

    End Sub
    Private Sub Button1_MouseLeave(sender As Object, e As EventArgs) Handles Button1.MouseLeave

        Button1.BackColor = Color.FromArgb(45, 105, 190)

    End Sub

    'PDF入力状態表示の更新
    Private Sub UpdatePdfStatus()

        ' The check mark appears only for an existing file with a .pdf extension; blank and
        ' invalid paths share the default grey text.
        Dim pdfPath As String = TextBox1.Text.Trim()

        If String.IsNullOrWhiteSpace(pdfPath) Then

            LabelPdfDescription.Text = "変更するPDFファイル"
            LabelPdfDescription.ForeColor =
                Color.FromArgb(70, 75, 82)

        ElseIf File.Exists(pdfPath) AndAlso
               Path.GetExtension(pdfPath).ToLowerInvariant() = ".pdf" Then

            LabelPdfDescription.Text = "✓ PDFファイルを選択済み"
            LabelPdfDescription.ForeColor =
                Color.FromArgb(45, 125, 75)

        Else

            LabelPdfDescription.Text = "変更するPDFファイル"
            LabelPdfDescription.ForeColor =
                Color.FromArgb(70, 75, 82)

        End If

    End Sub

    'PDF参照ボタン押下時の処理
    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click

        ' Using disposes the dialog after it closes.
        Using ofd As New OpenFileDialog()

            ofd.Title = "変換するPDFファイルを選択してください"
            ofd.Filter = "PDFファイル (*.pdf)|*.pdf|すべてのファイル (*.*)|*.*"
            ofd.FilterIndex = 1
            ofd.Multiselect = False
            ofd.CheckFileExists = True
            ofd.CheckPathExists = True

            Dim currentText As String = TextBox1.Text.Trim()

            ' The dialog opens in the folder of the current file when the box holds an existing
            ' path.
            If File.Exists(currentText) Then
                ofd.InitialDirectory =
                Path.GetDirectoryName(currentText)
            End If

            If ofd.ShowDialog() = DialogResult.OK Then
                ' Setting Text raises TextChanged, so the status label updates without an explicit
                ' call.
                TextBox1.Text = ofd.FileName
            End If

        End Using

    End Sub

    ' 変換中に操作できない項目を切り替え、キャンセルボタンを有効にする
    Private Sub SetConvertingState()

        ' Input controls are disabled so the path cannot change mid-run; only Cancel stays usable.
        TextBox1.Enabled = False
        ButtonBrowse.Enabled = False
        Button1.Enabled = False
        ButtonCancel.Enabled = True

        Me.Cursor = Cursors.WaitCursor

        Label1.Text = "PDFを変換しています..."
        Application.DoEvents()

    End Sub

    ' 変換完了後、操作可能な状態へ戻す
    Private Sub SetReadyState()

        ' Called from Button1_Click's Finally, so every exit path restores these controls.
        TextBox1.Enabled = True
        ButtonBrowse.Enabled = True
        Button1.Enabled = True
        ButtonCancel.Enabled = False

        Me.Cursor = Cursors.Default

        Application.DoEvents()

    End Sub

    'キャンセルボタン
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        ' The flag is read only by the page loop in Button1_Click; disabling the button blocks
        ' repeat clicks until SetReadyState enables it again.
        CancelRequested = True

        ButtonCancel.Enabled = False

        Label1.Text = "キャンセルしています..."
        Application.DoEvents()

    End Sub

    'バージョン情報ボタン押下時の処理
    Private Sub ButtonAbout_Click(sender As Object, e As EventArgs) Handles ButtonAbout.Click
        ' Shows fixed text only and touches no state.
        MessageBox.Show(
            "PDF用紙サイズ変更ツール" &
            Environment.NewLine &
            Environment.NewLine &
            "Ver. 1.0.0" &
            Environment.NewLine &
            Environment.NewLine &
            "Excelの設定に従って" &
            Environment.NewLine &
            "PDFの用紙サイズを一括変更します。" &
            Environment.NewLine &
            Environment.NewLine &
            "Adobe Acrobat Pro を使用します。" &
            Environment.NewLine &
            Environment.NewLine &
            "　2026.09　galberia taldenor（rendano）",
            "バージョン情報",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)
    End Sub

End Class
