<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogOption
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageForm = New System.Windows.Forms.TabPage
        Me.TabPageList = New System.Windows.Forms.TabPage
        Me.TabPageText = New System.Windows.Forms.TabPage
        Me.TabPagePic = New System.Windows.Forms.TabPage
        Me.CheckBoxSaveSize = New System.Windows.Forms.CheckBox
        Me.CheckBoxFocusOnMouse = New System.Windows.Forms.CheckBox
        Me.LabelDirLstIn = New System.Windows.Forms.Label
        Me.TextBoxDirLstIn = New System.Windows.Forms.TextBox
        Me.ButtonDirLstIn = New System.Windows.Forms.Button
        Me.CheckBoxPdfCntr = New System.Windows.Forms.CheckBox
        Me.LabelPdf2Page = New System.Windows.Forms.Label
        Me.ComboBoxPdf2Page = New System.Windows.Forms.ComboBox
        Me.LabelHomePosition2 = New System.Windows.Forms.Label
        Me.NumericUpDownHomePosition2 = New System.Windows.Forms.NumericUpDown
        Me.LabelTakuNext = New System.Windows.Forms.Label
        Me.ComboBoxTakuNext = New System.Windows.Forms.ComboBox
        Me.LabelLimitN = New System.Windows.Forms.Label
        Me.NumericUpDownLimitN = New System.Windows.Forms.NumericUpDown
        Me.LabelLimitF = New System.Windows.Forms.Label
        Me.NumericUpDownLimitF = New System.Windows.Forms.NumericUpDown
        Me.CheckBoxCurAuto = New System.Windows.Forms.CheckBox
        Me.CheckBoxTipDsp = New System.Windows.Forms.CheckBox
        Me.CheckBoxChangeMDblClick = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPageForm.SuspendLayout()
        Me.TabPageList.SuspendLayout()
        Me.TabPageText.SuspendLayout()
        Me.TabPagePic.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NumericUpDownHomePosition2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownLimitN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownLimitF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageForm)
        Me.TabControl1.Controls.Add(Me.TabPageList)
        Me.TabControl1.Controls.Add(Me.TabPageText)
        Me.TabControl1.Controls.Add(Me.TabPagePic)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 220)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageForm
        '
        Me.TabPageForm.Controls.Add(Me.CheckBoxSaveSize)
        Me.TabPageForm.Controls.Add(Me.CheckBoxFocusOnMouse)
        Me.TabPageForm.Controls.Add(Me.LabelDirLstIn)
        Me.TabPageForm.Controls.Add(Me.TextBoxDirLstIn)
        Me.TabPageForm.Controls.Add(Me.ButtonDirLstIn)
        Me.TabPageForm.Controls.Add(Me.CheckBoxPdfCntr)
        Me.TabPageForm.Controls.Add(Me.LabelPdf2Page)
        Me.TabPageForm.Controls.Add(Me.ComboBoxPdf2Page)
        Me.TabPageForm.Location = New System.Drawing.Point(4, 22)
        Me.TabPageForm.Name = "TabPageForm"
        Me.TabPageForm.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageForm.Size = New System.Drawing.Size(392, 194)
        Me.TabPageForm.TabIndex = 0
        Me.TabPageForm.Text = "フォーム"
        Me.TabPageForm.UseVisualStyleBackColor = True
        '
        'TabPageList
        '
        Me.TabPageList.Controls.Add(Me.LabelHomePosition2)
        Me.TabPageList.Controls.Add(Me.NumericUpDownHomePosition2)
        Me.TabPageList.Controls.Add(Me.LabelTakuNext)
        Me.TabPageList.Controls.Add(Me.ComboBoxTakuNext)
        Me.TabPageList.Location = New System.Drawing.Point(4, 22)
        Me.TabPageList.Name = "TabPageList"
        Me.TabPageList.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageList.Size = New System.Drawing.Size(392, 194)
        Me.TabPageList.TabIndex = 1
        Me.TabPageList.Text = "リスト"
        Me.TabPageList.UseVisualStyleBackColor = True
        '
        'TabPageText
        '
        Me.TabPageText.Controls.Add(Me.LabelLimitN)
        Me.TabPageText.Controls.Add(Me.NumericUpDownLimitN)
        Me.TabPageText.Controls.Add(Me.LabelLimitF)
        Me.TabPageText.Controls.Add(Me.NumericUpDownLimitF)
        Me.TabPageText.Controls.Add(Me.CheckBoxCurAuto)
        Me.TabPageText.Controls.Add(Me.CheckBoxTipDsp)
        Me.TabPageText.Location = New System.Drawing.Point(4, 22)
        Me.TabPageText.Name = "TabPageText"
        Me.TabPageText.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageText.Size = New System.Drawing.Size(392, 194)
        Me.TabPageText.TabIndex = 2
        Me.TabPageText.Text = "テキスト"
        Me.TabPageText.UseVisualStyleBackColor = True
        '
        'TabPagePic
        '
        Me.TabPagePic.Controls.Add(Me.CheckBoxChangeMDblClick)
        Me.TabPagePic.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePic.Name = "TabPagePic"
        Me.TabPagePic.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePic.Size = New System.Drawing.Size(392, 194)
        Me.TabPagePic.TabIndex = 3
        Me.TabPagePic.Text = "図面"
        Me.TabPagePic.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveSize
        '
        Me.CheckBoxSaveSize.AutoSize = True
        Me.CheckBoxSaveSize.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxSaveSize.Name = "CheckBoxSaveSize"
        Me.CheckBoxSaveSize.Size = New System.Drawing.Size(250, 16)
        Me.CheckBoxSaveSize.TabIndex = 0
        Me.CheckBoxSaveSize.Text = "終了時のウィンドウの位置と大きさを保存する"
        Me.CheckBoxSaveSize.UseVisualStyleBackColor = True
        '
        'CheckBoxFocusOnMouse
        '
        Me.CheckBoxFocusOnMouse.AutoSize = True
        Me.CheckBoxFocusOnMouse.Location = New System.Drawing.Point(12, 36)
        Me.CheckBoxFocusOnMouse.Name = "CheckBoxFocusOnMouse"
        Me.CheckBoxFocusOnMouse.Size = New System.Drawing.Size(230, 16)
        Me.CheckBoxFocusOnMouse.TabIndex = 1
        Me.CheckBoxFocusOnMouse.Text = "マウスを乗せた画面にフォーカスを移す"
        Me.CheckBoxFocusOnMouse.UseVisualStyleBackColor = True
        '
        'LabelDirLstIn
        '
        Me.LabelDirLstIn.AutoSize = True
        Me.LabelDirLstIn.Location = New System.Drawing.Point(12, 64)
        Me.LabelDirLstIn.Name = "LabelDirLstIn"
        Me.LabelDirLstIn.Size = New System.Drawing.Size(160, 12)
        Me.LabelDirLstIn.TabIndex = 2
        Me.LabelDirLstIn.Text = "リストファイルを開く時のフォルダ"
        '
        'TextBoxDirLstIn
        '
        Me.TextBoxDirLstIn.Location = New System.Drawing.Point(12, 80)
        Me.TextBoxDirLstIn.Name = "TextBoxDirLstIn"
        Me.TextBoxDirLstIn.Size = New System.Drawing.Size(290, 19)
        Me.TextBoxDirLstIn.TabIndex = 3
        '
        'ButtonDirLstIn
        '
        Me.ButtonDirLstIn.Location = New System.Drawing.Point(308, 78)
        Me.ButtonDirLstIn.Name = "ButtonDirLstIn"
        Me.ButtonDirLstIn.Size = New System.Drawing.Size(70, 23)
        Me.ButtonDirLstIn.TabIndex = 4
        Me.ButtonDirLstIn.Text = "参照..."
        Me.ButtonDirLstIn.UseVisualStyleBackColor = True
        '
        'CheckBoxPdfCntr
        '
        Me.CheckBoxPdfCntr.AutoSize = True
        Me.CheckBoxPdfCntr.Location = New System.Drawing.Point(12, 112)
        Me.CheckBoxPdfCntr.Name = "CheckBoxPdfCntr"
        Me.CheckBoxPdfCntr.Size = New System.Drawing.Size(250, 16)
        Me.CheckBoxPdfCntr.TabIndex = 5
        Me.CheckBoxPdfCntr.Text = "PDFの右画面に表示するページを指定する"
        Me.CheckBoxPdfCntr.UseVisualStyleBackColor = True
        '
        'LabelPdf2Page
        '
        Me.LabelPdf2Page.AutoSize = True
        Me.LabelPdf2Page.Location = New System.Drawing.Point(30, 139)
        Me.LabelPdf2Page.Name = "LabelPdf2Page"
        Me.LabelPdf2Page.Size = New System.Drawing.Size(77, 12)
        Me.LabelPdf2Page.TabIndex = 6
        Me.LabelPdf2Page.Text = "表示するページ"
        '
        'ComboBoxPdf2Page
        '
        Me.ComboBoxPdf2Page.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPdf2Page.FormattingEnabled = True
        Me.ComboBoxPdf2Page.Items.AddRange(New Object() {"1ページ目", "2ページ目", "最終ページ", "最終ページの前"})
        Me.ComboBoxPdf2Page.Location = New System.Drawing.Point(130, 136)
        Me.ComboBoxPdf2Page.Name = "ComboBoxPdf2Page"
        Me.ComboBoxPdf2Page.Size = New System.Drawing.Size(150, 20)
        Me.ComboBoxPdf2Page.TabIndex = 7
        '
        'LabelHomePosition2
        '
        Me.LabelHomePosition2.AutoSize = True
        Me.LabelHomePosition2.Location = New System.Drawing.Point(12, 14)
        Me.LabelHomePosition2.Name = "LabelHomePosition2"
        Me.LabelHomePosition2.Size = New System.Drawing.Size(300, 12)
        Me.LabelHomePosition2.TabIndex = 0
        Me.LabelHomePosition2.Text = "行の移動時、選択行を上から何行目に表示するか（0:指定しない）"
        '
        'NumericUpDownHomePosition2
        '
        Me.NumericUpDownHomePosition2.Location = New System.Drawing.Point(12, 32)
        Me.NumericUpDownHomePosition2.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownHomePosition2.Name = "NumericUpDownHomePosition2"
        Me.NumericUpDownHomePosition2.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownHomePosition2.TabIndex = 1
        '
        'LabelTakuNext
        '
        Me.LabelTakuNext.AutoSize = True
        Me.LabelTakuNext.Location = New System.Drawing.Point(12, 66)
        Me.LabelTakuNext.Name = "LabelTakuNext"
        Me.LabelTakuNext.Size = New System.Drawing.Size(120, 12)
        Me.LabelTakuNext.TabIndex = 2
        Me.LabelTakuNext.Text = "要否を選択した後の移動"
        '
        'ComboBoxTakuNext
        '
        Me.ComboBoxTakuNext.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTakuNext.FormattingEnabled = True
        Me.ComboBoxTakuNext.Items.AddRange(New Object() {"移動しない", "次の行へ移動する", "「不要」の時だけ次の行へ移動する"})
        Me.ComboBoxTakuNext.Location = New System.Drawing.Point(12, 84)
        Me.ComboBoxTakuNext.Name = "ComboBoxTakuNext"
        Me.ComboBoxTakuNext.Size = New System.Drawing.Size(260, 20)
        Me.ComboBoxTakuNext.TabIndex = 3
        '
        'LabelLimitN
        '
        Me.LabelLimitN.AutoSize = True
        Me.LabelLimitN.Location = New System.Drawing.Point(12, 14)
        Me.LabelLimitN.Name = "LabelLimitN"
        Me.LabelLimitN.Size = New System.Drawing.Size(300, 12)
        Me.LabelLimitN.TabIndex = 0
        Me.LabelLimitN.Text = "ハイライト前に確認する件数（普通）　0:確認しない"
        '
        'NumericUpDownLimitN
        '
        Me.NumericUpDownLimitN.Location = New System.Drawing.Point(12, 32)
        Me.NumericUpDownLimitN.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.NumericUpDownLimitN.Name = "NumericUpDownLimitN"
        Me.NumericUpDownLimitN.Size = New System.Drawing.Size(100, 19)
        Me.NumericUpDownLimitN.TabIndex = 1
        '
        'LabelLimitF
        '
        Me.LabelLimitF.AutoSize = True
        Me.LabelLimitF.Location = New System.Drawing.Point(12, 62)
        Me.LabelLimitF.Name = "LabelLimitF"
        Me.LabelLimitF.Size = New System.Drawing.Size(300, 12)
        Me.LabelLimitF.TabIndex = 2
        Me.LabelLimitF.Text = "ハイライト前に確認する件数（高速）　0:確認しない"
        '
        'NumericUpDownLimitF
        '
        Me.NumericUpDownLimitF.Location = New System.Drawing.Point(12, 80)
        Me.NumericUpDownLimitF.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.NumericUpDownLimitF.Name = "NumericUpDownLimitF"
        Me.NumericUpDownLimitF.Size = New System.Drawing.Size(100, 19)
        Me.NumericUpDownLimitF.TabIndex = 3
        '
        'CheckBoxCurAuto
        '
        Me.CheckBoxCurAuto.AutoSize = True
        Me.CheckBoxCurAuto.Location = New System.Drawing.Point(12, 114)
        Me.CheckBoxCurAuto.Name = "CheckBoxCurAuto"
        Me.CheckBoxCurAuto.Size = New System.Drawing.Size(330, 16)
        Me.CheckBoxCurAuto.TabIndex = 4
        Me.CheckBoxCurAuto.Text = "文字列の選択を番号（図１、特開…）まで自動で広げる"
        Me.CheckBoxCurAuto.UseVisualStyleBackColor = True
        '
        'CheckBoxTipDsp
        '
        Me.CheckBoxTipDsp.AutoSize = True
        Me.CheckBoxTipDsp.Location = New System.Drawing.Point(12, 138)
        Me.CheckBoxTipDsp.Name = "CheckBoxTipDsp"
        Me.CheckBoxTipDsp.Size = New System.Drawing.Size(330, 16)
        Me.CheckBoxTipDsp.TabIndex = 5
        Me.CheckBoxTipDsp.Text = "全文で右ボタンを押し続けると段落をポップアップ表示する"
        Me.CheckBoxTipDsp.UseVisualStyleBackColor = True
        '
        'CheckBoxChangeMDblClick
        '
        Me.CheckBoxChangeMDblClick.AutoSize = True
        Me.CheckBoxChangeMDblClick.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxChangeMDblClick.Name = "CheckBoxChangeMDblClick"
        Me.CheckBoxChangeMDblClick.Size = New System.Drawing.Size(300, 16)
        Me.CheckBoxChangeMDblClick.TabIndex = 0
        Me.CheckBoxChangeMDblClick.Text = "サムネイルの図面はダブルクリックで単一表示にする"
        Me.CheckBoxChangeMDblClick.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(266, 238)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'DialogOption
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(424, 279)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        CType(Me.NumericUpDownHomePosition2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownLimitN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownLimitF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageForm.ResumeLayout(False)
        Me.TabPageForm.PerformLayout()
        Me.TabPageList.ResumeLayout(False)
        Me.TabPageList.PerformLayout()
        Me.TabPageText.ResumeLayout(False)
        Me.TabPageText.PerformLayout()
        Me.TabPagePic.ResumeLayout(False)
        Me.TabPagePic.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageForm As System.Windows.Forms.TabPage
    Friend WithEvents TabPageList As System.Windows.Forms.TabPage
    Friend WithEvents TabPageText As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePic As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxSaveSize As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFocusOnMouse As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDirLstIn As System.Windows.Forms.Label
    Friend WithEvents TextBoxDirLstIn As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDirLstIn As System.Windows.Forms.Button
    Friend WithEvents CheckBoxPdfCntr As System.Windows.Forms.CheckBox
    Friend WithEvents LabelPdf2Page As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPdf2Page As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHomePosition2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownHomePosition2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTakuNext As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTakuNext As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLimitN As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLimitN As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelLimitF As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLimitF As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxCurAuto As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTipDsp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxChangeMDblClick As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
