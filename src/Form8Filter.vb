''' <summary>
''' Lets the user create, edit or delete one filter on Form1, the owning form, for one target at a
''' time: one of three full-text slots (A, B, C) or a visible column of Form1's DataGridView1. The
''' Shown handler reads Form1's current selection fields (iFilter_SelectingMode,
''' iFilter_SelectingCol, iFilter_SelectingABC) and fills ComboBoxKind and the index map
''' iComboKind_ColNum. It then shows the text, check or item panel and loads any filter already
''' stored in Form1.oFilter into it. Choosing another entry in ComboBoxKind writes Form1's selection
''' fields and calls the Shown handler again; iModeForm8 tells that second pass not to rebuild the
''' list. OK turns the visible panel into a Form1.FilterColumn and passes it to
''' FilterSettingForm8_Return; the OK, Cancel and delete handlers and FormClosing all call
''' Form1.FilterSettingForm8_Closed, and each of those paths clears the column map.
''' </summary>
Public Class Form8Filter
    'Form8Filterの動き
    'Form1のメニューからForm8が呼ばれる
    'Show()プロシージャーに飛ぶ、
    'Form8が閉じる時にForm1に終了を伝える
    'フォーム1がデータを更新

#Region "宣言"
    ''' <summary>
    ''' Which keyword combo last had focus: 1 for ComboBoxKeyWord1, 2 for ComboBoxKeyWord2. It is
    ''' set by the GotFocus handler and reset to 1 on every Shown pass.
    ''' </summary>
    Dim iSelectedTextBox As Integer = 1
    ''' <summary>
    ''' Maps each ComboBoxKind item index to a DataGridView1 column index, so both share one index.
    ''' Items 0 to 2 are the full-text slots and hold 0. Example: visible columns 1 and 4 give the
    ''' items A, B, C, col1, col4 and the array {0,0,0,1,4}. The array is emptied on every close
    ''' path and rebuilt only when the list is built.
    ''' </summary>
    Dim iComboKind_ColNum(-1) As Integer
    Private Const C_全文フィルタ開始INDEX As Integer = 0
    Private Const C_列フィルタ開始INDEX As Integer = 2
    ''' <summary>
    ''' Label shown in the item list in place of an empty cell value. The OK handler turns it back
    ''' into "" before storing the filter.
    ''' </summary>
    Private Const D_ITEM_空白セル As String = "(空白セル)"
    ''' <summary>
    ''' Head entry at index 0 of CheckedListBoxItem. Checking or unchecking it sets every item below
    ''' it; its own state is Indeterminate when those items are mixed.
    ''' </summary>
    Private Const D_ITEM_すべて選択 As String = "(すべて選択)"
    ''' <summary>
    ''' Lifecycle of the dialog. 表示なし is 0, 初回作成 is 1, 表示済み is 5 and 更新中 is 6. Tests of the form
    ''' "&lt;= 初回作成" therefore mean the kind list is being built from scratch.
    ''' </summary>
    Public Enum MODE8
        表示なし
        初回作成
        表示済み = 5
        更新中
    End Enum
    ''' <summary>
    ''' Starts at 表示なし and is reset to 表示なし in FormClosing, so the next Shown builds the lists again
    ''' from Form1's current grid.
    ''' </summary>
    Dim iModeForm8 As MODE8 = MODE8.表示なし
    Dim bSelectedFilter As Boolean = False
#End Region
#Region "フォームのload/show/hide/close 処理"
    ''' <summary>
    ''' Keeps the current width as the maximum width and caps the height at 184 pixels, so the
    ''' window can be made smaller but not taller.
    ''' </summary>
    Private Sub Form8Filter_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        'ウインドウサイズ調整
        Me.MaximumSize = New System.Drawing.Size(Me.Width, 184)
    End Sub
    Private Sub Form8Filter_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' First show, or show after a close, goes to 初回作成. A call from
        ' ComboBoxKind_SelectedIndexChanged arrives in 表示済み and goes to 更新中, which keeps the list
        ' and the user's choice in it. Any other state falls back to 初回作成. The handler ends by
        ' setting 表示済み.
        If iModeForm8 = MODE8.表示なし Then
            iModeForm8 = MODE8.初回作成
        ElseIf iModeForm8 = MODE8.表示済み Then
            iModeForm8 = MODE8.更新中
        Else
            iModeForm8 = MODE8.初回作成
        End If
        ' Owner must be a Form1 instance; every member used below is read from it.
        With CType(Owner, Form1)
            .bExistFilterForm = True
            ' Index into Form1.oFilter of the filter already set for the current target, or -1 if
            ' there is none. Column modes look it up by column number; full-text mode looks it up
            ' by slot number 1 to 3.
            Dim iPresentFilterNo As Integer
            Dim gsWk As String
            If .iFilter_SelectingMode = Form1.I_TARGET.検索項目未選択 Then
                iPresentFilterNo = -1
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.列内テキスト検索 Then
                iPresentFilterNo = .iFindFilterNo_Col(.iFilter_SelectingCol)
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.列内チェック検索 Then
                iPresentFilterNo = .iFindFilterNo_Col(.iFilter_SelectingCol)
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                iPresentFilterNo = .iFindFilterNo_Text(.iFilter_SelectingABC)
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.列内アイテム検索 Then
                iPresentFilterNo = .iFindFilterNo_Col(.iFilter_SelectingCol)
            Else
                iPresentFilterNo = -1
            End If

            '------------------------------
            '選択用コンポ初期化 全て
            iSelectedTextBox = 1
            Label_FilterExisted.Text = ""
            'パネル全てを上に上げる
            PanelChk.Top = PanelTxt.Top
            PanelItm.Top = PanelTxt.Top
            PanelNon.Top = PanelTxt.Top
            'Delボタン全てdisable
            ButtonDel1Txt.Enabled = False
            ButtonDel2Chk.Enabled = False
            ButtonDel3Itm.Enabled = False
            '------------------------------
            '------------------------------
            '選択用コンポ初期化 項目選択用コンボと列名
            If iModeForm8 <= MODE8.初回作成 Then
                'フィルタ項目選択コンボボックス(ComboBoxKind)にフィルタ項目設定
                ComboBoxKind.Items.Clear()
                'フィルタ設定済みの場合、"▼"を行頭に追加
                '全文・書誌等フィルタはまず追加
                If .iFindFilterNo_Text(1) >= 0 Then
                    ' A leading "▼" marks a slot that already has a filter, and a full-width space
                    ' keeps unmarked names aligned. ButtonDel_Click removes this first character
                    ' with Mid(...,2) to recognise the slot names, so the slot text must stay in
                    ' step with that handler.
                    gsWk = "▼" & "全文・書誌等フィルタ A "
                Else
                    gsWk = "　" & "全文・書誌等フィルタ A "
                End If
                ComboBoxKind.Items.Add(gsWk)
                If .iFindFilterNo_Text(2) >= 0 Then
                    gsWk = "▼" & "全文・書誌等フィルタ B "
                Else
                    gsWk = "　" & "全文・書誌等フィルタ B "
                End If
                ComboBoxKind.Items.Add(gsWk)
                If .iFindFilterNo_Text(3) >= 0 Then
                    gsWk = "▼" & "全文・書誌等フィルタ C "
                Else
                    gsWk = "　" & "全文・書誌等フィルタ C "
                End If
                ComboBoxKind.Items.Add(gsWk)

                ' While the mode is at or below 初回作成, this programmatic selection is ignored by
                ' ComboBoxKind_SelectedIndexChanged, so it does not start another Shown pass.
                ComboBoxKind.SelectedIndex = 0
                'ComboBoxの内容作成
                ComboBoxPart.Items.Clear()
                ' Index order matters: the OK handler maps index 0 to I_SCOPE.NON, 1 to 要約, 2 to
                ' 書誌, and 3 and 4 to the test scopes. The test items exist only while
                ' Form1.iTestMode is 要約フィルタ.
                ComboBoxPart.Items.Add("全文(書誌を除く)")
                ComboBoxPart.Items.Add("要約＋請求の範囲")
                ComboBoxPart.Items.Add("書誌")

                If Form1.iTestMode = Form1.TEST_MODE.要約フィルタ Then
                    ComboBoxPart.Items.Add("テスト・要約フィルタ")
                    ComboBoxPart.Items.Add("テスト・請求項フィルタ")
                End If
                ComboBoxPart.SelectedIndex = 0
                ' The part combo starts hidden; the full-text branch below shows it again.
                ComboBoxPart.Visible = False

                'その他列を追加
                For icol = 1 To (CType(Owner, Form1).DataGridView1.Columns.Count - 1)
                    '表示項目のみ 0は見出し列
                    If CType(Owner, Form1).DataGridView1.Columns(icol).Visible = True Then
                        ' Column 0 is skipped (the loop starts at 1) and hidden columns get no
                        ' entry. That is why iComboKind_ArrayNo can return -1 for a column that is
                        ' not visible.
                        gsWk = CType(Owner, Form1).DataGridView1.Columns(icol).HeaderText
                        'フィルタ設定済みの場合、"▼"を行頭に追加
                        If .iFindFilterNo_Col(icol) >= 0 Then
                            gsWk = "▼" & gsWk
                        Else
                            gsWk = "　" & gsWk
                        End If
                        ComboBoxKind.Items.Add(gsWk)
                        ' Grows the map so its last index equals the index of the item just added.
                        ' Example: with 3 slots and one column item, Count is 4, the array becomes
                        ' 0..3 and entry 3 gets icol.
                        ReDim Preserve iComboKind_ColNum(ComboBoxKind.Items.Count - 1)
                        iComboKind_ColNum(iComboKind_ColNum.Count - 1) = icol
                    End If
                Next
            End If
            '------------------------------

            'ハイライトチェックを反映
            If .bFilterHLight = True Then
                ' The checkbox mirrors Form1.bFilterHLight. The OK handler writes the value back
                ' only from the text panel.
                CheckBoxHighLight.Checked = True
            Else
                CheckBoxHighLight.Checked = False
            End If

            'NoData系 チェックの初期化 
            '.iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 以外Disable
            If .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                ' Highlight and "no data" options apply only to the full-text slots and are
                ' disabled for column filters.
                CheckBoxHighLight.Enabled = True
                CheckBoxNoData.Enabled = True
                LinkLabelNoData2.Enabled = True
            Else
                CheckBoxHighLight.Enabled = False
                CheckBoxNoData.Enabled = False
                LinkLabelNoData2.Enabled = False
            End If

            'テキストコンパネ初期化
            ComboBoxLimit1.SelectedIndex = 0
            ComboBoxLimit2.SelectedIndex = 0
            RadioButtonAnd.Checked = True
            CheckBoxNoData.Checked = False

            '選択項目によってフィルタ設定コンポーネント(パネル)を設定
            '列内チェックフィルタ
            If .iFilter_SelectingMode = Form1.I_TARGET.列内チェック検索 Then
                '選択項目によってパネル表示
                PanelChk.Visible = True
                PanelTxt.Visible = False
                PanelItm.Visible = False
                PanelNon.Visible = False
                ComboBoxKind.Visible = True
                ComboBoxPart.Visible = False

                'コンボボックスの選択項目をセット
                If iModeForm8 <= MODE8.初回作成 Then
                    ' Selects the entry whose map value is the target column, only while building;
                    ' in update mode the user's own choice is kept.
                    ComboBoxKind.SelectedIndex = iComboKind_ArrayNo(.iFilter_SelectingCol)
                End If
                If iPresentFilterNo >= 0 Then
                    '処理中のフィルタ設定が存在
                    If .oFilter(iPresentFilterNo).sWord1(0) = "チェックあり" Then
                        RadioButtonChkT.Checked = True
                        RadioButtonChkF.Checked = False
                    Else
                        RadioButtonChkT.Checked = False
                        RadioButtonChkF.Checked = True
                    End If
                    Label_FilterExisted.Text = "★フィルタ設定済み"
                    ButtonDel2Chk.Enabled = True
                Else
                    RadioButtonChkT.Checked = True
                    RadioButtonChkF.Checked = False
                End If

                '列内テキストフィルタ
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.列内テキスト検索 Or _
                    .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                '選択項目によって初期化していたコンボボックスのアイテム設定
                subSetComboWordInit()
                'パネル制御
                PanelChk.Visible = False
                PanelTxt.Visible = True
                PanelItm.Visible = False
                PanelNon.Visible = False
                If .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                    ComboBoxKind.Visible = True
                    ComboBoxPart.Visible = True
                Else
                    ComboBoxKind.Visible = True
                    ComboBoxPart.Visible = False
                End If

                If iPresentFilterNo >= 0 Then
                    '処理中のフィルタ設定が存在
                    'コンボボックス選択項目選択
                    If .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                        ' iTxN is the 1-based slot number, while the combo index is 0-based, so
                        ' slot 1 (A) is item 0.
                        ComboBoxKind.SelectedIndex = .oFilter(iPresentFilterNo).iTxN - 1
                        ' Only the three standard scopes are mapped back. A stored test scope
                        ' leaves ComboBoxPart at whatever index it already had.
                        If .oFilter(iPresentFilterNo).iScope = Form1.I_SCOPE.NON Then
                            ComboBoxPart.SelectedIndex = 0
                        ElseIf .oFilter(iPresentFilterNo).iScope = Form1.I_SCOPE.要約 Then
                            ComboBoxPart.SelectedIndex = 1
                        ElseIf .oFilter(iPresentFilterNo).iScope = Form1.I_SCOPE.書誌 Then
                            ComboBoxPart.SelectedIndex = 2
                        End If
                    ElseIf iModeForm8 <= MODE8.初回作成 Then
                        ComboBoxKind.SelectedIndex = iComboKind_ArrayNo(.iFilter_SelectingCol)
                    End If

                    ' Stored keyword arrays are turned back into editable text by
                    ' Form1.sFuncChgXmlToText_Keywords. The OK handler does the reverse with
                    ' sFuncChgTextToXml_Keywords.
                    ComboBoxKeyWord1.Text = .sFuncChgXmlToText_Keywords(.oFilter(iPresentFilterNo).sWord1)
                    ComboBoxKeyWord2.Text = .sFuncChgXmlToText_Keywords(.oFilter(iPresentFilterNo).sWord2)
                    ' A limit value of 1 maps to the first option and any other value to the
                    ' second, matching the OK handler, which writes 1 or 2.
                    If .oFilter(iPresentFilterNo).iLimit1 = 1 Then
                        ComboBoxLimit1.SelectedIndex = 0
                    Else
                        ComboBoxLimit1.SelectedIndex = 1
                    End If
                    If .oFilter(iPresentFilterNo).iLimit2 = 1 Then
                        ComboBoxLimit2.SelectedIndex = 0
                    Else
                        ComboBoxLimit2.SelectedIndex = 1
                    End If
                    ComboBoxExcept1.Text = .sFuncChgXmlToText_Keywords(.oFilter(iPresentFilterNo).sExcept1)
                    ComboBoxExcept2.Text = .sFuncChgXmlToText_Keywords(.oFilter(iPresentFilterNo).sExcept2)
                    ' iNoData uses inverted flags: 0 means the box is checked and 1 means it is
                    ' unchecked, the same encoding the OK handler writes.
                    If .oFilter(iPresentFilterNo).iNoData = 0 Then
                        CheckBoxNoData.Checked = True
                    Else
                        CheckBoxNoData.Checked = False
                    End If
                    If .oFilter(iPresentFilterNo).iAndOr = Form1.I_AND_OR.M_OR Then
                        RadioButtonOr.Checked = True
                    Else
                        RadioButtonAnd.Checked = True
                    End If

                    Label_FilterExisted.Text = "★フィルタ設定あり"
                    ButtonDel1Txt.Enabled = True
                Else
                    If .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索 Then
                        ' No stored filter yet: select the slot given by iFilter_SelectingABC,
                        ' which is 1 to 3, so the index is 0 to 2.
                        ComboBoxKind.SelectedIndex = .iFilter_SelectingABC - 1
                    ElseIf iModeForm8 <= MODE8.初回作成 Then
                        ComboBoxKind.SelectedIndex = iComboKind_ArrayNo(.iFilter_SelectingCol)

                    End If
                    ComboBoxPart.SelectedIndex = 0
                    'テキストフィルタ用コンポーネントをセット
                End If

                '列内アイテムフィルタ
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.列内アイテム検索 Then
                'コンポ表示制御
                PanelChk.Visible = False
                PanelTxt.Visible = False
                PanelItm.Visible = True
                PanelNon.Visible = False
                ComboBoxKind.Visible = True
                ComboBoxPart.Visible = False
                If iModeForm8 <= MODE8.初回作成 Then
                    ComboBoxKind.SelectedIndex = iComboKind_ArrayNo(.iFilter_SelectingCol)
                End If

                'アイテム抽出
                Dim iCol As Integer
                Dim iRow As Integer
                ' The scanned column comes from the current combo choice through the map, not from
                ' iFilter_SelectingCol directly.
                iCol = iComboKind_ColNum(ComboBoxKind.SelectedIndex)

                Dim sTempHeader As String
                Dim sTempDatas() As String
                Dim iAryEndNo As Integer = -1
                ReDim sTempDatas(-1)
                ' Only rows that are visible, meaning not hidden by other filters, add values, so
                ' the list offers only values the user can currently see.
                For iRow = 0 To CType(Owner, Form1).DataGridView1.Rows.Count - 1
                    If CType(Owner, Form1).DataGridView1.Rows(iRow).Visible Then
                        'フィルタ条件外の行は表示しないので、除外する
                        gsWk = CType(CType(Owner, Form1).DataGridView1.Item(iCol, iRow).Value, String)
                        'その列が「属性用リスト」か「ふりがな」のような複数項目を含む列かを判別
                        sTempHeader = CType(Owner, Form1).DataGridView1.Columns(iCol).HeaderText
                        ' A cell holding Nothing is treated as "", which later becomes the 空白セル
                        ' entry.
                        If gsWk Is Nothing Then gsWk = ""
                        'テキストを分解し、各行への項目を判別する
                        Dim sTempDatas2() As Object
                        ' Headers starting with "[" hold several bracketed items in one cell and
                        ' are split; "要否" and all other columns keep the whole cell as one value.
                        ' Split example: "[a][b]" becomes "[a]][[b]" after Replace, and Split on
                        ' "][" gives "[a]" and "[b]" with their brackets kept.
                        If sTempHeader = "要否" Then
                            ReDim sTempDatas2(0)
                            sTempDatas2(0) = gsWk
                        ElseIf Mid(sTempHeader, 1, 1) = "[" Then
                            gsWk = Replace(gsWk, "][", "]][[")
                            sTempDatas2 = Split(gsWk, "][")

                        Else
                            ReDim sTempDatas2(0)
                            sTempDatas2(0) = gsWk
                        End If
                        '1欄が複数項目ならば、複数項目それぞれについて判定する
                        For ict2 = 0 To sTempDatas2.Length - 1
                            ' Linear search against the values found so far; a match stops the
                            ' search early by moving the loop counter to its last value.
                            Dim bNew As Boolean = True
                            For ict3 = 0 To sTempDatas.Length - 1
                                If sTempDatas2(ict2) = sTempDatas(ict3) Then
                                    '重複項目は登録せず
                                    bNew = False
                                    ict3 = sTempDatas.Length - 1
                                End If
                            Next
                            If bNew = True Then
                                iAryEndNo = iAryEndNo + 1
                                ReDim Preserve sTempDatas(iAryEndNo)
                                sTempDatas(iAryEndNo) = sTempDatas2(ict2)
                            End If
                        Next
                    End If
                Next
                'ソートして、CheckedListBoxItem にセット
                Array.Sort(sTempDatas)

                ' After sorting, the single possible "" value (duplicates were already removed) is
                ' first. It is moved out and the label put at the end. Example: {"", "x", "y"}
                ' becomes {"x", "y", "(空白セル)"}.
                If sTempDatas.Count >= 1 Then
                    If sTempDatas(0) = "" Then
                        For ict4 = 0 To sTempDatas.Count - 1 - 1
                            sTempDatas(ict4) = sTempDatas(ict4 + 1)
                        Next
                        sTempDatas(sTempDatas.Count - 1) = D_ITEM_空白セル
                    End If
                End If

                ' Every value starts checked, so with no stored filter the list begins as "all
                ' selected".
                CheckedListBoxItem.Items.Clear()
                'すべてのアイテムを選択 を追加し、発見した特徴語を列挙
                CheckedListBoxItem.Items.Add(D_ITEM_すべて選択, CheckState.Checked)
                For i = 0 To sTempDatas.Count() - 1
                    CheckedListBoxItem.Items.Add(sTempDatas(i), CheckState.Checked)
                Next

                If iPresentFilterNo >= 0 Then
                    '処理中のフィルタ設定が存在
                    'フィルタ設定あり、フィルタ設定あり用のパネルに設定値を反映
                    Dim iFilterNo2 As String
                    ' With a stored filter, each item is checked only when its text is in sWord1;
                    ' a stored "" matches the 空白セル label. The head entry's result is replaced by
                    ' CheckedListBoxItem_SetAllSelectMode just after.
                    iFilterNo2 = .iFindFilterNo_Col(iComboKind_ColNum(ComboBoxKind.SelectedIndex))
                    If iFilterNo2 >= 0 Then
                        Label_FilterExisted.Text = "★フィルタ設定済み"
                        ButtonDel3Itm.Enabled = True
                        For ict2 = 0 To CheckedListBoxItem.Items.Count - 1

                            Dim bCheck As Boolean = False
                            For ict3 = 0 To .oFilter(iPresentFilterNo).sWord1.Count - 1
                                If .oFilter(iPresentFilterNo).sWord1(ict3) = CheckedListBoxItem.Items(ict2).ToString Then
                                    bCheck = True
                                    ict3 = .oFilter(iPresentFilterNo).sWord1.Count - 1
                                ElseIf .oFilter(iPresentFilterNo).sWord1(ict3) = "" And CheckedListBoxItem.Items(ict2).ToString = D_ITEM_空白セル Then
                                    bCheck = True
                                    ict3 = .oFilter(iPresentFilterNo).sWord1.Count - 1
                                End If
                            Next
                            CheckedListBoxItem.SetItemChecked(ict2, bCheck)
                        Next
                    End If

                End If
                ' Recomputes the head entry from the items just restored, then enables or disables
                ' OK to match.
                CheckedListBoxItem_SetAllSelectMode()
                CheckedListBoxItem_SetOkButton()

                '未選択 なにかを選択してください
            ElseIf .iFilter_SelectingMode = Form1.I_TARGET.検索項目未選択 Then
                PanelChk.Visible = False
                PanelTxt.Visible = False
                PanelItm.Visible = False
                PanelNon.Visible = True
                ComboBoxKind.Visible = True
                ComboBoxPart.Visible = False
                ' No target chosen yet: clear the selection and show the prompt text in the
                ' combo's edit area.
                ComboBoxKind.SelectedIndex = -1
                ComboBoxKind.SelectedText = "★お選びください"
            End If
        End With
        ' Marks the dialog as shown, so the next kind change takes the update path and keeps the
        ' list.
        iModeForm8 = MODE8.表示済み
    End Sub
    ''' <summary>
    ''' Returns the first ComboBoxKind index whose map value equals the given column, or -1 if the
    ''' column has no entry (for example a hidden column). Moving ict to the last index after a
    ''' match ends the loop.
    ''' </summary>
    Public Function iComboKind_ArrayNo(ByVal iArgColNo As Integer) As Integer
        Dim ict As Integer
        iComboKind_ArrayNo = -1
        For ict = 0 To iComboKind_ColNum.Count - 1
            If iComboKind_ColNum(ict) = iArgColNo Then
                iComboKind_ArrayNo = ict
                ict = iComboKind_ColNum.Count - 1
            End If
        Next
    End Function
    Private Sub Form8Filter_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Tells Form1 the dialog has closed, then resets the mode and the map so the next Shown
        ' starts again from scratch.
        CType(Owner, Form1).FilterSettingForm8_Closed()
        iModeForm8 = MODE8.表示なし
        ReDim iComboKind_ColNum(-1)
    End Sub
#End Region
#Region "フォームからのアクション"
    ''ボタンクリック：更新
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK1.Click _
                                                                       , ButtonOK2.Click _
                                                                       , ButtonOK3.Click
        ' Builds one FilterColumn from whichever panel is visible. bFilterExist tells Form1
        ' whether the result is a real filter or an empty one.
        Dim bFilterExist As Boolean = False
        Dim f_column As Form1.FilterColumn
        Dim sErro As String = ""
        With CType(Owner, Form1)
            ' Text panel with nothing chosen in the kind combo: record a message and build an
            ' empty filter. The message stops the dialog from closing at the end.
            If PanelTxt.Visible = True And ComboBoxKind.SelectedIndex < 0 Then
                sErro = sErro & "フィルタ項目をご選択ください"
                ReDim f_column.sWord1(-1)
                f_column.iLimit1 = 1
                ReDim f_column.sWord2(-1)
                f_column.iLimit2 = 1
                f_column.iScope = .iFilter_SelectingMode
                f_column.iDatType = Form1.I_TYPE.テキスト列
                f_column.iAndOr = Form1.I_AND_OR.M_AND
                ReDim f_column.sExcept1(-1)
                ReDim f_column.sExcept2(-1)
                f_column.iCol = Nothing
                f_column.iNoData = Nothing
                bFilterExist = False
            ElseIf PanelTxt.Visible = True Then
                ' Each of the four keyword fields is checked by Form1.sFuncCheck_Keywords; the
                ' messages are joined, and any message at all prevents the result from being
                ' returned.
                sErro = sErro & .sFuncCheck_Keywords(ComboBoxKeyWord1.Text)
                f_column.sWord1 = .sFuncChgTextToXml_Keywords(ComboBoxKeyWord1.Text)
                If ComboBoxLimit1.SelectedIndex = 0 Then
                    f_column.iLimit1 = 1
                Else
                    f_column.iLimit1 = 2
                End If
                sErro = sErro & .sFuncCheck_Keywords(ComboBoxExcept1.Text)
                f_column.sExcept1 = .sFuncChgTextToXml_Keywords(ComboBoxExcept1.Text)

                sErro = sErro & .sFuncCheck_Keywords(ComboBoxKeyWord2.Text)
                f_column.sWord2 = .sFuncChgTextToXml_Keywords(ComboBoxKeyWord2.Text)
                If ComboBoxLimit2.SelectedIndex = 0 Then
                    f_column.iLimit2 = 1
                Else
                    f_column.iLimit2 = 2
                End If
                sErro = sErro & .sFuncCheck_Keywords(ComboBoxExcept2.Text)
                f_column.sExcept2 = .sFuncChgTextToXml_Keywords(ComboBoxExcept2.Text)
                'keywordsをログに記録
                subLogRec(ComboBoxKeyWord1.Text, ComboBoxExcept1.Text, ComboBoxKeyWord2.Text, ComboBoxExcept2.Text)

                ' Items 0 to 2 are the full-text slots: slot number = index + 1, data type 公報データ,
                ' column 0, scope from ComboBoxPart. Any other item is a text filter on the mapped
                ' grid column.
                If ComboBoxKind.Visible = True And ComboBoxKind.SelectedIndex <= 2 Then
                    f_column.iTxN = ComboBoxKind.SelectedIndex + 1
                    If ComboBoxPart.SelectedIndex = 0 Then
                        f_column.iScope = Form1.I_SCOPE.NON
                    ElseIf ComboBoxPart.SelectedIndex = 1 Then
                        f_column.iScope = Form1.I_SCOPE.要約
                    ElseIf ComboBoxPart.SelectedIndex = 2 Then
                        f_column.iScope = Form1.I_SCOPE.書誌
                    ElseIf ComboBoxPart.SelectedIndex = 3 Then
                        f_column.iScope = Form1.I_SCOPE.テスト要約フィルタ
                    ElseIf ComboBoxPart.SelectedIndex = 4 Then
                        f_column.iScope = Form1.I_SCOPE.テスト請求項フィルタ
                    Else
                        f_column.iScope = Form1.I_SCOPE.NON
                    End If
                    f_column.iDatType = Form1.I_TYPE.公報データ
                    f_column.iCol = 0
                Else
                    f_column.iScope = Form1.I_SCOPE.NON
                    f_column.iDatType = Form1.I_TYPE.テキスト列
                    f_column.iCol = iComboKind_ColNum(ComboBoxKind.SelectedIndex)
                End If
                If RadioButtonAnd.Checked = True Then
                    f_column.iAndOr = Form1.I_AND_OR.M_AND
                Else
                    f_column.iAndOr = Form1.I_AND_OR.M_OR
                End If
                ' Same inverted encoding used when loading: checked is stored as 0, unchecked as
                ' 1.
                If CheckBoxNoData.Checked = True Then
                    f_column.iNoData = 0
                Else
                    f_column.iNoData = 1
                End If
                '-------------------------------------------------------------------
                'ハイライト指定を反映
                If CheckBoxHighLight.Checked = True Then
                    ' Saves the highlight choice to Form1 before it is read back just below.
                    .bFilterHLight = True
                Else
                    .bFilterHLight = False
                End If
                ' With highlighting on and a full-text slot chosen, the filter's words are merged
                ' into Form1's keyword list 7 and its except words into erase list 0. The display
                ' is then highlighted again.
                If oForm1.bFilterHLight = True AndAlso (ComboBoxKind.Visible = True And ComboBoxKind.SelectedIndex <= 2) Then
                    Dim sTemp1 As String = ""
                    Dim iTempi As Integer
                    Dim sTempWord As String
                    Dim iTempMyColor As Color
                    Dim iBackColor As Color
                    Dim iEraseBackColor As Color
                    Dim iMyColor As Color
                    Dim sTemp2 As String
                    Form1.subKeyWord_Get(7, sTemp1, iTempMyColor, iBackColor)
                    ' Adds a closing CRLF if one is missing, so each appended word starts on its
                    ' own line.
                    If Len(sTemp1) >= 2 Then
                        If Mid(sTemp1, Len(sTemp1) - 1, 2) <> vbCrLf Then
                            sTemp1 = sTemp1 & vbCrLf
                        End If
                    End If
                    ' Adding a CRLF in front means every entry, including the first, has CRLF on
                    ' both sides. The InStr test below then matches whole lines only. Example: the
                    ' list "ab"+CRLF does not contain CRLF+"a"+CRLF, so "a" is appended.
                    sTemp2 = vbCrLf & sTemp1
                    For iTempi = 0 To f_column.sWord1.Count - 1
                        ' Surrounding double quotes are trimmed, so a quoted phrase is registered
                        ' without its quotes.
                        sTempWord = f_column.sWord1(iTempi).Trim(Chr(34))
                        If InStr(sTemp2, vbCrLf & sTempWord & vbCrLf) = 0 Then
                            'キーワード登録がなく、条件の文字列が登録なしの場合登録
                            sTemp1 = sTemp1 & sTempWord & vbCrLf
                            sTemp2 = vbCrLf & sTemp1
                        End If
                    Next
                    For iTempi = 0 To f_column.sWord2.Count - 1
                        sTempWord = f_column.sWord2(iTempi).Trim(Chr(34))
                        If InStr(sTemp2, vbCrLf & sTempWord & vbCrLf) = 0 Then
                            'キーワード登録がなく、条件の文字列が登録なしの場合登録
                            sTemp1 = sTemp1 & sTempWord & vbCrLf
                            sTemp2 = vbCrLf & sTemp1
                        End If
                    Next

                    Form1.subKeyWord_Set(7, sTemp1, iTempMyColor, iBackColor)

                    ' Same merge as above, this time for the except words and erase list 0.
                    Form1.subKeyErase_Get(0, sTemp1, iEraseBackColor, iMyColor)
                    If Len(sTemp1) >= 2 Then
                        If Mid(sTemp1, Len(sTemp1) - 1, 2) <> vbCrLf Then
                            sTemp1 = sTemp1 & vbCrLf
                        End If
                    End If
                    sTemp2 = vbCrLf & sTemp1
                    '--- ここからは許可条件　除外条件 
                    For iTempi = 0 To f_column.sExcept1.Count - 1
                        sTempWord = f_column.sExcept1(iTempi).Trim(Chr(34))
                        If InStr(sTemp2, vbCrLf & sTempWord & vbCrLf) = 0 Then
                            'キーワード登録がなく、条件の文字列が登録なしの場合登録
                            sTemp1 = sTemp1 & sTempWord & vbCrLf
                            sTemp2 = vbCrLf & sTemp1
                        End If
                    Next
                    For iTempi = 0 To f_column.sExcept2.Count - 1
                        sTempWord = f_column.sExcept2(iTempi).Trim(Chr(34))
                        If InStr(sTemp2, vbCrLf & sTempWord & vbCrLf) = 0 Then
                            'キーワード登録がなく、条件の文字列が登録なしの場合登録
                            sTemp1 = sTemp1 & sTempWord & vbCrLf
                            sTemp2 = vbCrLf & sTemp1
                        End If
                    Next
                    Form1.subKeyErase_Set(0, sTemp1)
                    oForm1.subKeyWord_HighLight()
                End If

                '-------------------------------------------------------------------
                If f_column.sWord1.Count = 0 And f_column.sWord2.Count = 0 Then
                    ' A text filter counts as existing only if it has at least one include word;
                    ' except words alone give an empty filter.
                    bFilterExist = False
                Else
                    bFilterExist = True
                End If
            ElseIf PanelChk.Visible = True Then
                ' Check filter: one word, "チェックあり" or "チェックなし", on the column currently selected
                ' in Form1.
                f_column.iScope = .iFilter_SelectingMode
                f_column.iDatType = Form1.I_TYPE.チェック列
                ReDim f_column.sWord1(0)
                If RadioButtonChkT.Checked = True Then
                    f_column.sWord1(0) = "チェックあり"
                Else
                    f_column.sWord1(0) = "チェックなし"
                End If
                f_column.iLimit1 = 1
                ReDim f_column.sWord2(-1)
                f_column.iLimit2 = 1
                f_column.iAndOr = Form1.I_AND_OR.M_AND
                ReDim f_column.sExcept1(-1)
                ReDim f_column.sExcept2(-1)
                f_column.iCol = .iFilter_SelectingCol
                f_column.iNoData = 0
                bFilterExist = True
            ElseIf PanelItm.Visible = True Then
                f_column.iScope = .iFilter_SelectingMode
                f_column.iDatType = Form1.I_TYPE.アイテム列
                Dim sWriteWord1 As String = ""
                Dim ict As Integer
                ReDim f_column.sWord1(-1)
                ' Starts at 1 to skip the head entry. Every checked item is appended to sWord1,
                ' with the 空白セル label stored as "". Example: head, "x" checked, "(空白セル)" checked
                ' gives sWord1 = {"x", ""}.
                For ict = 1 To CheckedListBoxItem.Items.Count - 1
                    If CheckedListBoxItem.GetItemChecked(ict) = True Then
                        Dim sTempItem As String
                        ReDim Preserve f_column.sWord1(f_column.sWord1.Count())
                        sTempItem = CheckedListBoxItem.Items(ict)
                        If sTempItem = D_ITEM_空白セル Then
                            sTempItem = ""
                        End If

                        f_column.sWord1(f_column.sWord1.Count() - 1) = sTempItem

                    End If
                Next

                f_column.iLimit1 = 1
                ReDim f_column.sWord2(-1)
                f_column.iLimit2 = 1
                f_column.iAndOr = Form1.I_AND_OR.M_AND
                f_column.iCol = .iFilter_SelectingCol
                f_column.iNoData = 0

                ReDim f_column.sExcept1(-1)
                ReDim f_column.sExcept2(-1)
                bFilterExist = True
            Else
                ' "No target" panel: an empty filter reported as not existing.
                ReDim f_column.sWord1(-1)
                f_column.iLimit1 = 1
                ReDim f_column.sWord2(-1)
                f_column.iLimit2 = 1
                f_column.iScope = .iFilter_SelectingMode
                f_column.iDatType = Form1.I_TYPE.テキスト列
                f_column.iAndOr = Form1.I_AND_OR.M_AND
                f_column.iCol = Nothing
                f_column.iNoData = Nothing
                ReDim f_column.sExcept1(-1)
                ReDim f_column.sExcept2(-1)
                bFilterExist = False
            End If
            ' Only a result without messages goes back to Form1, after which the dialog closes.
            ' Otherwise the messages are shown and the dialog stays open for correction.
            If sErro = "" Then

                .FilterSettingForm8_Return(bFilterExist, f_column)
                .FilterSettingForm8_Closed()
                Me.Close()
                ReDim iComboKind_ColNum(-1)
            Else
                MsgBox(sErro, MsgBoxStyle.Information, "ご確認下さい")
            End If
        End With
    End Sub
    '最近のフィルタキーワードのログ記録
    Sub subLogRec(ByVal sArgWord1 As String _
                  , ByVal sArgExcept1 As String _
                  , ByVal sArgWord2 As String _
                  , ByVal sArgExcept2 As String)
        ' Updates four most-recent-first history arrays held by Form1 and refreshes the matching
        ' dropdowns. The arrays keep their length, so the oldest entry drops off the end.
        With CType(Owner, Form1)
            Dim ict As Integer
            Dim ict2 As Integer
            Dim ict_goto As Integer
            ' Empty fields leave their history unchanged.
            If sArgWord1 <> "" Then

                ' If the word is already in the history, it is removed by shifting later entries
                ' left and blanking the last slot, so it cannot appear twice.
                For ict = 0 To .sLogFilterWord1.Count - 1
                    If .sLogFilterWord1(ict) = sArgWord1 Then
                        For ict2 = ict + 1 To .sLogFilterWord1.Count - 1
                            .sLogFilterWord1(ict2 - 1) = .sLogFilterWord1(ict2)
                        Next
                        .sLogFilterWord1(.sLogFilterWord1.Count - 1) = ""
                        ict = .sLogFilterWord1.Count - 1
                    End If
                Next

                ' Shifts every entry right by one, dropping the last, and puts the new word at
                ' index 0. Example: {"a","b","c"} with "b" becomes {"a","c",""}, then
                ' {"a","a","c"}, then {"b","a","c"}.
                For ict2 = .sLogFilterWord1.Count - 1 To 1 Step -1
                    .sLogFilterWord1(ict2) = .sLogFilterWord1(ict2 - 1)
                Next
                .sLogFilterWord1(0) = sArgWord1

                ' Rebuilds the dropdown from the updated history so it shows the new order right
                ' away.
                ComboBoxKeyWord1.Items.Clear()
                For ict_goto = 0 To .sLogFilterWord1.Count - 1
                    ComboBoxKeyWord1.Items.Add(.sLogFilterWord1(ict_goto))
                Next

            End If
            ' Same move-to-front update, for the first except field.
            If sArgExcept1 <> "" Then

                For ict = 0 To .sLogFilterExcept1.Count - 1
                    If .sLogFilterExcept1(ict) = sArgExcept1 Then
                        For ict2 = ict + 1 To .sLogFilterExcept1.Count - 1
                            .sLogFilterExcept1(ict2 - 1) = .sLogFilterExcept1(ict2)
                        Next
                        .sLogFilterExcept1(.sLogFilterExcept1.Count - 1) = ""
                        ict = .sLogFilterExcept1.Count - 1
                    End If
                Next

                For ict2 = .sLogFilterExcept1.Count - 1 To 1 Step -1
                    .sLogFilterExcept1(ict2) = .sLogFilterExcept1(ict2 - 1)
                Next
                .sLogFilterExcept1(0) = sArgExcept1

                ComboBoxExcept1.Items.Clear()
                For ict_goto = 0 To .sLogFilterExcept1.Count - 1
                    ComboBoxExcept1.Items.Add(.sLogFilterExcept1(ict_goto))
                Next

            End If
            ' Same move-to-front update, for the second keyword field.
            If sArgWord2 <> "" Then

                For ict = 0 To .sLogFilterWord2.Count - 1
                    If .sLogFilterWord2(ict) = sArgWord2 Then
                        For ict2 = ict + 1 To .sLogFilterWord2.Count - 1
                            .sLogFilterWord2(ict2 - 1) = .sLogFilterWord2(ict2)
                        Next
                        .sLogFilterWord2(.sLogFilterWord2.Count - 1) = ""
                        ict = .sLogFilterWord2.Count - 1
                    End If
                Next

                For ict2 = .sLogFilterWord2.Count - 1 To 1 Step -1
                    .sLogFilterWord2(ict2) = .sLogFilterWord2(ict2 - 1)
                Next
                .sLogFilterWord2(0) = sArgWord2

                ComboBoxKeyWord2.Items.Clear()
                For ict_goto = 0 To .sLogFilterWord2.Count - 1
                    ComboBoxKeyWord2.Items.Add(.sLogFilterWord2(ict_goto))
                Next

            End If
            ' Same move-to-front update, for the second except field.
            If sArgExcept2 <> "" Then

                For ict = 0 To .sLogFilterExcept2.Count - 1
                    If .sLogFilterExcept2(ict) = sArgExcept2 Then
                        For ict2 = ict + 1 To .sLogFilterExcept2.Count - 1
                            .sLogFilterExcept2(ict2 - 1) = .sLogFilterExcept2(ict2)
                        Next
                        .sLogFilterExcept2(.sLogFilterExcept2.Count - 1) = ""
                        ict = .sLogFilterExcept2.Count - 1
                    End If
                Next

                For ict2 = .sLogFilterExcept2.Count - 1 To 1 Step -1
                    .sLogFilterExcept2(ict2) = .sLogFilterExcept2(ict2 - 1)
                Next
                .sLogFilterExcept2(0) = sArgExcept2

                ComboBoxExcept2.Items.Clear()
                For ict_goto = 0 To .sLogFilterExcept2.Count - 1
                    ComboBoxExcept2.Items.Add(.sLogFilterExcept2(ict_goto))
                Next

            End If
        End With
    End Sub
    '文字キーワード発行コンポの初期化
    Sub subSetComboWordInit()

        ' Fills the four keyword dropdowns from Form1's histories and blanks their text. The Shown
        ' handler calls this before loading a stored text filter, which overwrites the blank text.
        With CType(Owner, Form1)
            Dim ict_goto As Integer
            ComboBoxKeyWord1.Items.Clear()
            For ict_goto = 0 To .sLogFilterWord1.Count - 1
                ComboBoxKeyWord1.Items.Add(.sLogFilterWord1(ict_goto))
            Next
            ComboBoxExcept1.Items.Clear()
            For ict_goto = 0 To .sLogFilterExcept1.Count - 1
                ComboBoxExcept1.Items.Add(.sLogFilterExcept1(ict_goto))
            Next
            ComboBoxKeyWord2.Items.Clear()
            For ict_goto = 0 To .sLogFilterWord2.Count - 1
                ComboBoxKeyWord2.Items.Add(.sLogFilterWord2(ict_goto))
            Next
            ComboBoxExcept2.Items.Clear()
            For ict_goto = 0 To .sLogFilterExcept2.Count - 1
                ComboBoxExcept2.Items.Add(.sLogFilterExcept2(ict_goto))
            Next
            ComboBoxKeyWord1.Text = ""
            ComboBoxKeyWord2.Text = ""
            ComboBoxExcept1.Text = ""
            ComboBoxExcept2.Text = ""
        End With
    End Sub
    'ボタンクリック：キャンセル
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) _
                                        Handles ButtonCancel1.Click _
                                        , ButtonCancel2.Click _
                                        , ButtonCancel3.Click
        ' Cancel returns no filter to Form1; it only reports the close and resets the column map.
        With CType(Owner, Form1)
            .FilterSettingForm8_Closed()
            Me.Close()
            ReDim iComboKind_ColNum(-1)
        End With
    End Sub
    Private Sub ComboBoxKeyWord12_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxKeyWord1.GotFocus _
                                                        , ComboBoxKeyWord2.GotFocus
        ' Compares control names through late binding on sender to tell which of the two keyword
        ' combos took focus.
        If sender.Name = ComboBoxKeyWord1.Name Then
            iSelectedTextBox = 1
        Else
            iSelectedTextBox = 2
        End If

    End Sub
    'コピー選択時イベント
    Private Sub ToolStripMenuItem_コピー_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_コピー.Click
        ' SourceControl is the control that opened the context menu and is used as a ComboBox. The
        ' selected text is copied, or the whole text when nothing is selected; nothing is put on
        ' the clipboard when both are empty.
        Dim sender_control As System.Windows.Forms.Control = Me.ContextMenuTextbox.SourceControl
        If sender_control Is Nothing Then Return
        Dim stemp As String
        stemp = CType(sender_control, System.Windows.Forms.ComboBox).SelectedText
        If stemp = "" Then
            stemp = CType(sender_control, System.Windows.Forms.ComboBox).Text
        End If
        If stemp <> "" Then
            System.Windows.Forms.Clipboard.SetText(stemp)
        End If
    End Sub
    '大本のコントロールについて、貼付イベントが発生した
    Private Sub ToolStripMenuItem_貼付_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_貼付.Click

        '大本のコントロール取得
        Dim sender_control As System.Windows.Forms.Control = Me.ContextMenuTextbox.SourceControl
        ' With no source control there is nothing to paste into.
        If sender_control Is Nothing Then Return
        'クリップボードにテキストが保存されている時
        If System.Windows.Forms.Clipboard.ContainsText Then
            'キャレット位置へコピー
            CType(sender_control, System.Windows.Forms.ComboBox).SelectedText = System.Windows.Forms.Clipboard.GetText()
            ' Assigning SelectedText replaces the selection, or inserts at the caret when nothing
            ' is selected.
            Return
        End If
    End Sub
    Private Sub ToolStripMenuItem_削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_削除.Click
        '大本のコントロール取得
        Dim sender_control As System.Windows.Forms.Control = Me.ContextMenuTextbox.SourceControl
        ' Removes only the selected part of the source combo's text.
        If sender_control Is Nothing Then Return
        '選択部分を削除
        CType(sender_control, System.Windows.Forms.ComboBox).SelectedText = ""
    End Sub
    Private Sub ToolStripMenuItem_クリア_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_クリア.Click
        '大本のコントロール取得
        Dim sender_control As System.Windows.Forms.Control = Me.ContextMenuTextbox.SourceControl
        ' Clears all of the source combo's text, not just the selection.
        If sender_control Is Nothing Then Return
        '全消し
        CType(sender_control, System.Windows.Forms.ComboBox).Text = ""
    End Sub
    ''' <summary>
    ''' Runs when the user picks another target. It writes the new target into Form1's selection
    ''' fields and reruns the Shown handler in update mode.
    ''' </summary>
    Private Sub ComboBoxKind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxKind.SelectedIndexChanged
        'フィルタ選択変更を予め消去
        Label4.Visible = False
        ' Selections made while the list is being built or first shown are ignored, so the handler
        ' does not call itself through Shown.
        If iModeForm8 <= MODE8.初回作成 Then
            Exit Sub
        End If
        With CType(Owner, Form1)
            ' Items 0 to 2 are full-text slots: text mode, column 0, slot number = index + 1.
            If sender.SelectedIndex <= 2 Then
                .iFilter_SelectingMode = Form1.I_TARGET.公報テキスト検索
                .iFilter_SelectingCol = 0
                .iFilter_SelectingABC = ComboBoxKind.SelectedIndex + 1
            Else
                ' For a column, the mode comes from the column: header "要否" or a Name starting
                ' with "コード" gives item mode, a non-checkbox cell type gives text mode, and a
                ' checkbox cell gives check mode.
                If sender.selectedindex() < iComboKind_ColNum.Count Then
                    If .DataGridView1.Columns(iComboKind_ColNum(sender.selectedindex)).HeaderText = "要否" Then
                        .iFilter_SelectingMode = Form1.I_TARGET.列内アイテム検索
                    ElseIf Mid(.DataGridView1.Columns(iComboKind_ColNum(sender.selectedindex)).Name, 1, Len("コード")) = "コード" Then
                        .iFilter_SelectingMode = Form1.I_TARGET.列内アイテム検索
                    ElseIf .DataGridView1.Columns(iComboKind_ColNum(sender.selectedindex)).CellType.Name <> "DataGridViewCheckBoxCell" Then
                        .iFilter_SelectingMode = Form1.I_TARGET.列内テキスト検索
                    Else
                        .iFilter_SelectingMode = Form1.I_TARGET.列内チェック検索
                    End If
                    .iFilter_SelectingCol = iComboKind_ColNum(sender.selectedIndex)
                Else
                    MsgBox("注意:列が見つかりません")
                End If
            End If

            ' Reruns Shown directly; because the mode is now 表示済み, that pass runs in 更新中 and keeps
            ' the combo list and the user's choice.
            Call Form8Filter_Shown(Nothing, Nothing)
        End With
        '------------------------------
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkTxtHelp.LinkClicked
        Dim sDialogMsg As String
        ' Help text describing the include, exclude-contain and except options and the quoting
        ' rules for keywords.
        sDialogMsg = "・「を含む」/「を含まない」について" & vbCrLf & _
                    "　　例)  [""nano tech"" DNA]　と入力した場合の対象文献" & vbCrLf & _
                    "　　　「を含む」選択時　  [nano tech],[DNA] のどちらかを含む文献" & vbCrLf & _
                    "　　　「を含まない」選択時　[nano tech],[DNA] のどちらも含まない文献" & vbCrLf & vbCrLf & _
                    "・英語の大文字/小文字の区別しません" & vbCrLf & _
                    "　　例)  [DNA]　が検索対象語の場合、" & vbCrLf & _
                    "　　　　　[dna],[Dna]のどちらかの語句を含む文献が(該当)になります。" & vbCrLf & vbCrLf & _
                    "・「を除外」について" & vbCrLf & _
                    "　　 検索対象語句(例「ログ」)を含む文献集合 から" & vbCrLf & _
                    "　　 除外対象語句(例「プログラム」)のみを含む文献 を除外して検索します。" & vbCrLf & _
                    "・・「を含まない」検索との違い" & vbCrLf & _
                    "　　 「を含まない」検索は検索対象語句と非検索対象語句の両方を含む文献は" & vbCrLf & _
                    "　　 【(非該当)】になります。" & vbCrLf & _
                    "　　 例) [ログ][プログラム]の語句の【両方を含む文献】 への検索結果" & vbCrLf & _
                    "　　　 設定1) [ログ](を含む) [プログラム](を除外)　　→ (該当)" & vbCrLf & _
                    "　　　 設定2) [ログ](を含む) " & vbCrLf & _
                    "　　　 　　　　　　(AND)　　　　　　　　　　　　　→ (非該当)" & vbCrLf & _
                    "　　　 　　　[プログラム](を含まない)" & vbCrLf & vbCrLf & _
                 "・[""]と[""]間の文字列は１語として扱います。例) [""nano tech""]" & vbCrLf & vbCrLf & _
                 "・[""]の文字を対象とする場合、[\""]と入力します" & vbCrLf & vbCrLf & _
                  "　"


        MsgBox(sDialogMsg, MsgBoxStyle.OkOnly)
    End Sub
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelNoData2.LinkClicked
        Dim sTitle As String
        Dim sDialogMsg As String
        ' Help text for the no-data checkbox, titled with that checkbox's own caption.
        sDialogMsg = "公開直後の特開など「テキストデータなし文献」があります。" & vbCrLf & _
                     "この場合、判定ができないため、下記のようにします。" & vbCrLf & _
                     "　　チェックなし:表示しない。" & vbCrLf & _
                     "　　チェックあり:表示する。" & vbCrLf
        sTitle = "「" & CheckBoxNoData.Text & "」について"
        MsgBox(sDialogMsg, MsgBoxStyle.OkOnly, sTitle)
    End Sub
    Private Sub ButtonDel_Click(sender As Object, e As EventArgs) Handles ButtonDel1Txt.Click _
                                                                            , ButtonDel2Chk.Click _
                                                                            , ButtonDel3Itm.Click
        Dim stemp As String
        With CType(Owner, Form1)
            ' Drops the leading "▼" or space added when the list was built. The rest is compared
            ' with the slot names to choose which clear routine on Form1 to call.
            stemp = Mid(ComboBoxKind.Text, 2)
            If stemp = "全文・書誌等フィルタ A " Then
                .ToolStripMenuItemFilter_全文クリア_Click(1)
            ElseIf stemp = "全文・書誌等フィルタ B " Then
                .ToolStripMenuItemFilter_全文クリア_Click(2)
            ElseIf stemp = "全文・書誌等フィルタ C " Then
                .ToolStripMenuItemFilter_全文クリア_Click(3)
            Else
                ' Any column target uses Form1's single-filter clear routine instead of a slot
                ' clear.
                .ToolStripMenuItemフィルタ単クリア_Click()
            End If
            ' Resets the delete state, then closes the dialog and clears the column map, as the
            ' other exit paths do.
            ButtonDel1Txt.Enabled = False
            ButtonDel2Chk.Enabled = False
            Label_FilterExisted.Text = ""
            Me.Close()
            ReDim iComboKind_ColNum(-1)
        End With
    End Sub

    Private Sub CheckedListBoxItem_KeyUp(sender As Object, e As KeyEventArgs) Handles CheckedListBoxItem.KeyUp
        ' Space on the head entry copies its state to all items; space on any other item
        ' recomputes the head. OK is then enabled or disabled to match.
        If e.KeyCode = Keys.Space Then
            If sender.selectedindex = 0 Then
                CheckedListBoxItem_SetDataItemsMode()
            Else
                CheckedListBoxItem_SetAllSelectMode()
            End If

            CheckedListBoxItem_SetOkButton()
        End If
    End Sub
    Private Sub CheckedListBoxItem_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckedListBoxItem.MouseUp
        ' Same handling as the Space key, run after a mouse click has toggled the item.
        If sender.selectedindex = 0 Then
            CheckedListBoxItem_SetDataItemsMode()
        Else
            CheckedListBoxItem_SetAllSelectMode()
        End If

        CheckedListBoxItem_SetOkButton()
    End Sub

    ''' <summary>
    ''' When the head entry is checked or unchecked (not Indeterminate), that state is copied to
    ''' every item below it.
    ''' </summary>
    Public Sub CheckedListBoxItem_SetDataItemsMode()
        'アクティブ項目が0ならば、それ以降 0の状態に応じて真偽を設定
        If CheckedListBoxItem.GetItemCheckState(0) <> CheckState.Indeterminate Then
            Dim bBaseCondition As Boolean = CheckedListBoxItem.GetItemChecked(0)
            Dim ict As Integer
            For ict = 1 To CheckedListBoxItem.Items.Count() - 1
                CheckedListBoxItem.SetItemChecked(ict, bBaseCondition)
            Next
        End If
    End Sub
    ''' <summary>
    ''' If every item has the same state as item 1, the head takes that state; otherwise it becomes
    ''' Indeterminate. Example: head, x checked, y unchecked gives Indeterminate. A list with only
    ''' the head leaves it checked.
    ''' </summary>
    Public Sub CheckedListBoxItem_SetAllSelectMode()
        '全選択項目のセット
        If CheckedListBoxItem.Items.Count() >= 2 Then
            Dim ict As Integer
            Dim bFlg_allchk As Boolean = True
            Dim bFlg_allonecheck As Boolean
            bFlg_allonecheck = CheckedListBoxItem.GetItemChecked(1)
            For ict = 1 To CheckedListBoxItem.Items.Count - 1
                If CheckedListBoxItem.GetItemChecked(ict) <> bFlg_allonecheck Then
                    bFlg_allchk = False
                    ict = CheckedListBoxItem.Items.Count - 1
                End If
            Next
            If bFlg_allchk Then
                'すべてのボックスが同じ状態
                CheckedListBoxItem.SetItemChecked(0, bFlg_allonecheck)
            Else
                '未選択状態に設定
                CheckedListBoxItem.SetItemCheckState(0, CheckState.Indeterminate)
            End If
        Else
            CheckedListBoxItem.SetItemChecked(0, True)
        End If
    End Sub

    ''' <summary>
    ''' OK is disabled only when the head is unchecked, which means no item is selected; a checked
    ''' or Indeterminate head allows OK.
    ''' </summary>
    Public Sub CheckedListBoxItem_SetOkButton()
        'OKボタンの可否を設定
        '決定可能状態
        'フィルタ　全指定、あるいは、すべてchk off(全項目除外) ではない
        If CheckedListBoxItem.GetItemCheckState(0) = CheckState.Indeterminate Then
            ButtonOK3.Enabled = True
        ElseIf CheckedListBoxItem.GetItemChecked(0) = True Then
            ButtonOK3.Enabled = True
        Else
            ButtonOK3.Enabled = False
        End If
    End Sub
#End Region


End Class
