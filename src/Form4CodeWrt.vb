''' <summary>
''' Shows a companion window of check boxes that edits bracketed code strings stored per row of
''' Form1's DataGridView1. S_ChkCoding reads "Grid" lines from _codeTemp.txt into per-group id, info
''' and box-index arrays, then lays out one label per group and one check box per id. subLineMove
''' loads the current row's codes into the boxes, and each toggle goes through
''' CheckBoxX_CheckedChanged, which rebuilds the row's code string and stores it through
''' Form1.subList_SetDataCode. iForm4State gates that write-back: it becomes Work only when
''' Form4_Shown finishes, and subLineMove drops it to Ready while it sets boxes from data.
''' Form4_ReShow runs RemoveData before rebuilding, so old controls and tooltips are disposed first.
''' </summary>
Public Class Form4CodeWrt
    ''' <summary>
    ''' Selects which key, pressed on this form, hands focus back to Form1's grid; KEY_UPDOWN does
    ''' this after an Up/Down row step.
    ''' </summary>
    Public Enum EnFocusChgKey
        KEY_NONE
        KEY_TAB
        KEY_SPACE
        KEY_UPDOWN
    End Enum
    ''' <summary>
    ''' In Ready, CheckBoxX_CheckedChanged ignores changes; in Work, it writes them back to the grid
    ''' row.
    ''' </summary>
    Public Enum EnForm4Mode
        Ready = 0           '初期状態
        Work = 1            '作業中（フォーカス操作中）
    End Enum

    ''' <summary>
    ''' Feed the Y formula for strNoLabel in S_ShowKind; both are reset to 1 on load and on every
    ''' show.
    ''' </summary>
    Public intCodeCnt As Integer
    Public intChkBCnt As Integer
    Private strNoLabel As System.Windows.Forms.Label

    Public iForm4State As EnForm4Mode = EnForm4Mode.Ready  '初期状態

    ''' <summary>
    ''' When True, Up/Down in the PreviewKeyDown handler step the grid's current row, like the
    ''' Up/Down buttons.
    ''' </summary>
    Public bKeyMode_UpDown As Boolean = True
    Public eKeyMode_Focus As EnFocusChgKey = EnFocusChgKey.KEY_TAB

    ''' <summary>
    ''' Indexed globally across all groups in file order; iGrdCBNo maps each group item back to its
    ''' slot here.
    ''' </summary>
    Private testCheckBoxs() As CheckBox
    Private testLabels() As Label
    ''' <summary>
    ''' Kept here so RemoveData can dispose them, since they are not in Me.Controls.
    ''' </summary>
    Private testToolTips As New System.Collections.Generic.List(Of ToolTip)

    Public intPupBxCnt As Integer
    Public intChkBxCnt As Integer
    Public intGrdBxCnt As Integer
    Dim sPop(0) As String
    Dim sChk(0) As String
    ''' <summary>
    ''' Per-group parallel arrays with room for ten groups (indexes 0-9). They hold the group name,
    ''' the jagged id and info arrays filled in pairs from each Grid line, and iGrdCBNo with each
    ''' item's global check box index.
    ''' </summary>
    Dim sGrdName(9) As String
    Dim sGrdId(9)() As String
    Dim sGrdInfo(9)() As String

    Dim iGrdCBNo(9)() As Integer


    ''' <summary>
    ''' Top margin and the gap added after each group, in pixels.
    ''' </summary>
    Private Const POS_ITEM As Integer = 30

    ''' <summary>
    ''' Returns the owning form as Form1, and shows an error box and returns Nothing when the form
    ''' has no owner.
    ''' </summary>
    Public Function fForm1() As Form1
        fForm1 = Me.Owner
        If fForm1 Is Nothing Then MsgBox("内部エラー発生: Form4のfForm1()内でエラー")
    End Function


    ''' <summary>
    ''' Restores the saved size, falling back to 500 high or 300 wide when the saved values are 100
    ''' or 120 or less (for example zero), then restores the saved position.
    ''' </summary>
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iForm4State = EnForm4Mode.Ready

        '位置復帰
        If Form1.iCodeFormH > 100 Then
            Me.Height = Form1.iCodeFormH
        Else
            Me.Height = 500
        End If
        If Form1.iCodeFormW > 120 Then
            Me.Width = Form1.iCodeFormW
        Else
            Me.Width = 300
        End If
        Me.Location = New Point(Form1.iCodeFormX, Form1.iCodeFormY)

        intCodeCnt = 1
        intChkBCnt = 1  '次のチェックボックス：位置Ｙを決めるオフセット

    End Sub

    ''' <summary>
    ''' Rebuilds the form from scratch. RemoveData must come first, or S_ShowKind would add a second
    ''' set of boxes and labels on top of the old ones.
    ''' </summary>
    Public Sub Form4_ReShow()
        '削除と再表示処理
        RemoveData()
        Form4_Shown(Nothing, Nothing)
    End Sub


    '5.3以降　このForm表示時に描画
    Private Sub Form4_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Ready during the rebuild, so the Checked values set by subLineMove are not written back;
        ' the state switches to Work only at the end.
        iForm4State = EnForm4Mode.Ready
        Me.Location = New Point(Form1.iCodeFormX, Form1.iCodeFormY)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        intCodeCnt = 1
        intChkBCnt = 1  '次のチェックボックス：位置Ｙを決めるオフセット
        S_ShowKind()

        Me.Visible = True

        '表示位置の中央にマウスを移動
        Dim psn_Lctn As Point = New Point(Me.Location.X + Me.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2)
        System.Windows.Forms.Cursor.Position = psn_Lctn

        上下キー設定_MenuItem.Checked = bKeyMode_UpDown
        Me.Focusキー操作なしToolStripMenuItem.Checked = False
        Me.FocusタブキーToolStripMenuItem.Checked = False
        Me.FocusスペースキーToolStripMenuItem.Checked = False
        If eKeyMode_Focus = EnFocusChgKey.KEY_NONE Then
            Me.Focusキー操作なしToolStripMenuItem.Checked = True
        ElseIf eKeyMode_Focus = EnFocusChgKey.KEY_TAB Then
            Me.FocusタブキーToolStripMenuItem.Checked = True
        ElseIf eKeyMode_Focus = EnFocusChgKey.KEY_SPACE Then
            Me.FocusスペースキーToolStripMenuItem.Checked = True
        ElseIf eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN Then
            Me.Focus上下キーToolStripMenuItem.Checked = True
        End If

        iForm4State = EnForm4Mode.Work
    End Sub

    ''' <summary>
    ''' Saves geometry into Form1's fields, which Form4_Load and Form4_Shown read back; this is
    ''' skipped while Form1 is in its exit state.
    ''' </summary>
    Private Sub Form4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Formを閉じる時、位置を保存
        If Form1.iMainMode1 = Form1.STATE90_Exit Then Exit Sub   '終了処理中は位置保存しない
        iForm4State = EnForm4Mode.Ready
        Form1.iCodeFormH = Me.Height
        Form1.iCodeFormW = Me.Width
        Form1.iCodeFormX = Me.Location.X
        Form1.iCodeFormY = Me.Location.Y

    End Sub

    ''' <summary>
    ''' Builds the check box grid, then a status label at the top left. With intCodeCnt=1 and
    ''' intChkBCnt=1, its Y is -22+31+0 = 9. The current row is loaded through subLineMove before
    ''' the label is added, and intCodeCnt is bumped afterward.
    ''' </summary>
    Public Sub S_ShowKind()
        S_ChkCoding()
        strNoLabel = New Label
        strNoLabel.Location = New Point(12, -22 + 31 * intCodeCnt + 31 * (intChkBCnt - 1))
        strNoLabel.Width = 200
        strNoLabel.Height = 20
        strNoLabel.Name = "strNoLabel"
        If Form1.DataGridView1.CurrentRow IsNot Nothing Then
            subLineMove(Form1.DataGridView1.CurrentCell.RowIndex)
        End If
        Me.Controls.Add(strNoLabel)
        intCodeCnt = intCodeCnt + 1  'Formにコントロール追加したらCount+1する
    End Sub
    ''' <summary>
    ''' Shows column 0 and column 5 of the current grid row joined by " : ", or a placeholder text
    ''' when the grid has no current cell.
    ''' </summary>
    Private Sub S_ShowNoLabel()
        Dim i As Integer
        If Form1.DataGridView1.CurrentCell IsNot Nothing Then
            i = Form1.DataGridView1.CurrentCell.RowIndex
            strNoLabel.Text = Form1.DataGridView1.Rows(i).Cells(0).Value + "　:　" + Form1.DataGridView1.Rows(i).Cells(5).Value
        Else
            strNoLabel.Text = "(現在行なし)"
        End If
    End Sub


    ''' <summary>
    ''' Reads group definitions from _codeTemp.txt (Shift-JIS) in Form1.sGazDirSys, then creates
    ''' labels and check boxes inside a SuspendLayout/ResumeLayout pair. When the file is absent,
    ''' the arrays keep their earlier contents.
    ''' </summary>
    Private Sub S_ChkCoding()
        Dim line As String
        Dim a As Integer
        ' チェックボックスの配置テスト
        Dim intS As Integer

        Dim intAtaiS As Integer
        Dim iNowCntr As Integer

        Dim strWords() As String

        Dim bFound As Boolean
        Dim iCntr As Integer
        Dim IEnd As Integer
        intAtaiS = 0
        line = Form1.sGazDirSys + "\" + "_codeTemp.txt"

        If System.IO.File.Exists(line) Then
            Using file1 As New System.IO.StreamReader(line, System.Text.Encoding.GetEncoding("Shift-JIS"))
            intGrdBxCnt = 0
            ' Resets the group count and the first inner arrays before parsing; groups are
            ' overwritten by index as Grid lines are read.
            ReDim sGrdId(0)(0)
            ReDim sGrdInfo(0)(0)
            ReDim iGrdCBNo(0)(0)
            iNowCntr = 0
            Do Until file1.EndOfStream
                line = file1.ReadLine
                ' Only lines whose first field is "Grid" are used. "Grid,Name,K1,I1,K2,I2" has 6
                ' fields, giving (6-2)\2 = 2 id/info pairs. An odd trailing field is dropped by
                ' the integer division, and "Grid,Name" gives an empty group.
                strWords = line.Split(",")
                If strWords(0) = "Grid" Then
                    sGrdName(intGrdBxCnt) = strWords(1)
                    ReDim Preserve sGrdId(intGrdBxCnt)(0 To (strWords.Count - 2) \ 2 - 1)
                    ReDim Preserve sGrdInfo(intGrdBxCnt)(0 To (strWords.Count - 2) \ 2 - 1)
                    ReDim Preserve iGrdCBNo(intGrdBxCnt)(0 To (strWords.Count - 2) \ 2 - 1)
                    For a = 0 To (strWords.Count - 2) \ 2 - 1  'StringのCount
                        sGrdId(intGrdBxCnt)(a) = strWords(2 + 2 * a + 0)
                        sGrdInfo(intGrdBxCnt)(a) = strWords(2 + 2 * a + 1)
                        ' iNowCntr runs across all groups, so group 1's first item gets the index
                        ' after group 0's last. This matches the iChkBoxXCnt + a order used when
                        ' the boxes are created.
                        iGrdCBNo(intGrdBxCnt)(a) = iNowCntr
                        iNowCntr = iNowCntr + 1
                    Next

                    intGrdBxCnt = intGrdBxCnt + 1
                End If
            Loop
            file1.Close()
            End Using
        End If

        '==============
        Me.SuspendLayout()

        '----------------
        Dim iHeightMax As Integer
        ' Usable height is the client height minus 50 pixels kept free at the bottom; an item
        ' placed past it starts a new 150-pixel-wide column.
        iHeightMax = Me.ClientRectangle.Height
        iHeightMax = iHeightMax - 50   '下部必要行数ぶん減
        Dim iPointX As Integer
        iPointX = 0
        Dim iPointY As Integer
        iPointY = POS_ITEM
        Dim iChkBoxXCnt As Integer

        If intGrdBxCnt > 0 Then
            iChkBoxXCnt = 0
            For i = 0 To intGrdBxCnt - 1
                iChkBoxXCnt = iChkBoxXCnt + sGrdId(i).Count
            Next
            ' Sized one larger than the box count, so the last slot stays Nothing; testLabels is
            ' sized the same way.
            ReDim testCheckBoxs(iChkBoxXCnt)
            ReDim testLabels(intGrdBxCnt)
            iPointY = POS_ITEM
            iChkBoxXCnt = 0
            For i = 0 To intGrdBxCnt - 1
                testLabels(i) = New System.Windows.Forms.Label
                testLabels(i).Name = "L" & i.ToString
                testLabels(i).Text = "----" & sGrdName(i) & "----"
                testLabels(i).Size = New System.Drawing.Size(150, 16)
                ' A group label that would pass the limit starts a new column with iPointY = 10,
                ' which puts the label at Y 30.
                If iPointY - 20 + 40 > iHeightMax Then
                    iPointX = iPointX + 150
                    iPointY = 10
                End If
                testLabels(i).Location = New System.Drawing.Point(20 + iPointX, iPointY + 20)
                For a = 0 To sGrdId(i).Count - 1
                    testCheckBoxs(iChkBoxXCnt + a) = New System.Windows.Forms.CheckBox
                    ' The name pattern "GB<group>-<item>" is parsed back in
                    ' CheckBoxX_CheckedChanged, which reads the group as the single character at
                    ' position 3.
                    testCheckBoxs(iChkBoxXCnt + a).Name = "GB" & i.ToString & "-" & a.ToString
                    ' sTrimKeyCode takes its argument ByRef, so passing the array element rewrites
                    ' sGrdId(i)(a) itself with the trimmed code. The tooltip below and later
                    ' lookups in CheckedChanged see the trimmed form.
                    testCheckBoxs(iChkBoxXCnt + a).Text = sTrimKeyCode(sGrdId(i)(a)) & ":" & sGrdInfo(i)(a)
                    testCheckBoxs(iChkBoxXCnt + a).Size = New System.Drawing.Size(150, 16)
                    testCheckBoxs(iChkBoxXCnt + a).Location = New System.Drawing.Point(20 + iPointX, iPointY + a * 20 + 40)
                    ' With AutoCheck off, a click does not toggle the box; the Return key branch
                    ' in CheckBoxX_PreviewKeyDown and subLineMove set Checked instead.
                    testCheckBoxs(iChkBoxXCnt + a).AutoCheck = False
                    testCheckBoxs(iChkBoxXCnt + a).Enabled = True   '下の処理をさせるため
                    Dim tp As New ToolTip
                    testToolTips.Add(tp)
                    tp.SetToolTip(testCheckBoxs(iChkBoxXCnt + a), sGrdId(i)(a) & ":" & sGrdInfo(i)(a))

                    AddHandler testCheckBoxs(iChkBoxXCnt + a).CheckedChanged, AddressOf CheckBoxX_CheckedChanged
                    AddHandler testCheckBoxs(iChkBoxXCnt + a).PreviewKeyDown, AddressOf CheckBoxX_PreviewKeyDown
                    AddHandler testCheckBoxs(iChkBoxXCnt + a).GotFocus, AddressOf CheckBoxX_GotFocus
                    AddHandler testCheckBoxs(iChkBoxXCnt + a).LostFocus, AddressOf CheckBoxX_LostFocus
                    ' The check runs after placement, so the overflowing box stays in the current
                    ' column. Resetting iPointY to POS_ITEM - a*20 - 40 makes item a+1 land at 30
                    ' + 20 = 50 in the next column.
                    If iPointY + a * 20 + 40 > iHeightMax Then
                        iPointX = iPointX + 150
                        iPointY = POS_ITEM - a * 20 - 40
                    End If
                Next
                iChkBoxXCnt = iChkBoxXCnt + sGrdId(i).Count
                ' The next group starts below this one plus a 30-pixel gap; 3 items starting at Y
                ' 30 move iPointY to 30+60+30 = 120.
                iPointY = iPointY + sGrdId(i).Count * 20 + POS_ITEM
                If iPointY > iHeightMax Then
                    iPointX = iPointX + 150
                    iPointY = POS_ITEM
                End If
            Next


            Me.Controls.AddRange(testCheckBoxs)
            Me.Controls.AddRange(testLabels)
        End If
        Me.ResumeLayout(False)
    End Sub
    ''' <summary>
    ''' Walks Me.Controls backward, so removing an item does not shift indexes still to be visited.
    ''' The test is exact type equality, so every plain CheckBox and Label on the form is removed,
    ''' including strNoLabel and the group labels, while subclasses are kept.
    ''' </summary>
    Public Sub RemoveData()
        'メニュー選択時に生成→ペイント→破棄のパターンなので、その方向で。
        'もし、Index指定でメニュー以外のコントロールの指定をすると、当然、ずれる
        For i = Me.Controls.Count - 1 To 0 Step -1
            If Me.Controls(i).GetType.Equals(GetType(System.Windows.Forms.CheckBox)) _
            Or Me.Controls(i).GetType.Equals(GetType(System.Windows.Forms.Label)) Then
                Dim c As Control = Me.Controls(i)
                Me.Controls.Remove(c)
                c.Dispose()
            End If
        Next
        For Each tp As ToolTip In testToolTips
            tp.Dispose()
        Next
        testToolTips.Clear()
    End Sub

    ''' <summary>
    ''' Writes one toggle back to the current row. It runs only in Work state with a current row, so
    ''' changes made by subLineMove are ignored. The row's existing code string for this group is
    ''' fetched, edited and stored again, and Form1's two change flags are raised.
    ''' </summary>
    Private Sub CheckBoxX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If fForm1().DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If iForm4State <> EnForm4Mode.Work Then Exit Sub

        Dim iBoxNo As Integer
        Dim iCntNo As Integer
        Dim sCode As String
        ' "GB3-12" gives group 3 from character 3 and item 12 from character 5 onward.
        iBoxNo = Val(Mid(sender.Name, 3, 1))
        iCntNo = Val(Mid(sender.Name, 5))

        sCode = ""

        Call Form1.subList_GetDataCode(sCode, sGrdName(iBoxNo), fForm1().DataGridView1.CurrentRow.Index)
        fForm1().bCntr_ChangedNormal = True
        fForm1().bCntr_ChangedBackup = True

        '-------------------------------
        If sender.Checked = True Then
            If sCode = "" Then
                sCode = "[" & Me.sTrimKeyCode(sGrdId(iBoxNo)(iCntNo)) & "]"
            Else
                'すでに入っている場合
                If sCode <> sTrimKeyCode(sGrdId(iBoxNo)(iCntNo)) Then
                    'すでに入っている場合(上位に同じキーを持つケースを考慮)
                    '   まず串刺し検索して、同じ文字がないかをチェックする
                    Dim wCodes As String
                    Dim bFound As Boolean
                    Dim i As Integer
                    Dim iSt As Integer
                    Dim iEd As Integer
                    Dim iEndS As Integer
                    Dim iCode As String
                    wCodes = ""
                    bFound = False
                    iSt = 0
                    iEd = 0
                    ' Example: ids {A,B,C}, sCode "[A][C]", checking B (iCntNo 1). Split on "]"
                    ' gives 3 parts, so two codes are scanned. "A" (i=0) is copied, then "C" (i=2
                    ' > 1) emits "[B][C]", giving "[A][B][C]". A code matching no id of the group
                    ' is not copied, and an existing copy of the same key is skipped, so it is not
                    ' duplicated.
                    iEndS = UBound(Split(sCode, "]"))
                    For a = 1 To iEndS
                        iSt = sCode.IndexOf("[", iSt)
                        iEd = sCode.IndexOf("]", iEd)
                        ' Mid is 1-based, so iSt+2 is the first character after "[", and the
                        ' length excludes both brackets.
                        iCode = Mid(sCode, iSt + 2, iEd - iSt - 1)
                        ' Moving both starts past the current brackets makes the next IndexOf
                        ' calls find the following pair.
                        iSt = iSt + 1
                        iEd = iEd + 1
                        For i = 0 To UBound(sGrdId(iBoxNo))
                            If iCode = sGrdId(iBoxNo)(i) Then
                                If iCntNo < i And bFound = False Then
                                    'iCodeより上位に設定すべきコードが発見されたので、その直上に挿入する
                                    wCodes = wCodes & "[" & sTrimKeyCode(sGrdId(iBoxNo)(iCntNo)) & "]" & "[" & iCode & "]"
                                    bFound = True
                                    Exit For
                                ElseIf iCntNo = i Then
                                    '    同じキーが対象なのに重複選択ではまずい
                                Else
                                    '自分の挿入すべきキーに来るまでは、入れておく
                                    wCodes = wCodes & "[" & iCode & "]"
                                End If
                            End If
                        Next
                    Next
                    ' No later-ordered code was found, so the key goes at the end.
                    If bFound = False Then
                        wCodes = wCodes & "[" & Me.sTrimKeyCode(sGrdId(iBoxNo)(iCntNo)) & "]"
                    End If
                    sCode = wCodes
                End If
            End If
        ElseIf sender.Checked = False Then
            ' Unchecking removes every "[key]" occurrence from the string.
            sCode = Replace(sCode, "[" & Me.sTrimKeyCode(sGrdId(iBoxNo)(iCntNo)) & "]", "")
        End If
        '-------------------------
        Call Form1.subList_SetDataCode((sCode), sGrdName(iBoxNo), Form1.DataGridView1.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' Cuts the string at the first "(&amp;" and right-trims it, so "K1 (&amp;A)" becomes "K1".
    ''' Because the parameter is ByRef, a passed variable or array element is rewritten with the
    ''' result too.
    ''' </summary>
    Public Function sTrimKeyCode(ByRef sArgName As String) As String
        Dim i As Integer
        i = InStr(sArgName, "(&")
        If i > 0 Then
            sArgName = Mid(sArgName, 1, i - 1)
        End If
        sArgName = RTrim(sArgName)
        sTrimKeyCode = sArgName
    End Function


    ''' <summary>
    ''' Moves Form1's current cell up one row in the same column. At row 0 nothing happens; with an
    ''' empty grid or no current row, both buttons are disabled.
    ''' </summary>
    Private Sub ButtonGoUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGoUp.Click
        If Form1.DataGridView1.RowCount <= 0 Then
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False
        ElseIf Form1.DataGridView1.CurrentRow Is Nothing Then
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False
        Else
            If Form1.DataGridView1.CurrentCell.RowIndex > 0 Then
                Dim Line As Integer
                Dim Col As Integer
                Line = Form1.DataGridView1.CurrentCell.RowIndex
                Col = Form1.DataGridView1.CurrentCell.ColumnIndex
                Line = Line - 1
                Form1.DataGridView1.CurrentCell = Form1.DataGridView1(Col, Line)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ButtonGoUp_Click but moves one row down, stopping at the last row.
    ''' </summary>
    Private Sub ButtonGoDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGoDown.Click
        If Form1.DataGridView1.RowCount <= 0 Then
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False
        ElseIf Form1.DataGridView1.CurrentRow Is Nothing Then
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False
        Else
            If Form1.DataGridView1.CurrentCell.RowIndex < Form1.DataGridView1.RowCount - 1 Then
                Dim Line As Integer
                Dim Col As Integer
                Line = Form1.DataGridView1.CurrentCell.RowIndex
                Col = Form1.DataGridView1.CurrentCell.ColumnIndex
                Line = Line + 1
                Form1.DataGridView1.CurrentCell = Form1.DataGridView1(Col, Line)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads the codes of row aLineNo into the boxes. State is forced to Ready while Checked is
    ''' set, so CheckBoxX_CheckedChanged does not write back, then the saved state is restored.
    ''' Returns early when no groups exist.
    ''' </summary>
    Public Sub subLineMove(ByRef aLineNo As Integer)
        '行が動いたら、一覧をぱらぱらめくる

        Dim iMode As EnForm4Mode
        iMode = iForm4State
        iForm4State = EnForm4Mode.Ready

        If intGrdBxCnt <= 0 Then Exit Sub

        S_ShowNoLabel()
        ButtonGoUp.Enabled = Form1.ButtonGoUp.Enabled
        ButtonGoDown.Enabled = Form1.ButtonGoDown.Enabled

        '    行単位、チェックボックス数の配列
        '     　グリッド数÷チェックボックス配列数
        '   データを取得し、Form4のチェックに展開する。
        '      チェックボックス表示は、label と checkboxで表示している。
        Dim bChkBoxVal(intGrdBxCnt)() As Boolean
        Dim sCode As String
        Dim iPos As Integer
        For i = 0 To intGrdBxCnt - 1
            sCode = ""
            ' Sized one past the item count; only indexes below sGrdId(i).Count are read.
            ReDim Preserve bChkBoxVal(i)(sGrdId(i).Count)
            For j = 0 To bChkBoxVal(i).Count - 1
                bChkBoxVal(i)(j) = False
            Next
            Call Form1.subList_GetDataCode(sCode, sGrdName(i), aLineNo)
            iPos = -1
            For j = 0 To sGrdId(i).Count - 1
                ' Matching includes the brackets, so key "A" does not match inside "[AB]".
                If InStr(sCode, "[" & sTrimKeyCode(sGrdId(i)(j)) & "]") > 0 Then
                    bChkBoxVal(i)(j) = True
                End If

            Next
            'チェックボックスに配置
            For w = 0 To iGrdCBNo(i).Count - 1
                testCheckBoxs(iGrdCBNo(i)(w)).Checked = bChkBoxVal(i)(w)
            Next
        Next

        iForm4State = iMode
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Also attached to every generated check box in S_ChkCoding. Up/Down can step the grid row
    ''' and, in KEY_UPDOWN mode, also move focus to Form1's grid. Tab and Space move focus there
    ''' only in their own modes. Return flips a check box, which raises CheckedChanged and writes
    ''' the row.
    ''' </summary>
    Private Sub CheckBoxX_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles ButtonGoUp.PreviewKeyDown, Me.PreviewKeyDown

        'ファンクション選択時は、キーのカーソル移動を優先

        If e.KeyCode = Keys.Up Then

            '上下キーは、テキストボックスより前 or 後を移動のキーアサインで、チェックボックスを通過
            If bKeyMode_UpDown = True Then  'キーマップ：上下キー＝カレント上下移動
                ButtonGoUp_Click(Nothing, Nothing)
            End If
            If eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN Then
                'タブキーは線形にしないので。。。
                Call fForm1().Focus()
                Call fForm1.DataGridView1.Focus()
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If bKeyMode_UpDown = True Then  'キーマップ：上下キー＝カレント上下移動
                ButtonGoDown_Click(Nothing, Nothing)
            End If
            If eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN Then
                'タブキーは線形にしないので。。。
                Call fForm1().Focus()
                Call fForm1.DataGridView1.Focus()
            End If
        ElseIf e.KeyCode = Keys.Tab Then
            'キーマップ：Tabキーでメインリストにフォーカスを移す
            If eKeyMode_Focus = EnFocusChgKey.KEY_TAB Then
                'タブキーは線形にしないので。。。
                Call fForm1().Focus()
                Call fForm1.DataGridView1.Focus()
            End If
        ElseIf e.KeyCode = Keys.Space Then
            'キーマップ：スペースキーでメインリストにフォーカスを移す
            If eKeyMode_Focus = EnFocusChgKey.KEY_SPACE Then
                Call fForm1().Focus()
                Call fForm1.DataGridView1.Focus()
            End If
        ElseIf e.KeyCode = Keys.Return Then
            If sender.GetType.Equals(GetType(System.Windows.Forms.CheckBox)) Then
                'キーマップ：Returnキーでチェックのステータス(ON ⇔OFF)を切替え
                If sender.checked = True Then
                    sender.checked = False
                ElseIf sender.checked = False Then
                    sender.checked = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Highlights the focused box; CheckBoxX_LostFocus restores the default back colour.
    ''' </summary>
    Private Sub CheckBoxX_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.backcolor = Color.LightGreen
    End Sub

    Private Sub CheckBoxX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.backcolor = DefaultBackColor
    End Sub

    ''' <summary>
    ''' Toggles row stepping by Up/Down, keeping the field and the check mark in step.
    ''' </summary>
    Private Sub 上下キー設定_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上下キー設定_MenuItem.Click
        If 上下キー設定_MenuItem.Checked Then
            bKeyMode_UpDown = False
            上下キー設定_MenuItem.Checked = False
        Else
            bKeyMode_UpDown = True
            上下キー設定_MenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The four focus-key items act as a radio group: each sets eKeyMode_Focus and clears the other
    ''' three marks.
    ''' </summary>
    Private Sub Focusキー操作なしToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focusキー操作なしToolStripMenuItem.Click
        eKeyMode_Focus = EnFocusChgKey.KEY_NONE
        Me.Focusキー操作なしToolStripMenuItem.Checked = True
        Me.FocusタブキーToolStripMenuItem.Checked = False
        Me.FocusスペースキーToolStripMenuItem.Checked = False
        Me.Focus上下キーToolStripMenuItem.Checked = False
    End Sub

    Private Sub FocusタブキーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FocusタブキーToolStripMenuItem.Click
        eKeyMode_Focus = EnFocusChgKey.KEY_TAB
        Me.Focusキー操作なしToolStripMenuItem.Checked = False
        Me.FocusタブキーToolStripMenuItem.Checked = True
        Me.FocusスペースキーToolStripMenuItem.Checked = False
        Me.Focus上下キーToolStripMenuItem.Checked = False
    End Sub

    Private Sub FocusスペースキーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FocusスペースキーToolStripMenuItem.Click
        eKeyMode_Focus = EnFocusChgKey.KEY_SPACE
        Me.Focusキー操作なしToolStripMenuItem.Checked = False
        Me.FocusタブキーToolStripMenuItem.Checked = False
        Me.FocusスペースキーToolStripMenuItem.Checked = True
        Me.Focus上下キーToolStripMenuItem.Checked = False
    End Sub

    Private Sub Focus上下キーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus上下キーToolStripMenuItem.Click
        eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN
        Me.Focusキー操作なしToolStripMenuItem.Checked = False
        Me.FocusタブキーToolStripMenuItem.Checked = False
        Me.FocusスペースキーToolStripMenuItem.Checked = False
        Me.Focus上下キーToolStripMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' Lists the key assignments for the current modes; lines marked ※ change with the menu
    ''' settings.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim wMsg As String

        wMsg = "■割当キー一覧" & vbCrLf & vbCrLf
        wMsg = wMsg & "英数字" & vbTab & "指定したチェックON/OFF　※" & vbCrLf
        If eKeyMode_Focus = EnFocusChgKey.KEY_SPACE Then
            wMsg = wMsg & "空白" & vbTab & "リストへのフォーカス切替　※" & vbCrLf
        Else
            wMsg = wMsg & "空白" & vbTab & "選択中のチェックON/OFF　※" & vbCrLf
        End If
        wMsg = wMsg & "改行" & vbTab & "選択中のチェックON/OFF" & vbCrLf
        If bKeyMode_UpDown = True Then
            If eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN Then
                wMsg = wMsg & "↑↓" & vbTab & "前次ボタン操作 と同時に リストにフォーカス移動　※" & vbCrLf
            Else
                wMsg = wMsg & "↑↓" & vbTab & "前次ボタン操作　※" & vbCrLf
            End If
        Else
            If eKeyMode_Focus = EnFocusChgKey.KEY_UPDOWN Then
                wMsg = wMsg & "↑↓" & vbTab & "リストへのフォーカス移動　※" & vbCrLf
            Else
                wMsg = wMsg & "↑↓" & vbTab & "チェックする項目選択　※" & vbCrLf
            End If

        End If
        wMsg = wMsg & "←→" & vbTab & "チェックする項目選択" & vbCrLf
        If eKeyMode_Focus = EnFocusChgKey.KEY_TAB Then
            wMsg = wMsg & "タブ" & vbTab & "リストへのフォーカス切替　※" & vbCrLf
        Else
            wMsg = wMsg & "タブ" & vbTab & "チェックする項目選択　※" & vbCrLf
        End If
        wMsg = wMsg & vbCrLf & "   ※ : 設定で変更可能なキー" & vbCrLf
        MsgBox(wMsg)
    End Sub

End Class
