<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.ButtonAbout = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PanelHeader = New System.Windows.Forms.Panel()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.LabelSubTitle = New System.Windows.Forms.Label()
        Me.PanelInput = New System.Windows.Forms.Panel()
        Me.LabelInputTitle = New System.Windows.Forms.Label()
        Me.LabelPdfIcon = New System.Windows.Forms.Label()
        Me.LabelPdfDescription = New System.Windows.Forms.Label()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.LabelDropHint = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelSettingsTitle = New System.Windows.Forms.Label()
        Me.LabelExcelStatus = New System.Windows.Forms.Label()
        Me.LabelExcelDescription = New System.Windows.Forms.Label()
        Me.PanelHeader.SuspendLayout()
        Me.PanelInput.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Yu Gothic UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(230, 400)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(260, 50)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "PDFをサイズ変更    ▶"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ButtonCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonCancel.Enabled = False
        Me.ButtonCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.ButtonCancel.Location = New System.Drawing.Point(300, 512)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(120, 35)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Font = New System.Drawing.Font("Yu Gothic UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.LabelVersion.Location = New System.Drawing.Point(25, 540)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(185, 13)
        Me.LabelVersion.TabIndex = 7
        Me.LabelVersion.Text = "ELBELIA PDF Size Changer   Version 1.0.0"
        '
        'ButtonAbout
        '
        Me.ButtonAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ButtonAbout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonAbout.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.ButtonAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAbout.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonAbout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ButtonAbout.Location = New System.Drawing.Point(585, 548)
        Me.ButtonAbout.Name = "ButtonAbout"
        Me.ButtonAbout.Size = New System.Drawing.Size(110, 30)
        Me.ButtonAbout.TabIndex = 10
        Me.ButtonAbout.Text = "バージョン情報"
        Me.ButtonAbout.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.AllowDrop = True
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Font = New System.Drawing.Font("Yu Gothic UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.TextBox1.Location = New System.Drawing.Point(63, 62)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(510, 24)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "※ PDFをここへドラッグ＆ドロップできます"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 578)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(720, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(26, 463)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(550, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "待機中"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(25, 488)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(670, 12)
        Me.ProgressBar1.TabIndex = 5
        '
        'PanelHeader
        '
        Me.PanelHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.PanelHeader.Controls.Add(Me.LabelTitle)
        Me.PanelHeader.Controls.Add(Me.LabelSubTitle)
        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Size = New System.Drawing.Size(720, 92)
        Me.PanelHeader.TabIndex = 0
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Font = New System.Drawing.Font("Yu Gothic UI", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitle.ForeColor = System.Drawing.Color.White
        Me.LabelTitle.Location = New System.Drawing.Point(28, 13)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(273, 36)
        Me.LabelTitle.TabIndex = 0
        Me.LabelTitle.Text = "ELBELIA PDF Size Changer"
        '
        'LabelSubTitle
        '
        Me.LabelSubTitle.AutoSize = True
        Me.LabelSubTitle.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSubTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.LabelSubTitle.Location = New System.Drawing.Point(31, 55)
        Me.LabelSubTitle.Name = "LabelSubTitle"
        Me.LabelSubTitle.Size = New System.Drawing.Size(312, 15)
        Me.LabelSubTitle.TabIndex = 1
        Me.LabelSubTitle.Text = "Excelの設定に従ってPDFの用紙サイズを一括変更するツールです"
        '
        'PanelInput
        '
        Me.PanelInput.BackColor = System.Drawing.Color.White
        Me.PanelInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelInput.Controls.Add(Me.LabelInputTitle)
        Me.PanelInput.Controls.Add(Me.LabelPdfIcon)
        Me.PanelInput.Controls.Add(Me.LabelPdfDescription)
        Me.PanelInput.Controls.Add(Me.TextBox1)
        Me.PanelInput.Controls.Add(Me.ButtonBrowse)
        Me.PanelInput.Controls.Add(Me.LabelDropHint)
        Me.PanelInput.Location = New System.Drawing.Point(25, 110)
        Me.PanelInput.Name = "PanelInput"
        Me.PanelInput.Size = New System.Drawing.Size(670, 150)
        Me.PanelInput.TabIndex = 1
        '
        'LabelInputTitle
        '
        Me.LabelInputTitle.AutoSize = True
        Me.LabelInputTitle.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInputTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(67, Byte), Integer))
        Me.LabelInputTitle.Location = New System.Drawing.Point(18, 13)
        Me.LabelInputTitle.Name = "LabelInputTitle"
        Me.LabelInputTitle.Size = New System.Drawing.Size(67, 15)
        Me.LabelInputTitle.TabIndex = 0
        Me.LabelInputTitle.Text = "INPUT PDF"
        '
        'LabelPdfIcon
        '
        Me.LabelPdfIcon.Font = New System.Drawing.Font("Segoe UI Emoji", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPdfIcon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.LabelPdfIcon.Location = New System.Drawing.Point(18, 40)
        Me.LabelPdfIcon.Name = "LabelPdfIcon"
        Me.LabelPdfIcon.Size = New System.Drawing.Size(38, 35)
        Me.LabelPdfIcon.TabIndex = 1
        Me.LabelPdfIcon.Text = "📄"
        Me.LabelPdfIcon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelPdfDescription
        '
        Me.LabelPdfDescription.AutoSize = True
        Me.LabelPdfDescription.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPdfDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.LabelPdfDescription.Location = New System.Drawing.Point(63, 39)
        Me.LabelPdfDescription.Name = "LabelPdfDescription"
        Me.LabelPdfDescription.Size = New System.Drawing.Size(105, 15)
        Me.LabelPdfDescription.TabIndex = 2
        Me.LabelPdfDescription.Text = "変更するPDFファイル"
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ButtonBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonBrowse.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.ButtonBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBrowse.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonBrowse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonBrowse.Location = New System.Drawing.Point(584, 61)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(65, 26)
        Me.ButtonBrowse.TabIndex = 4
        Me.ButtonBrowse.Text = "参照..."
        Me.ButtonBrowse.UseVisualStyleBackColor = False
        '
        'LabelDropHint
        '
        Me.LabelDropHint.AutoSize = True
        Me.LabelDropHint.Font = New System.Drawing.Font("Yu Gothic UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelDropHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.LabelDropHint.Location = New System.Drawing.Point(64, 112)
        Me.LabelDropHint.Name = "LabelDropHint"
        Me.LabelDropHint.Size = New System.Drawing.Size(236, 13)
        Me.LabelDropHint.TabIndex = 5
        Me.LabelDropHint.Text = "PDFファイルを上の入力欄へドラッグ＆ドロップできます"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LabelSettingsTitle)
        Me.Panel1.Controls.Add(Me.LabelExcelStatus)
        Me.Panel1.Controls.Add(Me.LabelExcelDescription)
        Me.Panel1.Location = New System.Drawing.Point(25, 275)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(670, 105)
        Me.Panel1.TabIndex = 2
        '
        'LabelSettingsTitle
        '
        Me.LabelSettingsTitle.AutoSize = True
        Me.LabelSettingsTitle.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSettingsTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(67, Byte), Integer))
        Me.LabelSettingsTitle.Location = New System.Drawing.Point(18, 13)
        Me.LabelSettingsTitle.Name = "LabelSettingsTitle"
        Me.LabelSettingsTitle.Size = New System.Drawing.Size(140, 15)
        Me.LabelSettingsTitle.TabIndex = 0
        Me.LabelSettingsTitle.Text = "CONVERSION SETTINGS"
        '
        'LabelExcelStatus
        '
        Me.LabelExcelStatus.AutoSize = True
        Me.LabelExcelStatus.Font = New System.Drawing.Font("Yu Gothic UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelExcelStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.LabelExcelStatus.Location = New System.Drawing.Point(18, 39)
        Me.LabelExcelStatus.Name = "LabelExcelStatus"
        Me.LabelExcelStatus.Size = New System.Drawing.Size(107, 19)
        Me.LabelExcelStatus.TabIndex = 1
        Me.LabelExcelStatus.Text = "✓  settings.xlsx"
        '
        'LabelExcelDescription
        '
        Me.LabelExcelDescription.AutoSize = True
        Me.LabelExcelDescription.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelExcelDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LabelExcelDescription.Location = New System.Drawing.Point(20, 70)
        Me.LabelExcelDescription.Name = "LabelExcelDescription"
        Me.LabelExcelDescription.Size = New System.Drawing.Size(431, 15)
        Me.LabelExcelDescription.TabIndex = 2
        Me.LabelExcelDescription.Text = "A列：ページ番号　　 B列：変更後の用紙サイズと向き　（例：A2縦　B4横　など）"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(720, 600)
        Me.Controls.Add(Me.PanelHeader)
        Me.Controls.Add(Me.PanelInput)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonAbout)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ELBELIA PDF Size Changer"
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelHeader.PerformLayout()
        Me.PanelInput.ResumeLayout(False)
        Me.PanelInput.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents LabelVersion As Label
    Friend WithEvents ButtonAbout As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents Label1 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents PanelHeader As Panel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents LabelSubTitle As Label
    Friend WithEvents PanelInput As Panel
    Friend WithEvents LabelInputTitle As Label
    Friend WithEvents LabelPdfIcon As Label
    Friend WithEvents LabelPdfDescription As Label
    Friend WithEvents LabelDropHint As Label
    Friend WithEvents ButtonBrowse As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LabelSettingsTitle As Label
    Friend WithEvents LabelExcelStatus As Label
    Friend WithEvents LabelExcelDescription As Label
End Class
