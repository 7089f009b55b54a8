' Moves data between the main grid's fixed columns and its user-defined columns, which start at
' LIST_BASECOL and whose header names are listed in sList_ColJun. subList_ShosiSetData fills the
' user columns from one comma-separated string per row, decoding escapes and applying family-data
' colours; subList_ShosiColOne copies one row's values between user columns and fixed columns in
' either direction. Code columns are found by the name "コード_" plus a group name, and popup menu
' items come either from the shared sList_MenuPopItem/iList_MenuPopCount pair or from the
' comma-separated _codeTemp.txt file in sGazDirSys. Mouse and button handlers select cells, open
' the PDF or code form, show filter group info and move the current row, while
' subList_StopSetBackColor restores the row colour saved in iList_BeforeRow/iList_BeforeColor.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "変数"
    'リスト
    Private ReadOnly COLOR_FAM_MAN As Color = Color.Black 'ファミリ変更あり
    ''' <summary>
    ''' Fore colour for family-data cells whose saved field starts with "&amp;_"; those cells are
    ''' also italicised unless the column is a check column.
    ''' </summary>
    Private ReadOnly COLOR_FAM_CPY As Color = Color.Blue '他通番コピー

    '以下はサブルーチン内での列ズレの無いようにするための変数


    Public bExistFilterForm As Boolean
    ''' <summary>
    ''' Reset to 0 by ButtonFilter_Click before the filter settings are shown.
    ''' </summary>
    Public iFilter_SelectingCol As Integer  '表示されたフィルタ選択中の列

    ''' <summary>
    ''' Holds the screen mouse position recorded when the filter button is clicked.
    ''' </summary>
    Private MenuPos As stMenuPos
#End Region

    ''' <summary>
    ''' For each user column i (grid column i + LIST_BASECOL), maps its header name to a fixed
    ''' column index ii. With bArgMode True the fixed value is copied into the user column; with
    ''' False the user value is copied back into the fixed column. Does nothing when
    ''' sList_ColJunCount is 0.
    ''' </summary>
    Public Sub subList_ShosiColOne(ByVal iArgRowIndex As Integer, _
                              ByVal bArgMode As Boolean, _
                              ByVal bArgCsvCol As Boolean)
        Dim i As Integer
        Dim ii As Integer

        '初回表示列存在最大数回数
        If sList_ColJunCount > 0 Then

            '初回表示列存在最大数回数
            For i = 0 To sList_ColJunCount - 1

                ' Reset for every column so that a name without a Case mapping leaves ii at -1 and
                ' no copy is made.
                ii = -1

                'iiが自動コピー先、sList_ColJun(i)がコピー対象
                Select Case sList_ColJun(i)
                    Case "発明の名称" : ii = 9          'bArgModeがTrueならハンドラ→表示、Falseなら表示→ハンドラ
                    Case "出願人or権利者" : ii = 10
                    Case "出願番号" : ii = LIST_COL_SHUNO
                    Case "出願日" : ii = LIST_COL_SHUDAY
                    Case "公開番号" : ii = 14
                    Case "公開日" : ii = 16
                    Case "登録番号" : ii = LIST_COL_REGNO
                    Case "登録日" : ii = LIST_COL_REGDAY
                    Case "IPC" : ii = LIST_COL_IPC
                    Case "FI" : ii = LIST_COL_FI
                    Case "FT" : ii = LIST_COL_FT
                    Case "ファミリ取得全部" : ii = LIST_COL_FMDAT
                    Case "ファミリ日本" : ii = LIST_COL_FMJP
                    Case "ファミリ他" : ii = LIST_COL_FMELSE
                    Case "ファミリ取得結果" : ii = LIST_COL_FMERR

                    ' The mapping targets are plain column indices, so changing the fixed grid
                    ' layout means changing these numbers too.
                    Case "保存時フィルタ状態" : ii = 6
                    ' These columns hold user input and are never copied to or from the fixed
                    ' columns.
                    Case "メモ", "択一選択", "要否" : ii = -1

                        'いみじろシステムPDF.dat入力インポート対応列
                    Case "?_発明等の名称" : ii = 9
                    Case "?_出願人・権利者(最新)", "?_出願人・権利者", "?_出願人・権利者(公報)" : ii = 10
                    Case "?_出願番号" : ii = LIST_COL_SHUNO
                    Case "?_出願日(受理)", "?_出願日" : ii = LIST_COL_SHUDAY
                    Case "?_公開・公表番号" : ii = 14
                    Case "?_公開・公表日" : ii = 16
                    Case "?_公告・登録番号" : ii = LIST_COL_REGNO
                    Case "?_登録日" : ii = LIST_COL_REGDAY
                    Case "?_ＩＰＣ(最新)", "?_ＩＰＣ", "?_ＩＰＣ(公開時)" : ii = LIST_COL_IPC
                    Case "?_ＦＩ(最新)", "?_ＦＩ" : ii = LIST_COL_FI
                    Case "?_Ｆターム(最新)", "?_Ｆターム" : ii = LIST_COL_FT
                    Case Else
                        ii = -1
                End Select

                If ii >= 0 Then   'iiが列数
                    '自動で入力する
                    If bArgMode Then    'いみじろシステムPDF.dat入力インポート対応列
                        ' A "?_" column is filled only when bArgCsvCol is True, the user cell is
                        ' empty and the fixed cell is not, so existing input is never overwritten;
                        ' when bArgCsvCol is False nothing is copied.
                        If Mid(sList_ColJun(i), 1, Len("?_")) = "?_" Then
                            If bArgCsvCol Then  'CSVペインの場合、かつ
                                'ダブルクリック対象列が未入力ならば代入
                                If DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value = "" And _
                                        DataGridView1.Rows(iArgRowIndex).Cells(ii).Value <> "" Then
                                    DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value = DataGridView1.Rows(iArgRowIndex).Cells(ii).Value
                                    DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Style.BackColor = Color.Bisque
                                Else
                                    ' Skips the copy but still runs the PDF and family-button
                                    ' steps below.
                                    GoTo lblNext
                                End If
                            End If
                        Else
                            '非いみじろシステムPDF.datのe.ColumnIndex列で、通常の*を初期値として与える
                            DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value = DataGridView1.Rows(iArgRowIndex).Cells(ii).Value
                        End If

                    Else    '手動操作時、e.ColumnIndex列の記号をiiに代入
                        ' The reverse direction overwrites the fixed column unconditionally, even
                        ' with an empty value.
                        DataGridView1.Rows(iArgRowIndex).Cells(ii).Value = DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value
                    End If
                End If
' Reached for every column, mapped or not, so the steps below apply to all user columns.
lblNext:
                'PDFのデータグリッドの背景色を消す
                If sList_ColJun(i) = "PDF" Then
                    DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Style.BackColor = Color.Empty
                End If
                'ファミリ取得列の保存データは 無し→取得 ○→表示
                If bArgMode Then
                    ' The button label follows LIST_COL_FMERR: "○" gives "表示", and any other
                    ' value, including empty, gives "取得".
                    If sList_ColJun(i) = "ファミリ取得ボタン" Then
                        Select Case DataGridView1.Rows(iArgRowIndex).Cells(LIST_COL_FMERR).Value
                            Case "○"  'ファミリ取得済ならデータ表示
                                DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value = "表示"
                            Case Else 'ファミリ未取得なら取得
                                DataGridView1.Rows(iArgRowIndex).Cells(i + LIST_BASECOL).Value = "取得"
                        End Select
                    End If
                End If
            Next

            '実際の使用列が、指定列にも存在する際は上書き
            Call subTxtGrp_CopyUser()
        End If
    End Sub

    ''' <summary>
    ''' Renames only the first column at or after LIST_BASECOL whose Name equals aBefore. Setting ii
    ''' to the last index ends the loop after that match, so later duplicates keep their name, and
    ''' if nothing matches nothing changes.
    ''' </summary>
    Public Sub subList_RenameColumnName(ByVal aBefore As String, _
                                        ByVal aAfter As String)
        Dim ii As Integer
        For ii = LIST_BASECOL To DataGridView1.ColumnCount - 1

            If DataGridView1.Columns(ii).Name = aBefore Then
                DataGridView1.Columns(ii).Name = aAfter
                ii = DataGridView1.ColumnCount - 1
            End If
        Next
    End Sub


    '表示する項目の選定、一括印刷及び新規追加にも使用
    Public Sub subList_ShosiSetData(ByVal aUserDat() As String)
        Dim intRoop1 As Integer 'For
        Dim intRoop2 As Integer 'For
        Dim sArgDat() As String = Nothing, sArgEvery As String
        Dim sFammiChar As String

        ' With no rows there is nothing to fill, so it returns without a message.
        If DataGridView1.RowCount = 0 Then Exit Sub     '表がない
        ' Row r receives aUserDat(r), so the array must have exactly one entry per grid row; on a
        ' mismatch an error is shown and nothing is filled.
        If DataGridView1.RowCount <> aUserDat.Count Then    '表と呼び出し作りが合わない
            MsgBox("新規の追加のみに使用する関数を別用途に使用しています", _
                    MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Not aUserDat Is Nothing Then
            If aUserDat.Count > 0 Then
                For intRoop1 = 0 To aUserDat.Count - 1
                    ' Fields are split on bare commas, which is why commas inside text are stored
                    ' escaped as "&c" and decoded below.
                    sArgDat = Split(aUserDat(intRoop1), ",")   'userFileの各行をコンマ毎に分割して配列に代入
                    '１行毎に処理
                    For intRoop2 = 0 To DataGridView1.Columns.Count - LIST_BASECOL - 1
                        ' For check columns the first two characters of a field are a marker, and
                        ' only the rest is compared; for example "!_True" gives True, while a
                        ' missing field or any other text gives False.
                        If Mid(sList_ColJun(intRoop2), 1, Len("チェック")) = "チェック" Or _
                            Mid(sList_ColJun(intRoop2), 1, Len("ユーザチェック")) = "ユーザチェック" Then
                            If sArgDat.Length > intRoop2 AndAlso Mid(sArgDat(intRoop2), 3) = "True" Then
                                DataGridView1.Rows(intRoop1).Cells(intRoop2 + LIST_BASECOL).Value = True
                            Else
                                DataGridView1.Rows(intRoop1).Cells(intRoop2 + LIST_BASECOL).Value = False
                            End If
                        ElseIf Mid(sList_ColJun(intRoop2), 1, Len("メモ")) = "メモ" Or _
                                Mid(sList_ColJun(intRoop2), 1, Len("コード")) = "コード" Or _
                                Mid(sList_ColJun(intRoop2), 1, Len("要否")) = "要否" Or _
                                Mid(sList_ColJun(intRoop2), 1, Len("択一選択")) = "択一選択" Then

                            ' Strips the two-character marker and then decodes escapes. The order
                            ' matters: "&ac" contains no "&c", so it becomes "&c" after the "&a"
                            ' step and survives as a literal "&c"; swapping the two lines would
                            ' turn it into a comma.
                            sArgEvery = If(sArgDat.Length > intRoop2, Mid(sArgDat(intRoop2), 3), "")
                            sArgEvery = Replace(sArgEvery, "&c", ",")
                            sArgEvery = Replace(sArgEvery, "&a", "&")
                            sArgEvery = Replace(sArgEvery, "<br>", vbCrLf)
                            DataGridView1.Rows(intRoop1).Cells(intRoop2 + LIST_BASECOL).Value = sArgEvery
                        Else
                            ' Other columns keep the whole field with no marker stripped, and a
                            ' missing field is shown as "?(データ不足)".
                            If sArgDat.Length > intRoop2 Then
                                sArgEvery = sArgDat(intRoop2)
                            Else '列データなしは多分公開番号
                                sArgEvery = "?(データ不足)"
                            End If

                            ' The "&tr_color1;" marker is removed from the text and turns the cell
                            ' background bisque.
                            If InStr(sArgEvery, "&tr_color1;") > 0 Then
                                sArgEvery = Replace(sArgEvery, "&tr_color1;", "")
                                DataGridView1.Rows(intRoop1).Cells(intRoop2 + LIST_BASECOL).Style.BackColor = Color.Bisque   '背景色
                            End If
                            ' Runs after the marker removal, so "&tr_&tr;color1;" becomes the
                            ' literal text "&tr_color1;" and is not treated as a marker.
                            sArgEvery = Replace(sArgEvery, "&tr_&tr;", "&tr_")
                            sArgEvery = Replace(sArgEvery, "<br>", vbCrLf)
                            DataGridView1.Rows(intRoop1).Cells(intRoop2 + LIST_BASECOL).Value = sArgEvery
                        End If

                        '220527追加：ファミリデータなら変更マーク
                        If iList_FamilyInfo = 2 Then
                            ' Only when iList_FamilyInfo is 2 do the raw field's first two
                            ' characters style the user-input columns: "!_", "&_" and "__" each
                            ' set a colour, and any other prefix leaves the style alone. "ユーザチェック"
                            ' does not start with "チェック", so those columns get no styling here.
                            If Mid(sList_ColJun(intRoop2), 1, Len("メモ")) = "メモ" Or _
                                    Mid(sList_ColJun(intRoop2), 1, Len("コード")) = "コード" Or _
                                    Mid(sList_ColJun(intRoop2), 1, Len("チェック")) = "チェック" Or _
                                    Mid(sList_ColJun(intRoop2), 1, Len("要否")) = "要否" Or _
                                    Mid(sList_ColJun(intRoop2), 1, Len("択一選択")) = "択一選択" Then
                                '第一優先機能：国内文書、データ変更なし
                                '第二優先機能：コピー関連
                                sFammiChar = If(sArgDat.Length > intRoop2, Mid(sArgDat(intRoop2), 1, 2), "")
                                ' Check columns with the "!_" marker also get a lavender
                                ' background.
                                If sFammiChar = "!_" Then
                                    'データ変更あり
                                    DataGridView1.Rows(intRoop1).Cells(LIST_BASECOL + intRoop2).Style.ForeColor = COLOR_FAM_MAN
                                    If Mid(sList_ColJun(intRoop2), 1, Len("チェック")) = "チェック" Then
                                        DataGridView1.Rows(intRoop1).Cells(LIST_BASECOL + intRoop2).Style.BackColor = Color.Lavender
                                    End If
                                ElseIf sFammiChar = "&_" Then
                                    'コピーデータ（文字をイタリックに）
                                    If Mid(sList_ColJun(intRoop2), 1, Len("チェック")) <> "チェック" Then
                                        ' Builds a new font from the grid font with Italic added,
                                        ' keeping its other style flags.
                                        DataGridView1.Rows(intRoop1).Cells(LIST_BASECOL + intRoop2).Style.Font = New Font(Me.DataGridView1.Font, Me.DataGridView1.Font.Style Or FontStyle.Italic)
                                    End If
                                    DataGridView1.Rows(intRoop1).Cells(LIST_BASECOL + intRoop2).Style.ForeColor = COLOR_FAM_CPY
                                ElseIf sFammiChar = "__" Then
                                    '空白なら色灰色
                                    DataGridView1.Rows(intRoop1).Cells(LIST_BASECOL + intRoop2).Style.ForeColor = COLOR_FAM_EMP
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches all columns from index 0 for the first one named "コード_" plus aName and writes
    ''' aState into row aRow; if none is found, an error message is shown instead.
    ''' </summary>
    Public Sub subList_SetDataCode(ByVal aState As String, _
                                   ByVal aName As String, _
                                   ByVal aRow As Integer)
        Dim ii, iRcdNum As Integer

        aName = "コード_" & aName
        iRcdNum = -1
        For ii = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(ii).Name = aName Then
                iRcdNum = ii
                ii = DataGridView1.Columns.Count - 1
            End If
        Next

        If iRcdNum >= 0 Then
            DataGridView1.Rows(aRow).Cells(iRcdNum).Value = aState
        Else
            MsgBox("コードを入れる列が見つかりません", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same lookup as subList_SetDataCode. aState is left unchanged when the column is
    ''' missing or aRow is negative, so the caller's previous value acts as the default.
    ''' </summary>
    Public Sub subList_GetDataCode(ByRef aState As String, _
                                   ByVal aName As String, _
                                   ByVal aRow As Integer)
        Dim ii, iRcdNum As Integer

        aName = "コード_" & aName
        iRcdNum = -1
        For ii = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(ii).Name = aName Then
                iRcdNum = ii
                ii = DataGridView1.Columns.Count - 1
            End If
        Next

        If iRcdNum >= 0 And aRow >= 0 Then
            aState = DataGridView1.Rows(aRow).Cells(iRcdNum).Value
        End If
    End Sub


    '20160512メニュー追加
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Dim iRow, iCol As Integer

        iRow = e.RowIndex
        iCol = e.ColumnIndex
        'セルがクリックされた時の処理
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            ' While bIsDoing_SetTxtAndPic is set, the click is ignored before any selection
            ' change.
            If bIsDoing_SetTxtAndPic Then Exit Sub
            ' Clears the selection and makes the clicked cell both selected and current, so the
            ' menu actions below work on that single cell.
            Me.DataGridView1.ClearSelection() '現在選択されたセルをクリア
            Me.DataGridView1.Rows(iRow).Cells(iCol).Selected = True '新しいセルを選択
            'ここで、セルを選択状態に戻さないと列に対する処理に変わってしまう★
            Me.DataGridView1.CurrentCell = Me.DataGridView1(iCol, iRow)

            Dim sAllItem As String
            sAllItem = ""

            'フィルタ選択中ならセル数値＆グループリストアップ
            If sender.MouseButtons = System.Windows.Forms.MouseButtons.Right Then  '右クリックフィルタ選択
                ' A right click on the "フィルタ結果" column passes the cell text to
                ' Form5Filter.subGetGroupInfo, which fills sAllItem, and the result is shown in a
                ' message box.
                If Me.DataGridView1.Columns(iCol).Name = "フィルタ結果" Then
                    Dim sCells As String
                    sCells = DataGridView1.Rows(iRow).Cells(iCol).Value
                    Form5Filter.subGetGroupInfo(sCells, sAllItem)
                    MsgBox(sAllItem, MsgBoxStyle.MsgBoxSetForeground)
                End If
            End If

            'クリック列のメニュー呼び出し
            If sender.MouseButtons = System.Windows.Forms.MouseButtons.Left Then   '左クリックイベント
                If Me.DataGridView1.Columns(iCol).Name = "PDF" Then
                    'PDFを開く
                    MenuGrid_PdfOpen()
                ElseIf Mid(Me.DataGridView1.Columns(iCol).Name, 1, Len("コード")) = "コード" Then
                    ' The code form opens only when intReadOnlyMode is 0; if it is already visible
                    ' it only receives focus, so it is never shown twice.
                    If intReadOnlyMode = 0 Then
                        'コードフォームを出して、ついでに選択データに中心を合わせたい
                        If Form4CodeWrt.Visible = False Then
                            Form4CodeWrt.Show(Me)
                        Else
                            Form4CodeWrt.Focus()
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies only when the current cell's column name starts with "要否". The clicked text has its
    ''' key code removed by sDelKeyCode and trailing spaces trimmed. Clicking the value already in
    ''' the cell clears it, and if both are empty the cell is set to "*".
    ''' </summary>
    Private Sub subList_MenuPopup_Select(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim sClicked As String
        '要否関連
        If Mid(Me.DataGridView1.Columns(Me.DataGridView1.CurrentCell.ColumnIndex).Name, 1, Len("要否")) = "要否" Then
            sClicked = e.ClickedItem.Text
            sClicked = sDelKeyCode(sClicked)
            sClicked = RTrim(sClicked)
            '同じ位置なら解除
            If DataGridView1.CurrentCell.Value = sClicked Then
                If DataGridView1.CurrentCell.Value = "" Then
                    DataGridView1.CurrentCell.Value = "*"
                Else
                    DataGridView1.CurrentCell.Value = ""
                End If
            Else
                DataGridView1.CurrentCell.Value = sClicked
            End If
            ' And binds tighter than Or, so the move runs when the item is "不要" with
            ' bList_TakuNext = 2, or whenever bList_TakuNext = 1.
            If sClicked = "不要" And bList_TakuNext = 2 Or bList_TakuNext = 1 Then
                '2016.5.23 ポップアップ削除対応
                Call subList_MoveCurrent(40)   '問答無用で下に行く
                Call subCntr_SetFocus(0)
            End If
        Else
            MsgBox("入力するセルが正しくないので、" & vbCrLf & _
                   "もう一度、やり直してください。", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
        End If
    End Sub

    ''' <summary>
    ''' Hands the stored popup items back through aItem and returns iList_MenuPopCount.
    ''' </summary>
    Public Function fc_GetPopupData(ByRef aItem() As String) As Integer
        ReDim aItem(iList_MenuPopCount)
        aItem = sList_MenuPopItem
        Return iList_MenuPopCount
    End Function

    ''' <summary>
    ''' Stores the items and count that fc_GetPopupData later returns, and returns the count.
    ''' </summary>
    Public Function fc_SetPopupData(ByRef sArgItem() As String, _
                                    ByVal iArgCount As Integer) As Integer
        ReDim sList_MenuPopItem(iArgCount)
        sList_MenuPopItem = sArgItem
        iList_MenuPopCount = iArgCount
        Return iList_MenuPopCount
    End Function

    'PDF関連クリック時のメニュー（要否、その他）の値を上書き
    Public Sub subSetPopupMenu(ByRef sArgMenu() As String)
        Dim intRoop1 As Integer
        Dim sPath As String
        Dim st As System.IO.StreamReader
        Dim sArgDat() As String
        Dim sArgLine As String

        'コード一時ファイルの読み込み
        sPath = sGazDirSys & "\_codeTemp.txt"
        ' If the file is missing, sArgMenu is left as the caller passed it.
        If System.IO.File.Exists(sPath) Then
            st = New System.IO.StreamReader(sPath, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Do Until st.EndOfStream
                sArgLine = st.ReadLine()
                sArgDat = sArgLine.Split(","c)
                ' Every field after "PupUpTextBox" becomes a menu item; for example
                ' "PupUpTextBox,要,不要" gives {"要","不要"}. A later matching line replaces an earlier
                ' one, so the last line wins.
                If sArgDat(0) = "PupUpTextBox" Then
                    ' UBound - 1 as the upper bound gives exactly one slot per field after the
                    ' first.
                    ReDim sArgMenu(UBound(sArgDat) - 1)
                    '"PupUpTextBox"の後から、行末までがリスト
                    For intRoop1 = 0 To UBound(sArgDat) - 1
                        sArgMenu(intRoop1) = sArgDat(intRoop1 + 1)
                    Next
                End If
            Loop
            st.Close()
        End If
    End Sub

    '必要なグループのメニューを表示する
    Public Sub subSetCodeMenu(ByVal sArgGroup As String, ByRef sArgMenu() As String)
        Dim intRoop1 As Integer
        Dim sPath As String
        Dim st As System.IO.StreamReader
        Dim sArgDat() As String
        Dim sArgLine As String
        Dim iVcount As Integer  '項目数

        'コード一時ファイルの読み込み
        sPath = sGazDirSys & "\_codeTemp.txt"
        If System.IO.File.Exists(sPath) Then
            st = New System.IO.StreamReader(sPath, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Do Until st.EndOfStream
                sArgLine = st.ReadLine()
                sArgDat = sArgLine.Split(","c)
                ' A line matches when it starts with "Grid" and its second field equals sArgGroup.
                ' Its remaining fields come in pairs, and only the first field of each pair
                ' becomes an item. As with the popup list, the last matching line wins.
                If sArgDat(0) = "Grid" And sArgDat(1) = sArgGroup Then
                    '"Grid",グループ名の後から、2個が単位で行末までがリスト
                    '取り敢えずリストを作成（アルファベットでソートの必要無し、テンキー順序）
                    iVcount = Int((UBound(sArgDat) - 1 - 1) / 2)  'カンマ区切り個数を得る
                    ReDim sArgMenu(iVcount)
                    For intRoop1 = 0 To iVcount
                        sArgMenu(intRoop1) = sArgDat(intRoop1 * 2 + 1 + 1)
                        'キーコードの削除・文字の右側スペース削除
                        sArgMenu(intRoop1) = sDelKeyCode(sArgMenu(intRoop1))
                        sArgMenu(intRoop1) = RTrim(sArgMenu(intRoop1))
                    Next
                End If
            Loop
            st.Close()
        End If
    End Sub

    ''' <summary>
    ''' FileInfo.Delete fails on a read-only file, so the attributes are reset to Normal first,
    ''' which also clears any other attributes. A missing path is a no-op, and every exception is
    ''' swallowed, so callers get no sign of failure.
    ''' </summary>
    Public Shared Sub DeleteFile(ByVal stFilePath As String)
        Dim fi As System.IO.FileInfo
        Try
            fi = New System.IO.FileInfo(stFilePath)
            '読み取り属性がある時は消す
            If fi.Exists Then
                If (fi.Attributes And System.IO.FileAttributes.ReadOnly) _
                        = System.IO.FileAttributes.ReadOnly Then
                    fi.Attributes = System.IO.FileAttributes.Normal
                End If
                '削除する
                fi.Delete()
            End If

            '例外が発生しても無視する
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs only while no filter form exists. It records the screen mouse position in MenuPos and
    ''' starts the column selection at 0 before opening the filter settings.
    ''' </summary>
    Private Sub ButtonFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFilter.Click
        If bExistFilterForm = False Then
            MenuPos.iX = sender.MousePosition.X
            MenuPos.iY = sender.MousePosition.Y
            iFilter_SelectingCol = 0
            Call FilterSettingForm8_Show(10, 0)
        End If
    End Sub

#Region "メニュー関連"
    ''' <summary>
    ''' Shows the same dialog as the main version menu item.
    ''' </summary>
    Private Sub MENU_VERSION2_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        'バージョン表示と同じ処理にする
        MENU_VERSION_ToolStripMenuItem_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Builds the about text line by line, with F_GetVersion supplying the version, and shows it in
    ''' a foreground message box.
    ''' </summary>
    Private Sub MENU_VERSION_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA_バージョン_ToolStripMenuItem.Click
        Dim sVersion As String

        sVersion = ""
        sVersion = sVersion & "【ZallaVia】" & vbNewLine
        sVersion = sVersion & vbNewLine
        sVersion = sVersion & "バージョン ： " & F_GetVersion() & vbNewLine
        sVersion = sVersion & "著作権　　 ： veldatix株式会社" & vbNewLine
        sVersion = sVersion & "　※ご要望、不具合などは、弊社までご連絡ください。" & vbNewLine

        MsgBox(sVersion, MsgBoxStyle.MsgBoxSetForeground)
    End Sub


    ''' <summary>
    ''' Moves the current row up, then Set_PreFocus restores the input focus.
    ''' </summary>
    Private Sub ButtonGoUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGoUp.Click
        Call subList_MoveCurrent(VK_UP)
        Call Set_PreFocus()
    End Sub

    ''' <summary>
    ''' Counterpart of ButtonGoUp_Click, passing 40 to subList_MoveCurrent instead of VK_UP.
    ''' </summary>
    Private Sub ButtonGoDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGoDown.Click
        Call subList_MoveCurrent(40)
        Call Set_PreFocus()
    End Sub
#End Region
    ''' <summary>
    ''' Adapts the event signature to the parameterless routine of the same name.
    ''' </summary>
    Private Sub CheckBoxHLightOnOff_CheckedChanged_dummy(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxHLightOnOff.CheckedChanged
        CheckBoxHLightOnOff_CheckedChanged()
    End Sub
    ''' <summary>
    ''' Routes SelectedIndexChanged to the parameterless SelectedValueChanged routine.
    ''' </summary>
    Private Sub ComboBoxHLightMode_SelectedIndexChanged_dummy(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxHLightMode.SelectedIndexChanged
        ComboBoxHLightMode_SelectedValueChanged()
    End Sub

    ''' <summary>
    ''' Puts iList_BeforeColor back on row iList_BeforeRow, then records -1 and Red as the "nothing
    ''' saved" state. A saved index past the last row, for example after rows were removed, is first
    ''' clamped to the last row. If nothing is saved while a current cell exists, an error about
    ''' consecutive calls is shown, and an empty grid only resets the state.
    ''' </summary>
    Public Sub subList_StopSetBackColor()
        If DataGridView1.RowCount > 0 Then
            If iList_BeforeRow > DataGridView1.RowCount - 1 Then
                iList_BeforeRow = DataGridView1.RowCount - 1
            End If

            If iList_BeforeRow >= 0 Then
                DataGridView1.Rows(iList_BeforeRow).DefaultCellStyle.BackColor = iList_BeforeColor
                iList_BeforeRow = -1
                iList_BeforeColor = Color.Red
            ElseIf DataGridView1.CurrentCell IsNot Nothing Then
                MsgBox("エラーが発生しました：subList_StopSetBackColor()を連続呼び出し", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            End If
        Else
            iList_BeforeRow = -1
            iList_BeforeColor = Color.Red
        End If
    End Sub

End Class
