' Filters and sorts the rows of DataGridView1 and keeps the row counter label, the Up/Down buttons
' and the column headers in step with the result. FilterMain checks every row against each entry
' of oFilter and sets row visibility. Text matching goes through iDoPassFilterElement, which works
' on keyword arrays of the kind sFuncChgTextToXml_Keywords produces. SortColumn and SortColumnKeys
' both sort the same way: they add a temporary "sort1" column of text keys, sort on it in
' ascending order and remove it, then refresh the counter label and the buttons. The CellPainting
' handler draws filter markers and sort arrows in the headers, and DataGridView1_Sort_Start saves
' iMainMode1 before switching it to 40.
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '#####################################################################################################
    '定数
    '#####################################################################################################
    '図面未登録時
    '未登録文字
    Public Const C_DATA_チェックあり As String = "チェックあり"
    ''' <summary>
    ''' FilterMain accepts only C_DATA_チェックあり and this value as the first keyword of a check-column
    ''' filter. With any other first keyword, every row fails that filter whatever its checkbox
    ''' holds.
    ''' </summary>
    Public Const C_DATA_チェックなし As String = "チェックなし"


    '#####################################################################################################
    '変数
    '#####################################################################################################
    Private bNowSorting As Boolean
    ''' <summary>
    ''' Holds the iMainMode1 value that DataGridView1_Sort_Start replaces with 40, at the same
    ''' moment it sets bNowSorting to True.
    ''' </summary>
    Private iMainMode_Before_Sort As Integer

    '#####################################################################################################
    'フィルター関数
    '#####################################################################################################
    '====================================================================================================
    'フィルター項目用の文字列分割
    Public Function sFuncChgTextToXml_Keywords(ByVal sArgText As String) As String()

        ' Splits the text into keywords at half-width and full-width spaces, keeping a
        ' double-quoted phrase together with its quotes. For example, ab "c d" e gives three
        ' items: ab, "c d" and e. A quote in the middle of a word does not start a phrase, and an
        ' unclosed quote runs to the end of the text. Empty or all-space input returns a
        ' zero-length array.
        Dim bCutEnd As Boolean
        Dim n As Integer
        Dim sTip As String = ""
        ' Declaring the bound as -1 makes an empty array, so aryRet.Count starts at 0 and each
        ' ReDim Preserve aryRet(aryRet.Count) adds exactly one slot.
        Dim aryRet(-1) As String

        n = 1
        Do While n <= Len(sArgText)
            If Mid$(sArgText, n, 1) = """" Then
                '「"」の場合（前後のスペースが途中で切れる）
                ReDim Preserve aryRet(aryRet.Count)
                sTip = ""
                bCutEnd = False
                sTip = sTip & Mid$(sArgText, n, 1)
                n = n + 1
                Do While n <= Len(sArgText) And Not bCutEnd
                    ' A quote preceded by a backslash does not close the phrase. It is kept as \"
                    ' and iDoPassFilterElement later turns it into a plain quote. The opening
                    ' quote cannot close the phrase because n was already moved past it.
                    If Mid$(sArgText, n, 1) = """" And Not Mid$(sArgText, n - 1, 1) = "\" Then
                        sTip = sTip & Mid$(sArgText, n, 1)
                        bCutEnd = True
                    Else
                        sTip = sTip & Mid$(sArgText, n, 1)
                    End If
                    n = n + 1
                Loop
                aryRet(aryRet.Count - 1) = sTip
            ElseIf Mid$(sArgText, n, 1) = " " Or Mid$(sArgText, n, 1) = "　" Then
                '「空白」の場合
                n = n + 1
            Else
                ReDim Preserve aryRet(aryRet.Count)
                sTip = ""
                bCutEnd = False
                ' The space that ends a word is consumed here, because n is still incremented
                ' after bCutEnd is set.
                Do While n <= Len(sArgText) And Not bCutEnd
                    If Mid$(sArgText, n, 1) = " " Or Mid$(sArgText, n, 1) = "　" Then
                        bCutEnd = True
                    Else
                        sTip = sTip & Mid$(sArgText, n, 1)
                    End If
                    n = n + 1
                Loop
                aryRet(aryRet.Count - 1) = sTip
            End If
        Loop

        Return aryRet

    End Function
    '====================================================================================================
    Public Sub FilterMain()


        Dim iLoop1 As Integer
        Dim bAppear As Boolean
        Dim iLoop2 As Integer
        Dim iTempResult As Integer
        Dim iTempResult2 As Integer
        Dim sTempTarget As String
        Dim bStrage As Boolean
        Dim bStrage2 As Boolean
        Dim iLoop3 As Integer
        Dim iLoop4 As Integer
        Dim sData() As String
        Dim sCurrentColumnName As String


        ' Paired with subList_RestartSetBackColor at the end of the method, which runs only when a
        ' current cell still exists after filtering.
        subList_StopSetBackColor()


        ' Each row starts visible and is hidden by the first filter entry it fails. The entries
        ' combine as an AND chain: a row must pass every entry to stay shown.
        For iLoop1 = 0 To DataGridView1.RowCount - 1
            bAppear = True
            iTempResult = 0
            iTempResult2 = 0

            ' Within one entry, the per-keyword results are 1 for a hit, -1 for a miss and 0 for
            ' neutral (no keywords, or a command other than 1 or 2).
            For iLoop2 = 0 To oFilter.Count - 1

                sTempTarget = ""
                If oFilter(iLoop2).iDatType = I_TYPE.テキスト列 Then
                    ' A text column yields two results, one for each keyword list. Each list has
                    ' its own command (iLimit1 or iLimit2) and its own exclusion list, and the two
                    ' results are combined below by iAndOr.
                    sTempTarget = DataGridView1.Item(oFilter(iLoop2).iCol, iLoop1).Value
                    iTempResult = iDoPassFilterElement(sTempTarget, oFilter(iLoop2).sWord1, oFilter(iLoop2).iLimit1, oFilter(iLoop2).sExcept1)
                    iTempResult2 = iDoPassFilterElement(sTempTarget, oFilter(iLoop2).sWord2, oFilter(iLoop2).iLimit2, oFilter(iLoop2).sExcept2)
                ElseIf oFilter(iLoop2).iDatType = I_TYPE.公報データ Then
                    ' When the text read for the row and scope is empty, iNoData decides the
                    ' result without matching: 0 makes both results pass, and 1 makes both fail.
                    ' With any other iNoData value, empty text still goes through keyword
                    ' matching.
                    sTempTarget = subTxtFilter_ReadText(iLoop1, oFilter(iLoop2).iScope)
                    If sTempTarget = "" And oFilter(iLoop2).iNoData = 0 Then
                        iTempResult = 1
                        iTempResult2 = 1
                    ElseIf sTempTarget = "" And oFilter(iLoop2).iNoData = 1 Then
                        iTempResult = -1
                        iTempResult2 = -1
                    Else
                        iTempResult = iDoPassFilterElement(sTempTarget, oFilter(iLoop2).sWord1, oFilter(iLoop2).iLimit1, oFilter(iLoop2).sExcept1)
                        iTempResult2 = iDoPassFilterElement(sTempTarget, oFilter(iLoop2).sWord2, oFilter(iLoop2).iLimit2, oFilter(iLoop2).sExcept2)
                    End If
                ElseIf oFilter(iLoop2).iDatType = I_TYPE.チェック列 Then
                    ' Only the first keyword of sWord1 is examined. The cell value is converted to
                    ' Boolean, and the row passes when that value agrees with the chosen constant.
                    bStrage = DataGridView1.Item(oFilter(iLoop2).iCol, iLoop1).Value
                    If bStrage = True And oFilter(iLoop2).sWord1(0) = C_DATA_チェックあり Then
                        iTempResult = 1
                        iTempResult2 = 1
                    ElseIf bStrage = False And oFilter(iLoop2).sWord1(0) = C_DATA_チェックなし Then
                        iTempResult = 1
                        iTempResult2 = 1
                    Else
                        iTempResult = -1
                        iTempResult2 = -1
                    End If
                ElseIf oFilter(iLoop2).iDatType = I_TYPE.アイテム列 Then
                    bStrage2 = False
                    ' The header text selects the matching rule, and the cell is split at commas
                    ' into items. In the "要否" column an item must equal a keyword exactly;
                    ' elsewhere, containment is enough. For example, with cell "abc,def" and
                    ' keyword "de", an ordinary column matches by InStr, but "要否" does not,
                    ' because "de" differs from "def". An empty cell splits into one empty item,
                    ' which matches only an empty keyword.
                    sCurrentColumnName = DataGridView1.Columns.Item(oFilter(iLoop2).iCol).HeaderText
                    '対象文字列を読み込み
                    sTempTarget = DataGridView1.Item(oFilter(iLoop2).iCol, iLoop1).Value
                    '配列作成（ｃｓｖなので分割記号はカンマ)
                    sData = Split(sTempTarget, ",")
                    '繰り返し
                    For iLoop3 = 0 To sData.Count - 1
                        'フィルターの語句ぶん繰り返し
                        For iLoop4 = 0 To oFilter(iLoop2).sWord1.Count - 1
                            'フィルター項目判定
                            If sCurrentColumnName = "要否" Then
                                '要否欄の時
                                If sData(iLoop3) = oFilter(iLoop2).sWord1(iLoop4) Then
                                    bStrage2 = True
                                    ' Setting both loop counters to their last index ends both For
                                    ' loops after this pass, which acts as an exit from the nested
                                    ' search on the first hit.
                                    iLoop3 = sData.Count - 1
                                    iLoop4 = oFilter(iLoop2).sWord1.Count - 1
                                End If
                            Else
                                '要否欄でない時
                                If Not oFilter(iLoop2).sWord1(iLoop4) = "" Then
                                    '検索文字列があった場合
                                    If InStr(sData(iLoop3), oFilter(iLoop2).sWord1(iLoop4)) >= 1 Then
                                        bStrage2 = True
                                        iLoop3 = sData.Count - 1
                                        iLoop4 = oFilter(iLoop2).sWord1.Count - 1
                                    End If
                                Else
                                    '検索文字列がなかった場合
                                    If sData(iLoop3) = "" And oFilter(iLoop2).sWord1(iLoop4) = "" Then
                                        bStrage2 = True
                                        iLoop3 = sData.Count - 1
                                        iLoop4 = oFilter(iLoop2).sWord1.Count - 1
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' Item and check columns set both results to the same value, so the AND and OR
                    ' rules below reach the same verdict for them.
                    If bStrage2 Then
                        iTempResult = 1
                        iTempResult2 = 1
                    Else
                        iTempResult = -1
                        iTempResult2 = -1
                    End If
                End If


                '条件に合うかどうか（And/Or條件判定）
                If oFilter(iLoop2).iAndOr = I_AND_OR.M_AND Then
                    'Andの場合
                    If iTempResult >= 0 And iTempResult2 >= 0 Then
                        'OK、何もしない
                    Else
                        ' Under AND, neither result may be -1, so a neutral 0 passes. For example,
                        ' 0 and 1 pass, but 1 and -1 fail.
                        bAppear = False
                        ' Moving the index to the last entry skips the remaining entries once the
                        ' row has failed.
                        iLoop2 = oFilter.Count - 1
                    End If
                Else
                    'Orの場合
                    If iTempResult >= 1 Or iTempResult2 >= 1 Then
                        'OK、何もしない.

                    Else
                        ' Under OR, at least one result must be exactly 1. For example, 1 and -1
                        ' pass, but two neutral 0s fail.
                        bAppear = False
                        iLoop2 = oFilter.Count - 1
                    End If
                End If

            Next

            If bAppear Then
                DataGridView1.Rows.Item(iLoop1).Visible = True
            Else
                DataGridView1.Rows.Item(iLoop1).Visible = False
            End If

        Next

        ' With no current cell left, the navigation buttons are disabled, iListCurrent is set to
        ' -1, and the text, picture and picture-name label are cleared.
        If Not DataGridView1.CurrentCell Is Nothing Then
            subList_RestartSetBackColor()
        Else
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False
            iListCurrent = -1
            subTxt_Clr("")
            subPic_Clr(C_PIC_CLEAR)
            LabelPicName.Text = ""
        End If

    End Sub
    '====================================================================================================
    Public Function iDoPassFilterElement(ByVal sArgTarget As String, _
                                         ByVal sArgCmp() As String, _
                                         ByVal sArgCommand As String, _
                                         ByVal sArgExcept() As String _
                                         ) As Integer

        '第四引数は元々はセルの文字列だが、フィルターによる文字列分割の時は除外文字列であることに注意！


        Dim sTemp() As String
        ' Returns 1 or -1 according to the command and whether any keyword occurs in the target,
        ' or 0 when there is nothing to decide. Matching ignores case and character width, because
        ' the target, the keywords and the exclusions are all upper-cased and converted to full
        ' width before comparison. So the keyword abc finds ABC in the target.
        Dim iLoop As Integer
        Dim sTemp2() As String

        ' An empty keyword list yields 0. FilterMain's AND rule treats 0 as passing, while its OR
        ' rule does not count it as a hit.
        If sArgCmp.Count = 0 Then
            iDoPassFilterElement = 0
            Exit Function
        End If

        ' Cloning lets the quote stripping below alter only the copy, leaving the caller's keyword
        ' array as it was.
        sTemp = sArgCmp.Clone


        'sExceptがあればそれを消す前処理
        'Exceptがある場合の前処理(ついでに全角変換)
        sArgTarget = UCase(sArgTarget)
        sArgTarget = StrConv(sArgTarget, VbStrConv.Wide)
        'sTemp（選択項目・ユーザーが選択した文字列）をスキャン
        For iLoop = 0 To sTemp.Count - 1
            ' A keyword of two or more characters that both starts and ends with a quote loses
            ' those outer quotes, so "c d" is searched as c d. Escaped \" then becomes a plain
            ' quote.
            If Len(sTemp(iLoop)) > 1 AndAlso (Mid$(sTemp(iLoop), 1, 1) = """" _
                And Mid$(sTemp(iLoop), Len(sTemp(iLoop)), 1) = """") Then
                'Exceptに当たる前処理（ついでに全角変換）
                sTemp(iLoop) = Mid$(sTemp(iLoop), 2, Len(sTemp(iLoop)) - 2)
            End If
            sTemp(iLoop) = Replace(sTemp(iLoop), "\""", """")
        Next

        'sExceptをスキャンして条件に合わない文字列を消す
        If Not sArgExcept Is Nothing Then
            'フィルター文字列の除外文字列が空文字列でない場合にのみ行う
            sTemp2 = sArgExcept.Clone
            'Exceptに対する前処理(Exceptは単純に「"」を外すのみ
            For iLoop = 0 To sTemp2.Count - 1
                ' An exclusion loses its outer quotes only when it is longer than two characters,
                ' whereas a keyword needs only to be longer than one.
                If Mid$(sTemp2(iLoop), 1, 1) = """" And Mid$(sTemp2(iLoop), Len(sTemp2(iLoop)), 1) = """" _
                    And Len(sTemp2(iLoop)) > 2 Then
                    sTemp2(iLoop) = Mid$(sTemp2(iLoop), 2, Len(sTemp2(iLoop)) - 2)
                End If
                sTemp2(iLoop) = Replace(sTemp2(iLoop), "\""", """")
            Next
            'sTargetから除外文字列を消す
            For iLoop = 0 To sTemp2.Count - 1
                ' Each exclusion is replaced in the target by a space before the search, so a
                ' keyword that occurs only inside an excluded phrase is no longer found. For
                ' example, target ABCD with exclusion BC becomes A D, and keyword AB then misses.
                ' The space also stops the remaining parts from joining into a new match such as
                ' AD.
                sArgTarget = Replace(sArgTarget, StrConv(UCase(sTemp2(iLoop)), VbStrConv.Wide), " ")
            Next
        End If

        ' Command 1 returns 1 if any keyword occurs in the target, otherwise -1. Command 2
        ' reverses this: -1 if any keyword occurs, otherwise 1. Any other command returns 0. The
        ' loops do not stop early, but the result depends only on whether some keyword was found.
        If sArgCommand = 1 Then
            'inとか存在するときの処理
            iDoPassFilterElement = -1
            For iLoop = 0 To sTemp.Count - 1
                If InStr(sArgTarget, StrConv(UCase(sTemp(iLoop)), VbStrConv.Wide)) > 0 Then
                    iDoPassFilterElement = 1
                End If
            Next
        ElseIf sArgCommand = 2 Then
            'not in とかのとき
            iDoPassFilterElement = 1
            For iLoop = 0 To sTemp.Count - 1
                If InStr(sArgTarget, StrConv(UCase(sTemp(iLoop)), VbStrConv.Wide)) > 0 Then
                    iDoPassFilterElement = -1
                End If
            Next
        Else
            'エラー
            iDoPassFilterElement = 0
        End If

    End Function

    '#####################################################################################################
    'ソート関数
    '#####################################################################################################
    Public Sub SortColumn()


        Dim iColNo As Integer
        Dim iLoop1 As Integer
        Dim iLoop2 As Integer

        Try
            '追加列を作って番号を取得
            DataGridView1.Columns.Add("sort1", "sort1")
            ' The new column is the last one, so its index is Count - 1. Each row's key is "0" for
            ' a visible row or "1" for a hidden one, followed by the text of column 0. For
            ' example, visible ID 00012 gives 000012 and hidden ID 00003 gives 100003. Visible
            ' rows therefore sort ahead of all hidden rows, and each group is ordered by column 0
            ' as text.
            iColNo = DataGridView1.Columns.Count - 1

            'データはIDの前に表示非表示の文字を入れる
            For iLoop1 = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(iLoop1).Visible = True Then
                    '表示行なら0
                    DataGridView1.Item(iColNo, iLoop1).Value = "0" & DataGridView1.Item(0, iLoop1).Value
                Else
                    '非表示行なら1
                    DataGridView1.Item(iColNo, iLoop1).Value = "1" & DataGridView1.Item(0, iLoop1).Value
                End If

            Next

            'ソート前にカレントセルが無く、表示行があれば最初の表示行にカレントセルを移動させる
            If DataGridView1.CurrentCell Is Nothing Then
                ' iLoop2 stays -1 when no row is visible, and in that case the current cell is
                ' left unset. Setting iLoop1 to the last index ends the search at the first
                ' visible row.
                iLoop2 = -1
                For iLoop1 = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Rows.Item(iLoop1).Visible = True Then
                        iLoop2 = iLoop1
                        iLoop1 = DataGridView1.RowCount - 1
                    End If
                Next
                If iLoop2 >= 0 Then
                    iListCurrent = -1
                    ' The current cell is placed in column 5 of that row, after iListCurrent is
                    ' reset to -1, and DataGridView1_CurrentCellChanged_Main is then called
                    ' directly. DataGridView1_CurrentCell_DataGridView1 follows the same sequence.
                    DataGridView1.CurrentCell = DataGridView1.Item(5, iLoop2)
                    DataGridView1_CurrentCellChanged_Main()
                End If
            End If

            '項目でソート
            DataGridView1.Sort(DataGridView1.Columns(iColNo), System.ComponentModel.ListSortDirection.Ascending)
            '追加列を消す
            DataGridView1.Columns.Remove(DataGridView1.Columns(iColNo))

            ' The label is refreshed only after the helper column is gone, so it reflects the
            ' rows' new positions.
            subCntr_LabelLineNo_Set()

            '検索対象を表示している時はフォント色を変える
            If oFilter.Count > 0 Then
                ' Column 0 cells are coloured green whenever any filter entry exists, matching the
                ' green header captions drawn in the CellPainting handler.
                For iLoop1 = 0 To DataGridView1.RowCount - 1
                    DataGridView1(0, iLoop1).Style.ForeColor = Color.Green
                Next
            Else
                For iLoop1 = 0 To DataGridView1.RowCount - 1
                    DataGridView1(0, iLoop1).Style.ForeColor = Color.Black
                Next
            End If

            '現在の行とかNo./全件数とかの更新
            subList_BtnSet()


            '編集中の時、コードジャンプしてもらう。
            If Form4CodeWrt.Created Then
                ' The jump to iListCurrent is made only when that form has been created.
                Form4CodeWrt.subLineMove(iListCurrent)
            End If

        Catch ex As Exception
            ' Any exception raised while adding, filling, sorting on or removing the helper column
            ' ends in this message box. The rest of the refresh is then skipped.
            MsgBox("データ異常がありました" & vbCrLf & _
                   "( 発生場所:SortColumn )", MsgBoxStyle.Critical, "エラー発生")
        End Try

    End Sub

    '#####################################################################################################
    '複数キーソート（FormSort）
    'キーの比較で決めた順位を追加列に入れ、その列でソートする（SortColumn と同じ手順）
    '#####################################################################################################
    Public Sub SortColumnKeys(ByVal sKeyName() As String, ByVal bKeyDesc() As Boolean)
        ' Unlike SortColumn, no grouping of visible and hidden rows is done here: every row is
        ' ranked by fnList_CompareKeys alone.
        Dim iColNo As Integer
        Dim iLoop1 As Integer
        Dim iPreMode As Integer
        Dim iRows As New List(Of Integer)

        Try
            '行の順番をキーの比較で決める
            For iLoop1 = 0 To DataGridView1.RowCount - 1
                iRows.Add(iLoop1)
            Next
            ' The row indexes are ordered with fnList_CompareKeys, given the key names and
            ' descending flags. List.Sort is not stable, so rows that compare equal may end in
            ' either order.
            iRows.Sort(Function(r1 As Integer, r2 As Integer) fnList_CompareKeys(sKeyName, bKeyDesc, r1, r2))

            '追加列を作って順位を入れる（データ処理中にして、ファミリへのコピー等をさせない）
            DataGridView1.Columns.Add("sort1", "sort1")
            iColNo = DataGridView1.Columns.Count - 1
            iPreMode = iMainMode1
            ' iMainMode1 is 30 only while the rank values are written, and the earlier mode is put
            ' back right after the loop.
            iMainMode1 = 30
            For iLoop1 = 0 To iRows.Count - 1
                ' Ranks are padded to seven digits so that text order equals numeric order. For
                ' example, 0000009 sorts before 0000012, whereas unpadded, "12" would sort before
                ' "9".
                DataGridView1.Item(iColNo, iRows(iLoop1)).Value = Format(iLoop1, "0000000")
            Next
            iMainMode1 = iPreMode

            '順位でソート
            DataGridView1.Sort(DataGridView1.Columns(iColNo), System.ComponentModel.ListSortDirection.Ascending)
            '追加列を消す
            DataGridView1.Columns.Remove(DataGridView1.Columns(iColNo))
            'ソートの矢印を消す
            For iLoop1 = 0 To DataGridView1.Columns.Count - 1
                ' The grid was sorted on the helper column, which has now been removed, so every
                ' remaining header is set to show no sort arrow.
                DataGridView1.Columns(iLoop1).HeaderCell.SortGlyphDirection = SortOrder.None
            Next

            '現在の行とかNo./全件数とかの更新
            subCntr_LabelLineNo_Set()
            subList_BtnSet()

            '編集中の時、コードジャンプしてもらう。
            If Form4CodeWrt.Created Then
                Form4CodeWrt.subLineMove(iListCurrent)
            End If

        Catch ex As Exception
            MsgBox("データ異常がありました" & vbCrLf & _
                   "( 発生場所:SortColumnKeys )", MsgBoxStyle.Critical, "エラー発生")
        End Try

    End Sub
    '#####################################################################################################
    'ソート、フィルターに関係する関数(カウンター関係とかも)
    '▼開始▼
    '#####################################################################################################
    Public Sub subList_BtnSet()

        ' Declared locally, so in this method iListCurrent is this copy, and the iListCurrent that
        ' other methods assign is neither read nor changed here.
        Dim iListCurrent As Integer

        If DataGridView1.CurrentCell Is Nothing Then
            iListCurrent = -1
        Else
            iListCurrent = DataGridView1.CurrentRow.Index
        End If

        '次行
        If DataGridView1.RowCount = 0 Then
            ButtonGoDown.Enabled = False
        ElseIf DataGridView1.CurrentCell Is Nothing Then
            ButtonGoDown.Enabled = False
        ElseIf DataGridView1.RowCount > iListCurrent + 1 Then
            '次行が見えていれば表示可にしておく
            If DataGridView1.Rows.Item(iListCurrent + 1).Visible Then
                ButtonGoDown.Enabled = True
            Else
                ButtonGoDown.Enabled = False
            End If
        Else
            ButtonGoDown.Enabled = False
        End If

        '前行
        If DataGridView1.RowCount = 0 Then
            ButtonGoUp.Enabled = False
        ElseIf DataGridView1.CurrentCell Is Nothing Then
            ButtonGoUp.Enabled = False
        ElseIf DataGridView1.CurrentCell.RowIndex > 0 Then
            '１行目で無いなら
            '前行が見えていれば表示可にしておく
            If DataGridView1.Rows.Item(iListCurrent - 1).Visible Then
                ButtonGoUp.Enabled = True
            Else
                ButtonGoUp.Enabled = False
            End If
        Else
            ButtonGoUp.Enabled = False
        End If


    End Sub
    '----------------------------------------------------------
    Public Function iDataGridView1_Count_VisibleRows() As Integer

        'カウンターを前提とした関数
        'DataGridView1.Rows(iArg).Visibleは表示非表示を離れてる。


        '表示行をカウント
        If oFilter.Count > 0 Then
            ' Visibility is counted only while filter entries exist. With no filter, RowCount is
            ' returned as is, without checking individual rows.
            Dim iCount As Integer
            Dim iLoop As Integer
            iCount = 0
            For iLoop = 0 To DataGridView1.RowCount - 1
                '表示されていればカウントアップ
                If DataGridView1.Rows.Item(iLoop).Visible = True Then
                    iCount += 1
                End If
            Next
            '件数セット
            iDataGridView1_Count_VisibleRows = iCount
        Else
            'フィルターがない場合は全て表示
            iDataGridView1_Count_VisibleRows = DataGridView1.RowCount
        End If

    End Function
    '----------------------------------------------------------
    Public Sub subCntr_LabelLineNo_Set()

        '処理が多いのでラベルセット処理は切り分け

        'For Each oCntrl_LabelLineNo(が例えあったとしても）は使用しないこと。
        'Column1(0)がvisible、かつ、0埋めされていることが前提処理
        Dim iCount As Integer
        Dim iCurrent As Integer
        Dim iLoop As Integer

        'フィルタ設定ありなら表示行のカレントと件数をカウント
        If oFilter.Count > 0 Then
            ' iCurrent counts visible rows up to and including the current row, which gives the
            ' current row's position among the visible rows. For example, with five rows, rows 1
            ' and 3 hidden and row 4 current, the visible rows are 0, 2 and 4, so the label reads
            ' "3 / 3 (5)".
            iCount = 0
            iCurrent = 0
            For iLoop = 0 To DataGridView1.RowCount - 1
                '表示されていればカウントアップ
                If DataGridView1.Rows.Item(iLoop).Visible = True Then
                    iCount += 1
                    If Not DataGridView1.CurrentCell Is Nothing AndAlso DataGridView1.CurrentRow.Index >= iLoop Then
                        iCurrent += 1
                    End If
                End If
            Next

            If Not DataGridView1.CurrentCell Is Nothing Then
                LabelLineNo.Text = _
                    iCurrent.ToString & " / " & _
                    iCount.ToString & " (" & _
                    DataGridView1.RowCount.ToString & ")"
            ElseIf DataGridView1.RowCount > 0 Then
                LabelLineNo.Text = _
                "- / " & _
                iCount.ToString & " (" & _
                DataGridView1.RowCount.ToString & ")"
            Else
                LabelLineNo.Text = _
                "- / - (" & DataGridView1.RowCount.ToString & ")"
            End If

        Else
            'フィルタ設定なしなら
            If Not DataGridView1.CurrentCell Is Nothing Then
                ' Without a filter, the label shows the 1-based row number, so current index 2 of
                ' 10 rows reads "3 / 10". With no current cell it shows "- / 10", and with no rows
                ' "- / -".
                LabelLineNo.Text = _
                (DataGridView1.CurrentRow.Index + 1).ToString & " / " & _
                DataGridView1.RowCount.ToString
            ElseIf DataGridView1.RowCount > 0 Then
                LabelLineNo.Text = _
                "- / " & DataGridView1.RowCount.ToString
            Else
                LabelLineNo.Text = "- / -"
            End If
        End If

    End Sub
    '----------------------------------------------------------
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
                                           Handles DataGridView1.CellPainting

        ' Each access to My.Resources creates a new Image, which is why all three are disposed at
        ' the end of every call.
        Dim imgFilterNor As Image = My.Resources.FilterNor
        Dim imgFilterUp As Image = My.Resources.FilterUp
        Dim imgFilterDw As Image = My.Resources.FilterDw

        Dim bFltr_A As Boolean
        Dim bFltr_B As Boolean
        Dim bFltr_C As Boolean

        ' Only header cells (row index -1) are drawn here. The grid paints everything except the
        ' content foreground; the caption and icons are drawn by hand, and e.Handled then
        ' suppresses the default drawing. Body cells keep the default painting.
        If e.RowIndex = -1 Then
            e.Paint(e.CellBounds, DataGridViewPaintParts.All _
                            And Not DataGridViewPaintParts.ContentForeground)
            Dim iResult As Integer
            Dim iWidth As Integer
            Dim iLoop As Integer
            Dim coordd As PointF

            'フィルタログのラベル
            '「フィルタログ描画用文字列」を作ってから描画する。
            'ソート用矢印を描くために座標をずらす処理とその範囲計算が追加される
            iResult = -1

            'フィルターやっている最中なら右隅にフィルター文字を描く処理
            bFltr_A = False
            bFltr_B = False
            bFltr_C = False
            ' For column 0, iResult becomes 1000 when any of the three iFindFilterNo_Text calls
            ' returns 0 or more, and the flags record which of A, B and C apply. For other
            ' columns, iResult comes from iFindFilterNo_Col, and any value of 0 or more draws the
            ' icon.
            If e.ColumnIndex = 0 Then
                '一列目の時

                'フィルタ実行中なら
                If iFindFilterNo_Text(1) >= 0 Then
                    bFltr_A = True
                    iResult = 1000
                End If
                If iFindFilterNo_Text(2) >= 0 Then
                    bFltr_B = True
                    iResult = 1000
                End If
                If iFindFilterNo_Text(3) >= 0 Then
                    bFltr_C = True
                    iResult = 1000
                End If
            Else
                '一列目でない時

                iResult = iFindFilterNo_Col(e.ColumnIndex)
            End If

            If iResult >= 0 Then
                'フィルタやってる時の降順か昇順のソート処理の描画
                iWidth = 0
                ' iWidth adds up the widths of the visible columns up to and including this one,
                ' giving this column's right edge. Subtracting the horizontal scroll offset
                ' follows the scrolled view. For example, visible widths 50 and 80 with no scroll
                ' give X = 126 minus the image width, placing the icon 4 pixels inside the right
                ' edge.
                For iLoop = 0 To e.ColumnIndex
                    If DataGridView1.Columns(iLoop).Visible = True Then
                        iWidth = iWidth + DataGridView1.Columns(iLoop).Width
                    End If
                Next
                coordd.X = iWidth - imgFilterNor.Width - 4 - DataGridView1.HorizontalScrollingOffset
                coordd.Y = 5
                ' In column 0, the icon moves to 4 pixels inside the left edge. The letters A, B
                ' and C are drawn to its right in a font one point smaller, and the normal caption
                ' is skipped below.
                If e.ColumnIndex = 0 Then
                    '一列目ならソート無理なので座標をずらす
                    coordd.X = iWidth - DataGridView1.Columns(e.ColumnIndex).Width + _
                        4 - DataGridView1.HorizontalScrollingOffset
                    'フィルター処理中に三角形のだれか一列目の右端に来る処理なので「キャプションの文字を描く」処理が必要
                    '文字の色決定
                    Dim fntBrush As Brush = Nothing
                    fntBrush = New SolidBrush(Color.Black)

                    Dim fnt As New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size - 1)

                    'フィルタ中なら「フィルタ列文字」を作る処理
                    '補足：フィルタ列の概念が抽象的なので、スルーさせます。フィルタ1段目を表示させようとするとフィルタ列の概念を表示する事となり、思考のじゃまになります


                    '「フィルタ列文字」を作る処理(これを一旦用意）
                    'A/B/C表示文字列
                    Dim sTempProcName As String
                    sTempProcName = ""
                    'フィルタ1段目の時
                    If bFltr_A Then
                        sTempProcName = sTempProcName & "A"
                    End If
                    'フィルタ2段目の時
                    If bFltr_B Then
                        sTempProcName = sTempProcName & "B"
                    End If
                    'フィルタ3段目の時
                    If bFltr_C Then
                        sTempProcName = sTempProcName & "C"
                    End If

                    'フィルタ中文字列の描画
                    e.Graphics.DrawString(sTempProcName, fnt, fntBrush, coordd.X + imgFilterNor.Width, 10)

                    fnt.Dispose()
                    fntBrush.Dispose()
                End If
                'ソート用三角形の描画
                If DataGridView1.SortedColumn Is Nothing Then
                    e.Graphics.DrawImage(imgFilterNor, coordd)
                ElseIf e.ColumnIndex = DataGridView1.SortedColumn.Index Then
                    If DataGridView1.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                        e.Graphics.DrawImage(imgFilterUp, coordd)
                    ElseIf DataGridView1.SortOrder = System.Windows.Forms.SortOrder.Descending Then
                        e.Graphics.DrawImage(imgFilterDw, coordd)
                    Else
                        e.Graphics.DrawImage(imgFilterNor, coordd)
                    End If
                Else
                    e.Graphics.DrawImage(imgFilterNor, coordd)
                End If

            End If
            'メインタイトルのフィルター文字描画処理終わり

            'キャプション描画
            If e.ColumnIndex = 0 And iResult >= 0 Then
                'フィルタ中の一列目はフィルター文字描画時にキャプション描画済みなのでスルー
            Else
                ' The caption is green whenever any filter entry exists and black otherwise, the
                ' same rule that SortColumn applies to the column 0 cells.
                Dim fntBrush As Brush = Nothing
                If oFilter.Count > 0 Then
                    fntBrush = New SolidBrush(Color.Green)
                Else
                    fntBrush = New SolidBrush(Color.Black)
                End If

                Dim sCaption As String
                sCaption = CType(sender, DataGridView).Columns(e.ColumnIndex).HeaderCell.Value.ToString
                e.Graphics.DrawString(sCaption, e.CellStyle.Font, fntBrush, _
                                      e.CellBounds.X + 4, 5)
                fntBrush.Dispose()
            End If
            'キャプション描画終わり

            e.Handled = True

        End If

        ' The disposal runs for every painted cell, because the three images are created at the
        ' start of every call, not just for headers.
        imgFilterNor.Dispose()
        imgFilterUp.Dispose()
        imgFilterDw.Dispose()

    End Sub
    '----------------------------------------------------------
    Private Sub DataGridView1_CurrentCell_DataGridView1(ByVal iArgX As Integer, ByVal iArgY As Integer)

        ' For a visible cell, the current cell is set using the same sequence as in SortColumn.
        ' Otherwise, the current cell is left unchanged: the navigation buttons are disabled, both
        ' web browsers are hidden, and the text, picture and picture-name label are cleared.
        If DataGridView1.Item(iArgX, iArgY).Visible = True Then
            iListCurrent = -1
            DataGridView1.CurrentCell = DataGridView1.Item(iArgX, iArgY)
            DataGridView1_CurrentCellChanged_Main()
        Else

            '１行目と何もない状態は非表示行なのでイベント処理無し
            ButtonGoUp.Enabled = False
            ButtonGoDown.Enabled = False

            WebBrowserLeft.Visible = False
            WebBrowserRight.Visible = False

            subTxt_Clr("")
            subPic_Clr(C_PIC_CLEAR)
            LabelPicName.Text = ""

        End If

    End Sub
    '▲終了▲
    '========================================================================================
    '#####################################################################################################
    'ソート、フィルターに関係する関数(カウンター関係とかも)
    '▲終了▲
    '#####################################################################################################


    '#####################################################################################################
    'ソートイベント（セルモード）
    '▽開始▽
    '#####################################################################################################
    Public Sub DataGridView1_Sort_Start()

        '========================================================================
        'ソート中に矢印キーとかしまくっても動かないようにする処理
        'ソートを開始するスキに格納したのち、状態フラグを変更する(haseの値）
        'ソート状態復帰用の元のフェーズも格納
        bNowSorting = True
        ' The previous mode is saved before iMainMode1 is overwritten with 40, and
        ' subList_StopSetBackColor runs only after the mode has changed.
        iMainMode_Before_Sort = iMainMode1
        iMainMode1 = 40
        '========================================================================


        subList_StopSetBackColor()


    End Sub
    '#####################################################################################################
    'ソートイベント（セルモード）
    '△終了△
    '#####################################################################################################

End Class
