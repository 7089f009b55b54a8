' Supplies the row order for DataGridView1 and a few list-editing menu actions. Both the
' SortCompare handler and the multi-key comparer fnList_CompareCell build string keys. Each key is
' prefixed by a visibility rank so hidden rows sort after visible ones. The 要否 column gets a fixed
' value ranking, and the 文献番号 column gets a document-kind class from sFcSortReg or sFcSortPat,
' chosen by iSortMode. Ties are broken on the string in column 0. The Sorted handler clears
' bNowSorting or saves iMainMode1, then restores iMainMode1 from iMainMode_Before_Sort; the menu
' handlers set iMainMode1 to 30 while they rewrite the iList_SelectCol cells of visible rows.
Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '--------------------------------------------------
    'ソート時の比較
    '2010.09.11
    '2010.12.06 バグ修正　チェックボックスソート（降順）の時に一部正常でなかった
    '--------------------------------------------------
    Private Sub DataGridView1_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles DataGridView1.SortCompare

        'メインモードが通常（非表示でもソートへ制御を渡す）
        If Not bNowSorting Then
            ' The first comparison made while bNowSorting is False hands control to
            ' DataGridView1_Sort_Start before any result is produced.
            DataGridView1_Sort_Start()
        End If

        ' The primary order comes from the shared cell comparer, so a header-click sort and a
        ' multi-key sort rank cells the same way; zero means the cells tie.
        e.SortResult = fnList_CompareCell(e.Column, e.RowIndex1, e.RowIndex2)

        ' On a tie the column 0 strings decide, so equal cells keep a repeatable order instead of
        ' depending on the grid's sort algorithm.
        If e.SortResult = 0 Then
            Dim s1Serial As String = DataGridView1.Rows(e.RowIndex1).Cells(0).Value
            Dim s2Serial As String = DataGridView1.Rows(e.RowIndex2).Cells(0).Value
            ' A missing column 0 value sorts after a present one. Two missing values tie. For
            ' example, Nothing against "12" gives 1.
            If s1Serial Is Nothing Or s2Serial Is Nothing Then
                If s1Serial Is Nothing And s2Serial Is Nothing Then
                    e.SortResult = 0
                ElseIf s1Serial Is Nothing And Not s2Serial Is Nothing Then
                    e.SortResult = 1
                ElseIf Not s1Serial Is Nothing And s2Serial Is Nothing Then
                    e.SortResult = -1
                End If
            Else

                ' For checkbox columns the column 0 tie-break is inverted, so tied rows there come
                ' out in the opposite serial order to other columns.
                If Not TypeOf e.Column Is DataGridViewCheckBoxColumn Then
                    e.SortResult = s1Serial.CompareTo(s2Serial)
                Else
                    e.SortResult = s1Serial.CompareTo(s2Serial) * -1
                End If

            End If
        End If
        ' Setting Handled makes the grid use SortResult instead of its own value comparison.
        e.Handled = True

    End Sub

    '--------------------------------------------------
    'ソート時のセル比較（列見出しクリックのソートと複数キーソートで共用）
    '戻り値：r1 の行が前なら負、後なら正、同じなら 0（No.での比較はしない）
    '--------------------------------------------------
    Public Function fnList_CompareCell(ByVal col As DataGridViewColumn, ByVal r1 As Integer, ByVal r2 As Integer) As Integer
        ' Each cell becomes a string key that starts with a rank prefix. "B_" means a visible row
        ' and "C_" a hidden row, and the keys are then compared with String.CompareTo. Column 0 is
        ' never consulted here, so callers supply their own tie-break.
        Dim s1 As String, s2 As String, s1Pn As String, s2Pn As String
        Dim a1str As String, a2str As String
        'SortCompare の引数と同じ形にして比較する
        Dim e As New DataGridViewSortCompareEventArgs(col, DataGridView1(col.Index, r1).Value, DataGridView1(col.Index, r2).Value, r1, r2)

        ' A Nothing cell is treated as "", so blank and missing cells rank identically in every
        ' branch below.
        If e.CellValue1 Is Nothing Then
            s1 = ""
        Else
            s1 = e.CellValue1.ToString()
        End If
        If e.CellValue2 Is Nothing Then
            s2 = ""
        Else
            s2 = e.CellValue2.ToString()
        End If

        ' "B_" sorts before "C_", which puts hidden rows after visible rows whatever the cell
        ' contents.
        If Not DataGridView1.Rows(e.RowIndex1).Visible Then
            a1str = "C_"
        Else
            a1str = "B_"
        End If
        If Not DataGridView1.Rows(e.RowIndex2).Visible Then
            a2str = "C_"
        Else
            a2str = "B_"
        End If

        'ソート時の並び順を制御している場所
        If e.Column.Name = "要否" Then
            ' Only visible rows get a value rank. 要 becomes A1, 再検討 A2, blank A3 and 不要 A4. A
            ' visible row with any other value keeps "B_" and so falls after all four, but still
            ' before hidden rows.
            If a1str <> "C_" Then
                Select Case s1
                    Case "要"
                        a1str = "A1"
                    Case "再検討"
                        a1str = "A2"
                    Case ""
                        a1str = "A3"
                    Case "不要"
                        a1str = "A4"
                    Case Else
                End Select
            End If
            If a2str <> "C_" Then
                Select Case s2
                    Case "要"
                        a2str = "A1"
                    Case "再検討"
                        a2str = "A2"
                    Case ""
                        a2str = "A3"
                    Case "不要"
                        a2str = "A4"
                    Case Else
                End Select
            End If
            ' Example: visible 不要 gives "A4不要", visible 保留 gives "B_保留", and hidden 要 gives "C_要".
            ' They sort in that order.
            s1 = a1str & s1
            s2 = a2str & s2
            e.SortResult = s1.CompareTo(s2)

        ElseIf e.Column.Name = "文献番号" Then
            '要望が変なので、ビミョー
            If iSortMode = 1 Then
                ' Mode 1 and mode 2 prefix a document-kind class key. Mode 0 and any other value
                ' compare the raw text, so only visibility and then the text decide.
                s1Pn = sFcSortReg(s1)
                s2Pn = sFcSortReg(s2)
            ElseIf iSortMode = 2 Then
                s1Pn = sFcSortPat(s1)
                s2Pn = sFcSortPat(s2)
            ElseIf iSortMode = 0 Then '2011.12 ソート無し（リスト順）のケース
                s1Pn = s1
                s2Pn = s2
            Else '異常時
                s1Pn = s1
                s2Pn = s2
            End If
            ' The visibility prefix goes in front of the class key so hidden rows still sink.
            ' Example in mode 1: visible 特開平… gives "B_A51特開平…".
            s1Pn = a1str & s1Pn
            s2Pn = a2str & s2Pn
            e.SortResult = s1Pn.CompareTo(s2Pn)

        Else
            '非表示要素は比較対象から外す
            If a1str = "C_" Then
                If a2str = "C_" Then
                    e.SortResult = 0
                Else
                    e.SortResult = 1
                End If
            ElseIf a2str = "C_" Then
                e.SortResult = -1

            Else
                '2011.02.24 以下を追加
                '全てのString 型は? であるとか、True , False で比較する場合は haihun は最終的に、同じ扱いにする。
                '  従来の動作では s1 = ? , s2  = - の場合、- < hoge < ? となる。
                If s1 = "？" And s2 = "？" Then
                    e.SortResult = 0
                ElseIf s1 = "？" And s2 <> "" Then
                    e.SortResult = 1
                ElseIf s1 <> "" And s2 = "？" Then
                    e.SortResult = -1
                ElseIf s1 = "True" And (s2 = "False" Or s2 = "") Then
                    e.SortResult = 1
                ElseIf (s1 = "False" Or s1 = "") And s2 = "True" Then
                    e.SortResult = -1
                ElseIf s1 = "" And s2 = "False" Then
                    e.SortResult = 0
                ElseIf s1 = "False" And s2 = "" Then
                    e.SortResult = 0
                ElseIf s1 = "" And s2 <> "" Then
                    e.SortResult = 1
                ElseIf s1 <> "" And s2 = "" Then
                    e.SortResult = -1
                Else
                    '最後に ソート順序 の適用
                    s1 = a1str & s1
                    ' Both rows are visible by now, so both keys carry "B_" and the result is the
                    ' plain string comparison of the cell texts.
                    s2 = a2str & s2
                    e.SortResult = s1.CompareTo(s2)

                End If
            End If
        End If
        ' The value is negative when row r1 goes first, positive when it goes after, and zero on a
        ' tie.
        Return e.SortResult

    End Function

    '--------------------------------------------------
    '複数キーソート（FormSort）の行の比較
    'キーを順に fnList_CompareCell で比べ、降順のキーは結果を反転する
    '非表示行は昇順・降順にかかわらず表示行の後、全キーが同じなら No. の昇順（Nothing は後）
    '--------------------------------------------------
    Public Function fnList_CompareKeys(ByVal sKeyName() As String, ByVal bKeyDesc() As Boolean, ByVal r1 As Integer, ByVal r2 As Integer) As Integer
        Dim iKey As Integer
        Dim iResult As Integer

        ' Visibility is settled before the keys are compared, so a descending key can never lift a
        ' hidden row above a visible one.
        If DataGridView1.Rows(r1).Visible <> DataGridView1.Rows(r2).Visible Then
            If DataGridView1.Rows(r1).Visible Then
                Return -1
            Else
                Return 1
            End If
        End If

        ' sKeyName and bKeyDesc are paired by index, so bKeyDesc must be at least as long as
        ' sKeyName. The first key that does not tie decides the order.
        For iKey = 0 To sKeyName.Length - 1
            iResult = fnList_CompareCell(DataGridView1.Columns(sKeyName(iKey)), r1, r2)
            If bKeyDesc(iKey) Then
                ' Negating reverses only this key. Both rows already have the same visibility
                ' here, so the shared prefix does not matter.
                iResult = -iResult
            End If
            If iResult <> 0 Then
                Return iResult
            End If
        Next

        ' When every key ties, column 0 decides in ascending order regardless of key direction,
        ' with Nothing last.
        Dim s1Serial As String = DataGridView1.Rows(r1).Cells(0).Value
        Dim s2Serial As String = DataGridView1.Rows(r2).Cells(0).Value
        If s1Serial Is Nothing Then
            If s2Serial Is Nothing Then
                Return 0
            End If
            Return 1
        ElseIf s2Serial Is Nothing Then
            Return -1
        End If
        Return s1Serial.CompareTo(s2Serial)

    End Function

    ''' <summary>
    ''' The result is a three-character class key followed by the unchanged number. The kinds rank
    ''' 特公, 特許/特登, 実公, 実用/実登/登実, 特開, 特表, 再表/WO, 実開, 実表, and anything else gets AA0. Within a kind, 昭
    ''' ranks 0, 平 ranks 1 and any other third character ranks 2. Example: "特開平05-1" gives
    ''' "A51特開平05-1". Text shorter than two characters has Mid return a shorter string, so it gets
    ''' "AA0".
    ''' </summary>
    Function sFcSortReg(ByVal sArgPn As String) As String
        Dim sRet As String = ""

        '出願年区分は、書誌既存顧客からの強い要望で、特許文献番号の年数区分行っている。
        Select Case Mid(sArgPn, 1, 2)
            Case "特公"
                ' Testing the first three characters gives the same answer as testing the third
                ' character, as the other kinds do.
                If Mid(sArgPn, 1, 3) = "特公昭" Then
                    sRet = "A10"
                ElseIf Mid(sArgPn, 1, 3) = "特公平" Then
                    sRet = "A11"
                Else
                    sRet = "A12"
                End If
            Case "特許", "特登"
                sRet = "A20"
            Case "実公"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A30"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A31"
                Else
                    sRet = "A32"
                End If
            Case "実用", "実登", "登実"
                sRet = "A40"
            Case "特開"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A50"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A51"
                Else
                    sRet = "A52"
                End If
            Case "特表"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A60"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A61"
                Else
                    sRet = "A62"
                End If
            Case "再表", "WO", "ＷＯ"
                ' The 再表/WO group ranks on the third character, with "7", "8" and "9" as 0 to 2
                ' and anything else as 3.
                If Mid(sArgPn, 3, 1) = "7" Then
                    sRet = "A70"
                ElseIf Mid(sArgPn, 3, 1) = "8" Then
                    sRet = "A71"
                ElseIf Mid(sArgPn, 3, 1) = "9" Then
                    sRet = "A72"
                Else
                    sRet = "A73"
                End If
            Case "実開"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A80"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A81"
                Else
                    sRet = "A82"
                End If
            Case "実表"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A90"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A91"
                Else
                    sRet = "A92"
                End If
            Case Else
                sRet = "AA0"
        End Select

        Return sRet & sArgPn

    End Function
    ''' <summary>
    ''' The class keys use the same pattern as sFcSortReg but rank the kinds differently. 特公, 特許/特登,
    ''' 特開, 特表 and the 再表/WO group all come before 実公, 実用/実登/登実, 実開 and 実表.
    ''' </summary>
    Function sFcSortPat(ByVal sArgPn As String) As String
        Dim sRet As String = ""

        '出願年区分は、書誌既存顧客からの強い要望で、特許文献番号の年数区分行っている。
        Select Case Mid(sArgPn, 1, 2)
            Case "特公"
                If Mid(sArgPn, 1, 3) = "特公昭" Then
                    sRet = "A10"
                ElseIf Mid(sArgPn, 1, 3) = "特公平" Then
                    sRet = "A11"
                Else
                    sRet = "A12"
                End If
            Case "特許", "特登"
                sRet = "A20"
            Case "特開"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A30"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A31"
                Else
                    sRet = "A32"
                End If
            Case "特表"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A40"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A41"
                Else
                    sRet = "A42"
                End If
            Case "再表", "WO", "ＷＯ"
                If Mid(sArgPn, 3, 1) = "7" Then
                    sRet = "A50"
                ElseIf Mid(sArgPn, 3, 1) = "8" Then
                    sRet = "A51"
                ElseIf Mid(sArgPn, 3, 1) = "9" Then
                    sRet = "A52"
                Else
                    sRet = "A53"
                End If
            Case "実公"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A60"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A61"
                Else
                    sRet = "A62"
                End If
            Case "実用", "実登", "登実"
                sRet = "A70"
            Case "実開"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A80"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A81"
                Else
                    sRet = "A82"
                End If
            Case "実表"
                If Mid(sArgPn, 3, 1) = "昭" Then
                    sRet = "A90"
                ElseIf Mid(sArgPn, 3, 1) = "平" Then
                    sRet = "A91"
                Else
                    sRet = "A92"
                End If
            Case Else
                sRet = "AA0"
        End Select

        Return sRet & sArgPn

    End Function

    'ソート後
    'ソート中は動作なし
    'ただし、メインモードを切り替える
    '2010.02.09
    Private Sub DataGridView1_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted

        ' When bNowSorting is set, the sort went through DataGridView1_Sort_Start, so the flag is
        ' cleared and the back colours are reapplied. Otherwise the current mode is saved and
        ' iMainMode1 is set to 40 for the few lines below.
        If bNowSorting Then
            bNowSorting = False
            subList_RestartSetBackColor()
        Else
            iMainMode_Before_Sort = iMainMode1
            iMainMode1 = 40
        End If

        ' Rows have moved, so the current position is recorded by its new row index.
        If Me.DataGridView1.CurrentRow IsNot Nothing Then
            iListCurrent = DataGridView1.CurrentRow.Index

        End If
        ' iMainMode1 takes whatever iMainMode_Before_Sort holds, and that variable is reset to
        ' STATE20_Watch. In the non-flag path this returns the mode to its value before the sort.
        iMainMode1 = iMainMode_Before_Sort
        iMainMode_Before_Sort = STATE20_Watch

    End Sub
    ''' <summary>
    ''' Clears the iList_SelectCol cell of each visible row after confirmation. It writes "" for
    ''' text cells and False for checkbox cells, and rows hidden by a filter are left alone.
    ''' </summary>
    Private Sub ToolStripMenuItem列クリア_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i, ii As Integer
        Dim iPreMode As Integer
        Dim iPreColumnIndex As Integer

        ' With a filter active, the prompt warns that only displayed rows change. Style 1 is
        ' OK/Cancel, and anything but OK aborts before any change.
        Select Case oFilter.Count
            Case Is > 0
                If MsgBox("データを書き換えますか" & Chr(13) & Chr(10) & "(表示中データのみ書き換えます)", 1, "再確認") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Case 0
                If MsgBox("データを書き換えますか", 1, "再確認") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Case Else
        End Select

        ' If no row is visible, the handler exits before touching the mode or the current cell.
        ii = 0
        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Visible Then
                ii = ii + 1
            End If
        Next
        '2009.07.21
        If ii <= 0 Then
            Exit Sub
        End If

        iPreMode = iMainMode1
        iMainMode1 = 30 '要否変更の為、データ処理中へ

        ' This step needs a current cell and a current row. The current cell is parked in column 0
        ' while values are written, then put back in its original column on the current row.
        iPreColumnIndex = DataGridView1.CurrentCell.ColumnIndex
        DataGridView1.CurrentCell = DataGridView1(0, DataGridView1.CurrentRow.Index)

        'Clear

        If DataGridView1.Columns(iList_SelectCol).CellType.Name <> "DataGridViewCheckBoxCell" Then
            For i = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Visible Then
                    DataGridView1.Rows(i).Cells(iList_SelectCol).Value = ""
                End If
            Next
        Else
            For i = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Visible Then
                    DataGridView1.Rows(i).Cells(iList_SelectCol).Value = False
                End If
            Next
        End If
        DataGridView1.CurrentCell = DataGridView1(iPreColumnIndex, DataGridView1.CurrentRow.Index)

        ' The mode saved before the writes is restored, ending the data-processing state 30.
        iMainMode1 = iPreMode


    End Sub
    ''' <summary>
    ''' Sets the iList_SelectCol cell of each visible row to True after the same confirmation and
    ''' visibility checks as the clear action. For non-checkbox columns no cell is written, although
    ''' the mode and current cell are still switched and restored.
    ''' </summary>
    Private Sub ToolStripMenuItem列チェック_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i, ii As Integer
        Dim iPreMode As Integer
        Dim iPreColumnIndex As Integer

        Select Case oFilter.Count
            Case Is > 0
                If MsgBox("データを書き換えますか" & Chr(13) & Chr(10) & "(表示中データのみ書き換えます)", 1, "再確認") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Case 0
                If MsgBox("データを書き換えますか", 1, "再確認") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Case Else
        End Select

        ii = 0
        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Visible Then
                ii = ii + 1
            End If
        Next
        '2009.07.21
        If ii <= 0 Then
            Exit Sub
        End If

        iPreMode = iMainMode1
        iMainMode1 = 30 '要否変更の為、データ処理中へ

        iPreColumnIndex = DataGridView1.CurrentCell.ColumnIndex
        DataGridView1.CurrentCell = DataGridView1(0, DataGridView1.CurrentRow.Index)

        If DataGridView1.Columns(iList_SelectCol).CellType.Name <> "DataGridViewCheckBoxCell" Then
        Else

            For i = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Visible Then
                    DataGridView1.Rows(i).Cells(iList_SelectCol).Value = True
                End If
            Next
        End If
        DataGridView1.CurrentCell = DataGridView1(iPreColumnIndex, DataGridView1.CurrentRow.Index)

        iMainMode1 = iPreMode


    End Sub
    Private Sub ToolStripMenuItem要否項目チェック_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim aList(-1) As String
        Dim sLog As String

        Dim aItem() As String
        Dim iaItem() As Integer


        Dim bDup1() As Boolean
        Dim bDup2() As Boolean

        Dim i, j, ii As Integer

        '------------------------------------------
        'Flow
        'メニュー項目と表示要否項目を個別に判断する
        'メニュー項目の重複と0は無視する
        'メニュー項目と表示要否項目
        '------------------------------------------


        sLog = ""

        ' aItem is given a single element before subSetPopupMenu fills it, and each entry is then
        ' normalised so menu captions can be compared with stored item names.
        ReDim aItem(0)
        Call subSetPopupMenu(aItem)

        For ii = 0 To aItem.Count - 1
            If aItem(ii) Is Nothing Then
                aItem(ii) = ""
            Else
                ' The accelerator suffix is cut off and trailing spaces are trimmed. For example
                ' "要(&Y) " becomes "要".
                aItem(ii) = sDelKeyCode(aItem(ii))
                aItem(ii) = RTrim(aItem(ii))
            End If
        Next


        'UNIQUELIST(表示要否項目)
        ReDim aList(-1)
        ReDim iaItem(-1)

        ' aList and iaItem are read as parallel arrays, with iaItem(i) being the count shown
        ' beside aList(i).
        Call CountNecessityItemF1(iList_SelectCol, aList, iaItem)

        '未入力(NULL)時を補正する
        '----
        'NULLは、""に置換する？
        '??// MsgBoxで表示の際に不都合
        '----
        For i = 0 To aList.Count - 1
            If aList(i) Is Nothing Then
                aList(i) = ""
            End If
        Next


        'Listの重複は、予め品番モード切り替えで整理されているので、
        'LINQでは行わない。



        '----------------
        '重複検査
        '----------------
        ReDim bDup1(aList.Count)
        ' ReDim n gives n+1 elements, so each flag array has one spare slot that the loops never
        ' read.
        ReDim bDup2(aItem.Count)

        For i = 0 To aList.Count - 1
            bDup1(i) = False
        Next
        For j = 0 To aItem.Count - 1
            bDup2(j) = False
        Next

        For i = 0 To aList.Count - 1
            For j = 0 To aItem.Count - 1
                If aList(i) = aItem(j) Then
                    bDup1(i) = True
                    bDup2(j) = True
                    ' Setting j to the count ends the inner loop, so only the first matching menu
                    ' entry is marked for each list name.
                    j = aItem.Count
                End If
            Next
        Next

        '----------------
        'List\Menuの集計
        '----------------

        Dim iOuts As Integer
        Dim aOuts(-1) As String

        ' aOuts collects, in list order, the names that match no menu item; these are the
        ' candidates for deletion.
        For i = 0 To aList.Count - 1
            If bDup1(i) = False Then

                iOuts = aOuts.Count
                ReDim Preserve aOuts(iOuts)
                aOuts(iOuts) = aList(i)
            End If
        Next

        sLog = sLog & " 　　個数　項目名" & Chr(13) & Chr(10)
        sLog = sLog & " 　　--------------------" & Chr(13) & Chr(10)
        For i = 0 To aList.Count - 1
            If bDup1(i) = True Then
                sLog = sLog & "　　"
            Else
                sLog = sLog & "×　"
            End If
            If iaItem(i) < 1000 Then
                ' Counts below 1000 are left-padded with "*" to four characters. For example 7
                ' shows as "***7" and 42 as "**42", while 1000 and above are not padded.
                sLog = sLog & Mid("****", 1, 4 - Len(iaItem(i).ToString))
            End If
            sLog = sLog & iaItem(i) & " : "
            sLog = sLog & aList(i) & Chr(13) & Chr(10)
        Next
        For j = 0 To aItem.Count - 1
            ' Menu items with no list entry are shown with a zero count, except blank ones.
            If bDup2(j) = False And aItem(j) <> "" Then
                sLog = sLog & "　　***0 : " & aItem(j) & Chr(13) & Chr(10)
            End If
        Next

        If aOuts.Count > 0 Then
            sLog = sLog & Chr(13) & Chr(10) & "指定外の項目名があります。" & Chr(13) & Chr(10)
            sLog = sLog & "　　[OK]ボタンを押すと、" & Chr(13) & Chr(10)
            sLog = sLog & "　　上記の[×]項目を削除します"
            ' Deletion happens only after OK, and it goes one name at a time through
            ' DelNecessityItem.
            If MsgBox(sLog, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                For ii = 0 To aOuts.Count - 1

                    DelNecessityItem(aOuts(ii))

                Next
                MsgBox("完了しました")
            End If
        Else
            sLog = sLog & Chr(13) & Chr(10) & "指定外の項目名はありません。"
            MsgBox(sLog)
        End If

    End Sub

    ''' <summary>
    ''' Because the argument is passed ByRef, the caller's variable is also cut at the first
    ''' "(&amp;". Text without "(&amp;" is returned unchanged.
    ''' </summary>
    Function sDelKeyCode(ByRef sArgItem As String) As String
        Dim i As Integer
        i = InStr(sArgItem, "(&")
        If i > 0 Then
            sArgItem = Mid(sArgItem, 1, i - 1)
        End If
        Return sArgItem

    End Function


End Class
