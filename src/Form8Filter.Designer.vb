<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8Filter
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
        Me.components = New System.ComponentModel.Container()
        Me.ButtonOK1 = New System.Windows.Forms.Button()
        Me.RadioButtonAnd = New System.Windows.Forms.RadioButton()
        Me.RadioButtonOr = New System.Windows.Forms.RadioButton()
        Me.ContextMenuTextbox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_コピー = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_貼付 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_クリア = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelTxt = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxExcept2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxExcept1 = New System.Windows.Forms.ComboBox()
        Me.ButtonDel1Txt = New System.Windows.Forms.Button()
        Me.ComboBoxKeyWord2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxKeyWord1 = New System.Windows.Forms.ComboBox()
        Me.CheckBoxHighLight = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel1 = New System.Windows.Forms.Button()
        Me.LinkTxtHelp = New System.Windows.Forms.LinkLabel()
        Me.ComboBoxLimit2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxLimit1 = New System.Windows.Forms.ComboBox()
        Me.LinkLabelNoData2 = New System.Windows.Forms.LinkLabel()
        Me.CheckBoxNoData = New System.Windows.Forms.CheckBox()
        Me.PanelChk = New System.Windows.Forms.Panel()
        Me.ButtonDel2Chk = New System.Windows.Forms.Button()
        Me.ButtonCancel2 = New System.Windows.Forms.Button()
        Me.ButtonOK2 = New System.Windows.Forms.Button()
        Me.RadioButtonChkF = New System.Windows.Forms.RadioButton()
        Me.RadioButtonChkT = New System.Windows.Forms.RadioButton()
        Me.PanelNon = New System.Windows.Forms.Panel()
        Me.Labelメモ3 = New System.Windows.Forms.Label()
        Me.LabelInfo2 = New System.Windows.Forms.Label()
        Me.LabelInfo1 = New System.Windows.Forms.Label()
        Me.ComboBoxKind = New System.Windows.Forms.ComboBox()
        Me.ComboBoxPart = New System.Windows.Forms.ComboBox()
        Me.Label_FilterExisted = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label注意文1 = New System.Windows.Forms.Label()
        Me.PanelItm = New System.Windows.Forms.Panel()
        Me.CheckedListBoxItem = New System.Windows.Forms.CheckedListBox()
        Me.ButtonDel3Itm = New System.Windows.Forms.Button()
        Me.ButtonCancel3 = New System.Windows.Forms.Button()
        Me.ButtonOK3 = New System.Windows.Forms.Button()
        Me.Labelメモ7 = New System.Windows.Forms.Label()
        Me.Labelメモ8 = New System.Windows.Forms.Label()
        Me.Labelメモ9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContextMenuTextbox.SuspendLayout()
        Me.PanelTxt.SuspendLayout()
        Me.PanelChk.SuspendLayout()
        Me.PanelNon.SuspendLayout()
        Me.PanelItm.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK1
        '
        Me.ButtonOK1.Location = New System.Drawing.Point(4, 87)
        Me.ButtonOK1.Name = "ButtonOK1"
        Me.ButtonOK1.Size = New System.Drawing.Size(49, 23)
        Me.ButtonOK1.TabIndex = 8
        Me.ButtonOK1.Text = "OK"
        Me.ButtonOK1.UseVisualStyleBackColor = True
        '
        'RadioButtonAnd
        '
        Me.RadioButtonAnd.AutoSize = True
        Me.RadioButtonAnd.Checked = True
        Me.RadioButtonAnd.Location = New System.Drawing.Point(18, 36)
        Me.RadioButtonAnd.Name = "RadioButtonAnd"
        Me.RadioButtonAnd.Size = New System.Drawing.Size(43, 16)
        Me.RadioButtonAnd.TabIndex = 3
        Me.RadioButtonAnd.TabStop = True
        Me.RadioButtonAnd.Text = "And"
        Me.RadioButtonAnd.UseVisualStyleBackColor = True
        '
        'RadioButtonOr
        '
        Me.RadioButtonOr.AutoSize = True
        Me.RadioButtonOr.Location = New System.Drawing.Point(67, 36)
        Me.RadioButtonOr.Name = "RadioButtonOr"
        Me.RadioButtonOr.Size = New System.Drawing.Size(35, 16)
        Me.RadioButtonOr.TabIndex = 4
        Me.RadioButtonOr.Text = "Or"
        Me.RadioButtonOr.UseVisualStyleBackColor = True
        '
        'ContextMenuTextbox
        '
        Me.ContextMenuTextbox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_コピー, Me.ToolStripMenuItem_貼付, Me.ToolStripMenuItem_削除, Me.ToolStripSeparator1, Me.ToolStripMenuItem_クリア})
        Me.ContextMenuTextbox.Name = "ContextMenuText"
        Me.ContextMenuTextbox.ShowItemToolTips = False
        Me.ContextMenuTextbox.Size = New System.Drawing.Size(125, 98)
        '
        'ToolStripMenuItem_コピー
        '
        Me.ToolStripMenuItem_コピー.Name = "ToolStripMenuItem_コピー"
        Me.ToolStripMenuItem_コピー.ShortcutKeyDisplayString = ""
        Me.ToolStripMenuItem_コピー.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem_コピー.Text = "コピー"
        '
        'ToolStripMenuItem_貼付
        '
        Me.ToolStripMenuItem_貼付.Name = "ToolStripMenuItem_貼付"
        Me.ToolStripMenuItem_貼付.ShortcutKeyDisplayString = ""
        Me.ToolStripMenuItem_貼付.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem_貼付.Text = "貼り付け"
        '
        'ToolStripMenuItem_削除
        '
        Me.ToolStripMenuItem_削除.Name = "ToolStripMenuItem_削除"
        Me.ToolStripMenuItem_削除.ShortcutKeyDisplayString = ""
        Me.ToolStripMenuItem_削除.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem_削除.Text = "削除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(121, 6)
        '
        'ToolStripMenuItem_クリア
        '
        Me.ToolStripMenuItem_クリア.Name = "ToolStripMenuItem_クリア"
        Me.ToolStripMenuItem_クリア.ShortcutKeyDisplayString = " "
        Me.ToolStripMenuItem_クリア.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem_クリア.Text = "クリア"
        '
        'PanelTxt
        '
        Me.PanelTxt.Controls.Add(Me.Label6)
        Me.PanelTxt.Controls.Add(Me.Label5)
        Me.PanelTxt.Controls.Add(Me.ComboBoxExcept2)
        Me.PanelTxt.Controls.Add(Me.ComboBoxExcept1)
        Me.PanelTxt.Controls.Add(Me.ButtonDel1Txt)
        Me.PanelTxt.Controls.Add(Me.ComboBoxKeyWord2)
        Me.PanelTxt.Controls.Add(Me.ComboBoxKeyWord1)
        Me.PanelTxt.Controls.Add(Me.CheckBoxHighLight)
        Me.PanelTxt.Controls.Add(Me.ButtonCancel1)
        Me.PanelTxt.Controls.Add(Me.LinkTxtHelp)
        Me.PanelTxt.Controls.Add(Me.ComboBoxLimit2)
        Me.PanelTxt.Controls.Add(Me.ComboBoxLimit1)
        Me.PanelTxt.Controls.Add(Me.RadioButtonOr)
        Me.PanelTxt.Controls.Add(Me.RadioButtonAnd)
        Me.PanelTxt.Controls.Add(Me.ButtonOK1)
        Me.PanelTxt.Location = New System.Drawing.Point(0, 42)
        Me.PanelTxt.Name = "PanelTxt"
        Me.PanelTxt.Size = New System.Drawing.Size(429, 114)
        Me.PanelTxt.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(387, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "を除外"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(387, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "を除外"
        '
        'ComboBoxExcept2
        '
        Me.ComboBoxExcept2.ContextMenuStrip = Me.ContextMenuTextbox
        Me.ComboBoxExcept2.FormattingEnabled = True
        Me.ComboBoxExcept2.Location = New System.Drawing.Point(279, 54)
        Me.ComboBoxExcept2.Name = "ComboBoxExcept2"
        Me.ComboBoxExcept2.Size = New System.Drawing.Size(103, 20)
        Me.ComboBoxExcept2.TabIndex = 7
        '
        'ComboBoxExcept1
        '
        Me.ComboBoxExcept1.ContextMenuStrip = Me.ContextMenuTextbox
        Me.ComboBoxExcept1.FormattingEnabled = True
        Me.ComboBoxExcept1.Location = New System.Drawing.Point(279, 11)
        Me.ComboBoxExcept1.Name = "ComboBoxExcept1"
        Me.ComboBoxExcept1.Size = New System.Drawing.Size(102, 20)
        Me.ComboBoxExcept1.TabIndex = 2
        '
        'ButtonDel1Txt
        '
        Me.ButtonDel1Txt.Location = New System.Drawing.Point(325, 87)
        Me.ButtonDel1Txt.Name = "ButtonDel1Txt"
        Me.ButtonDel1Txt.Size = New System.Drawing.Size(78, 23)
        Me.ButtonDel1Txt.TabIndex = 11
        Me.ButtonDel1Txt.Text = "フィルタ解除"
        Me.ButtonDel1Txt.UseVisualStyleBackColor = True
        '
        'ComboBoxKeyWord2
        '
        Me.ComboBoxKeyWord2.ContextMenuStrip = Me.ContextMenuTextbox
        Me.ComboBoxKeyWord2.FormattingEnabled = True
        Me.ComboBoxKeyWord2.Location = New System.Drawing.Point(5, 54)
        Me.ComboBoxKeyWord2.Name = "ComboBoxKeyWord2"
        Me.ComboBoxKeyWord2.Size = New System.Drawing.Size(182, 20)
        Me.ComboBoxKeyWord2.TabIndex = 5
        '
        'ComboBoxKeyWord1
        '
        Me.ComboBoxKeyWord1.ContextMenuStrip = Me.ContextMenuTextbox
        Me.ComboBoxKeyWord1.FormattingEnabled = True
        Me.ComboBoxKeyWord1.Location = New System.Drawing.Point(4, 11)
        Me.ComboBoxKeyWord1.Name = "ComboBoxKeyWord1"
        Me.ComboBoxKeyWord1.Size = New System.Drawing.Size(183, 20)
        Me.ComboBoxKeyWord1.TabIndex = 0
        '
        'CheckBoxHighLight
        '
        Me.CheckBoxHighLight.AutoSize = True
        Me.CheckBoxHighLight.Location = New System.Drawing.Point(111, 91)
        Me.CheckBoxHighLight.Name = "CheckBoxHighLight"
        Me.CheckBoxHighLight.Size = New System.Drawing.Size(171, 16)
        Me.CheckBoxHighLight.TabIndex = 10
        Me.CheckBoxHighLight.Text = "フィルタ検索語のハイライト表示"
        Me.CheckBoxHighLight.UseVisualStyleBackColor = True
        '
        'ButtonCancel1
        '
        Me.ButtonCancel1.Location = New System.Drawing.Point(56, 87)
        Me.ButtonCancel1.Name = "ButtonCancel1"
        Me.ButtonCancel1.Size = New System.Drawing.Size(49, 23)
        Me.ButtonCancel1.TabIndex = 9
        Me.ButtonCancel1.Text = "Cancel"
        Me.ButtonCancel1.UseVisualStyleBackColor = True
        '
        'LinkTxtHelp
        '
        Me.LinkTxtHelp.AutoSize = True
        Me.LinkTxtHelp.Location = New System.Drawing.Point(305, 38)
        Me.LinkTxtHelp.Name = "LinkTxtHelp"
        Me.LinkTxtHelp.Size = New System.Drawing.Size(36, 12)
        Me.LinkTxtHelp.TabIndex = 12
        Me.LinkTxtHelp.TabStop = True
        Me.LinkTxtHelp.Text = "(Help)"
        '
        'ComboBoxLimit2
        '
        Me.ComboBoxLimit2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLimit2.FormattingEnabled = True
        Me.ComboBoxLimit2.Items.AddRange(New Object() {"を含む", "を含まない"})
        Me.ComboBoxLimit2.Location = New System.Drawing.Point(193, 54)
        Me.ComboBoxLimit2.Name = "ComboBoxLimit2"
        Me.ComboBoxLimit2.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxLimit2.TabIndex = 6
        '
        'ComboBoxLimit1
        '
        Me.ComboBoxLimit1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLimit1.FormattingEnabled = True
        Me.ComboBoxLimit1.Items.AddRange(New Object() {"を含む", "を含まない"})
        Me.ComboBoxLimit1.Location = New System.Drawing.Point(193, 11)
        Me.ComboBoxLimit1.Name = "ComboBoxLimit1"
        Me.ComboBoxLimit1.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxLimit1.TabIndex = 1
        '
        'LinkLabelNoData2
        '
        Me.LinkLabelNoData2.AutoSize = True
        Me.LinkLabelNoData2.Enabled = False
        Me.LinkLabelNoData2.Location = New System.Drawing.Point(366, 516)
        Me.LinkLabelNoData2.Name = "LinkLabelNoData2"
        Me.LinkLabelNoData2.Size = New System.Drawing.Size(37, 12)
        Me.LinkLabelNoData2.TabIndex = 6
        Me.LinkLabelNoData2.TabStop = True
        Me.LinkLabelNoData2.Text = "(詳細)"
        Me.LinkLabelNoData2.Visible = False
        '
        'CheckBoxNoData
        '
        Me.CheckBoxNoData.AutoSize = True
        Me.CheckBoxNoData.Enabled = False
        Me.CheckBoxNoData.Location = New System.Drawing.Point(138, 515)
        Me.CheckBoxNoData.Name = "CheckBoxNoData"
        Me.CheckBoxNoData.Size = New System.Drawing.Size(230, 16)
        Me.CheckBoxNoData.TabIndex = 5
        Me.CheckBoxNoData.Text = "テキスト表示用データのない文献を表示する"
        Me.CheckBoxNoData.UseVisualStyleBackColor = True
        Me.CheckBoxNoData.Visible = False
        '
        'PanelChk
        '
        Me.PanelChk.Controls.Add(Me.ButtonDel2Chk)
        Me.PanelChk.Controls.Add(Me.ButtonCancel2)
        Me.PanelChk.Controls.Add(Me.ButtonOK2)
        Me.PanelChk.Controls.Add(Me.RadioButtonChkF)
        Me.PanelChk.Controls.Add(Me.RadioButtonChkT)
        Me.PanelChk.Location = New System.Drawing.Point(0, 162)
        Me.PanelChk.Name = "PanelChk"
        Me.PanelChk.Size = New System.Drawing.Size(429, 107)
        Me.PanelChk.TabIndex = 2
        '
        'ButtonDel2Chk
        '
        Me.ButtonDel2Chk.Location = New System.Drawing.Point(325, 67)
        Me.ButtonDel2Chk.Name = "ButtonDel2Chk"
        Me.ButtonDel2Chk.Size = New System.Drawing.Size(78, 23)
        Me.ButtonDel2Chk.TabIndex = 4
        Me.ButtonDel2Chk.Text = "フィルタ解除"
        Me.ButtonDel2Chk.UseVisualStyleBackColor = True
        '
        'ButtonCancel2
        '
        Me.ButtonCancel2.Location = New System.Drawing.Point(56, 67)
        Me.ButtonCancel2.Name = "ButtonCancel2"
        Me.ButtonCancel2.Size = New System.Drawing.Size(49, 23)
        Me.ButtonCancel2.TabIndex = 3
        Me.ButtonCancel2.Text = "Cancel"
        Me.ButtonCancel2.UseVisualStyleBackColor = True
        '
        'ButtonOK2
        '
        Me.ButtonOK2.Location = New System.Drawing.Point(4, 67)
        Me.ButtonOK2.Name = "ButtonOK2"
        Me.ButtonOK2.Size = New System.Drawing.Size(49, 23)
        Me.ButtonOK2.TabIndex = 2
        Me.ButtonOK2.Text = "OK"
        Me.ButtonOK2.UseVisualStyleBackColor = True
        '
        'RadioButtonChkF
        '
        Me.RadioButtonChkF.AutoSize = True
        Me.RadioButtonChkF.Location = New System.Drawing.Point(29, 35)
        Me.RadioButtonChkF.Name = "RadioButtonChkF"
        Me.RadioButtonChkF.Size = New System.Drawing.Size(73, 16)
        Me.RadioButtonChkF.TabIndex = 1
        Me.RadioButtonChkF.Text = "チェックなし"
        Me.RadioButtonChkF.UseVisualStyleBackColor = True
        '
        'RadioButtonChkT
        '
        Me.RadioButtonChkT.AutoSize = True
        Me.RadioButtonChkT.Checked = True
        Me.RadioButtonChkT.Location = New System.Drawing.Point(29, 13)
        Me.RadioButtonChkT.Name = "RadioButtonChkT"
        Me.RadioButtonChkT.Size = New System.Drawing.Size(72, 16)
        Me.RadioButtonChkT.TabIndex = 0
        Me.RadioButtonChkT.TabStop = True
        Me.RadioButtonChkT.Text = "チェックあり"
        Me.RadioButtonChkT.UseVisualStyleBackColor = True
        '
        'PanelNon
        '
        Me.PanelNon.Controls.Add(Me.Labelメモ3)
        Me.PanelNon.Controls.Add(Me.LabelInfo2)
        Me.PanelNon.Controls.Add(Me.LabelInfo1)
        Me.PanelNon.Location = New System.Drawing.Point(0, 388)
        Me.PanelNon.Name = "PanelNon"
        Me.PanelNon.Size = New System.Drawing.Size(429, 107)
        Me.PanelNon.TabIndex = 4
        '
        'Labelメモ3
        '
        Me.Labelメモ3.AutoSize = True
        Me.Labelメモ3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Labelメモ3.Location = New System.Drawing.Point(131, 23)
        Me.Labelメモ3.Name = "Labelメモ3"
        Me.Labelメモ3.Size = New System.Drawing.Size(178, 12)
        Me.Labelメモ3.TabIndex = 0
        Me.Labelメモ3.Text = "【検討中】すぐに入力できた方が便利"
        Me.Labelメモ3.Visible = False
        '
        'LabelInfo2
        '
        Me.LabelInfo2.AutoSize = True
        Me.LabelInfo2.Location = New System.Drawing.Point(27, 11)
        Me.LabelInfo2.Name = "LabelInfo2"
        Me.LabelInfo2.Size = New System.Drawing.Size(17, 12)
        Me.LabelInfo2.TabIndex = 0
        Me.LabelInfo2.Text = "↑"
        '
        'LabelInfo1
        '
        Me.LabelInfo1.AutoSize = True
        Me.LabelInfo1.Location = New System.Drawing.Point(10, 35)
        Me.LabelInfo1.Name = "LabelInfo1"
        Me.LabelInfo1.Size = New System.Drawing.Size(136, 12)
        Me.LabelInfo1.TabIndex = 0
        Me.LabelInfo1.Text = "フィルタ項目をお選びください"
        '
        'ComboBoxKind
        '
        Me.ComboBoxKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKind.FormattingEnabled = True
        Me.ComboBoxKind.Items.AddRange(New Object() {"全文・書誌"})
        Me.ComboBoxKind.Location = New System.Drawing.Point(0, 5)
        Me.ComboBoxKind.Name = "ComboBoxKind"
        Me.ComboBoxKind.Size = New System.Drawing.Size(153, 20)
        Me.ComboBoxKind.TabIndex = 0
        '
        'ComboBoxPart
        '
        Me.ComboBoxPart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPart.FormattingEnabled = True
        Me.ComboBoxPart.Items.AddRange(New Object() {"全文・書誌"})
        Me.ComboBoxPart.Location = New System.Drawing.Point(159, 5)
        Me.ComboBoxPart.Name = "ComboBoxPart"
        Me.ComboBoxPart.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxPart.TabIndex = 1
        '
        'Label_FilterExisted
        '
        Me.Label_FilterExisted.AutoSize = True
        Me.Label_FilterExisted.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_FilterExisted.ForeColor = System.Drawing.Color.Red
        Me.Label_FilterExisted.Location = New System.Drawing.Point(3, 28)
        Me.Label_FilterExisted.Name = "Label_FilterExisted"
        Me.Label_FilterExisted.Size = New System.Drawing.Size(81, 12)
        Me.Label_FilterExisted.TabIndex = 7
        Me.Label_FilterExisted.Text = "☆フィルタ有無"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(159, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(164, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "←フィルタ対象をご選択ください"
        '
        'Label注意文1
        '
        Me.Label注意文1.AutoSize = True
        Me.Label注意文1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label注意文1.Location = New System.Drawing.Point(107, 28)
        Me.Label注意文1.Name = "Label注意文1"
        Me.Label注意文1.Size = New System.Drawing.Size(313, 11)
        Me.Label注意文1.TabIndex = 8
        Me.Label注意文1.Text = "「全文・書誌等フィルタ」で「テキストデータなし文献」をリストアップしません"
        '
        'PanelItm
        '
        Me.PanelItm.Controls.Add(Me.CheckedListBoxItem)
        Me.PanelItm.Controls.Add(Me.ButtonDel3Itm)
        Me.PanelItm.Controls.Add(Me.ButtonCancel3)
        Me.PanelItm.Controls.Add(Me.ButtonOK3)
        Me.PanelItm.Location = New System.Drawing.Point(0, 275)
        Me.PanelItm.Name = "PanelItm"
        Me.PanelItm.Size = New System.Drawing.Size(429, 107)
        Me.PanelItm.TabIndex = 3
        '
        'CheckedListBoxItem
        '
        Me.CheckedListBoxItem.CheckOnClick = True
        Me.CheckedListBoxItem.FormattingEnabled = True
        Me.CheckedListBoxItem.Location = New System.Drawing.Point(12, 2)
        Me.CheckedListBoxItem.MultiColumn = True
        Me.CheckedListBoxItem.Name = "CheckedListBoxItem"
        Me.CheckedListBoxItem.Size = New System.Drawing.Size(297, 102)
        Me.CheckedListBoxItem.TabIndex = 0
        Me.CheckedListBoxItem.ThreeDCheckBoxes = True
        '
        'ButtonDel3Itm
        '
        Me.ButtonDel3Itm.Location = New System.Drawing.Point(325, 67)
        Me.ButtonDel3Itm.Name = "ButtonDel3Itm"
        Me.ButtonDel3Itm.Size = New System.Drawing.Size(78, 23)
        Me.ButtonDel3Itm.TabIndex = 3
        Me.ButtonDel3Itm.Text = "フィルタ解除"
        Me.ButtonDel3Itm.UseVisualStyleBackColor = True
        '
        'ButtonCancel3
        '
        Me.ButtonCancel3.Location = New System.Drawing.Point(325, 38)
        Me.ButtonCancel3.Name = "ButtonCancel3"
        Me.ButtonCancel3.Size = New System.Drawing.Size(49, 23)
        Me.ButtonCancel3.TabIndex = 2
        Me.ButtonCancel3.Text = "Cancel"
        Me.ButtonCancel3.UseVisualStyleBackColor = True
        '
        'ButtonOK3
        '
        Me.ButtonOK3.Location = New System.Drawing.Point(325, 9)
        Me.ButtonOK3.Name = "ButtonOK3"
        Me.ButtonOK3.Size = New System.Drawing.Size(49, 23)
        Me.ButtonOK3.TabIndex = 1
        Me.ButtonOK3.Text = "OK"
        Me.ButtonOK3.UseVisualStyleBackColor = True
        '
        'Labelメモ7
        '
        Me.Labelメモ7.AutoSize = True
        Me.Labelメモ7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Labelメモ7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Labelメモ7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Labelメモ7.Location = New System.Drawing.Point(9, 517)
        Me.Labelメモ7.Name = "Labelメモ7"
        Me.Labelメモ7.Size = New System.Drawing.Size(116, 12)
        Me.Labelメモ7.TabIndex = 8
        Me.Labelメモ7.Text = "中止(設定のみ残す)→"
        Me.Labelメモ7.Visible = False
        '
        'Labelメモ8
        '
        Me.Labelメモ8.AutoSize = True
        Me.Labelメモ8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Labelメモ8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Labelメモ8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Labelメモ8.Location = New System.Drawing.Point(9, 534)
        Me.Labelメモ8.Name = "Labelメモ8"
        Me.Labelメモ8.Size = New System.Drawing.Size(227, 12)
        Me.Labelメモ8.TabIndex = 10
        Me.Labelメモ8.Text = "各パネルはShow時にパネル1の位置に移動する"
        Me.Labelメモ8.Visible = False
        '
        'Labelメモ9
        '
        Me.Labelメモ9.AutoSize = True
        Me.Labelメモ9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Labelメモ9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Labelメモ9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Labelメモ9.Location = New System.Drawing.Point(9, 552)
        Me.Labelメモ9.Name = "Labelメモ9"
        Me.Labelメモ9.Size = New System.Drawing.Size(160, 12)
        Me.Labelメモ9.TabIndex = 11
        Me.Labelメモ9.Text = "ウィンドウ高さはLoad時に狭くする"
        Me.Labelメモ9.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(228, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 11)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "←本当は、テキストフィルタ内に表示したかった"
        Me.Label1.Visible = False
        '
        'Form8Filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 573)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Labelメモ7)
        Me.Controls.Add(Me.Labelメモ9)
        Me.Controls.Add(Me.Label注意文1)
        Me.Controls.Add(Me.Labelメモ8)
        Me.Controls.Add(Me.PanelItm)
        Me.Controls.Add(Me.Label_FilterExisted)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LinkLabelNoData2)
        Me.Controls.Add(Me.PanelChk)
        Me.Controls.Add(Me.PanelTxt)
        Me.Controls.Add(Me.ComboBoxKind)
        Me.Controls.Add(Me.ComboBoxPart)
        Me.Controls.Add(Me.PanelNon)
        Me.Controls.Add(Me.CheckBoxNoData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(1000, 1700)
        Me.MinimumSize = New System.Drawing.Size(220, 170)
        Me.Name = "Form8Filter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "フィルタ"
        Me.TopMost = True
        Me.ContextMenuTextbox.ResumeLayout(False)
        Me.PanelTxt.ResumeLayout(False)
        Me.PanelTxt.PerformLayout()
        Me.PanelChk.ResumeLayout(False)
        Me.PanelChk.PerformLayout()
        Me.PanelNon.ResumeLayout(False)
        Me.PanelNon.PerformLayout()
        Me.PanelItm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK1 As System.Windows.Forms.Button
    Friend WithEvents RadioButtonAnd As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonOr As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripMenuItem_貼付 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_削除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_クリア As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelTxt As System.Windows.Forms.Panel
    Private WithEvents ContextMenuTextbox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_コピー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckBoxNoData As System.Windows.Forms.CheckBox
    Friend WithEvents PanelChk As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonChkF As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonChkT As System.Windows.Forms.RadioButton
    Friend WithEvents PanelNon As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxKind As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLimit1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLimit2 As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK2 As System.Windows.Forms.Button
    Friend WithEvents LabelInfo1 As System.Windows.Forms.Label
    Friend WithEvents LabelInfo2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPart As System.Windows.Forms.ComboBox
    Friend WithEvents LinkTxtHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonCancel1 As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel2 As System.Windows.Forms.Button
    Friend WithEvents Label_FilterExisted As System.Windows.Forms.Label
    Friend WithEvents LinkLabelNoData2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Labelメモ3 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHighLight As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxKeyWord2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxKeyWord1 As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonDel1Txt As System.Windows.Forms.Button
    Friend WithEvents ButtonDel2Chk As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label注意文1 As System.Windows.Forms.Label
    Friend WithEvents PanelItm As System.Windows.Forms.Panel
    Friend WithEvents CheckedListBoxItem As System.Windows.Forms.CheckedListBox
    Friend WithEvents ButtonDel3Itm As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel3 As System.Windows.Forms.Button
    Friend WithEvents ButtonOK3 As System.Windows.Forms.Button
    Friend WithEvents ComboBoxExcept2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxExcept1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Labelメモ7 As System.Windows.Forms.Label
    Friend WithEvents Labelメモ8 As System.Windows.Forms.Label
    Friend WithEvents Labelメモ9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
