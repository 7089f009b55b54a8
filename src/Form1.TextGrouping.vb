' Sorts the rows of DataGridView1 into subgroups by searching each row's document text or list
' columns for keyword conditions, then maintains the group name held in column 6.
' subTxtGrp_Separate reads each row's file from sGazDirTxt, converts it with subTxt_SgmlToEco,
' subTxt_XmlToEco or subTxt_GxmlToEco, tests up to six area/keyword/taboo entries and writes one
' of three child group names. subTxtGrp_Reverse puts those children back under the parent,
' subTxtGrp_LineColor colours rows from the group name, and subTxtGrp_CopyUser copies names and
' colours into the "フィルタ結果" column. The bibliographic routines use the same read-and-convert path
' to fill list columns from the shared sTxtPat_* values. Group names in aGrp carry a "root"
' prefix, which is cut off with Mid before a name is compared with or stored in the grid.
Imports System.IO
Imports System.Text.RegularExpressions 'VB2008SP1以降

Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '----- (Form1.ini) -----

    '検索項目にグループ名がある場合、グループ分けを行う。
    '全項目で指定の文字列が複数あればOK
    Public Sub subTxtGrp_Separate(ByVal aArea() As String, ByVal aText() As String, ByVal aTaboo() As String, ByVal aGrp() As String)

        ' bFind is never changed, so each "aFindAll(j) Or bFind" below simply sets the entry to
        ' True.
        Dim bFind As Boolean = True
        Dim i, j As Integer
        Dim iC As Integer
        Dim s, sGrp As String
        Dim cGrpA, cGrpB, cGrpC As String
        Dim sKeyword, sTxtGrpTaegetKeyword As String
        Dim asKeywordSplit(), asTabooSplit() As String

        Dim sXmlFile As String
        Dim objReaderSgml As System.IO.StreamReader
        Dim objReaderXml As System.IO.StreamReader

        Dim sErrMsg As String
        Dim dDateStart, dDateEnd As DateTime

        '開始時間
        dDateStart = DateTime.Now

        FormBusy.Show()
        FormBusy.TopMost = True
        ' Centres the busy window over this form; for example, a form at X=100 and 800 wide with a
        ' 300-wide busy window gives X = 100 + 400 - 150 = 350.
        FormBusy.Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width / 2 - FormBusy.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2 - FormBusy.Size.Height / 2)
        FormBusy.Label1.Text = "分類処理中"
        FormBusy.Label2.Text = "処理時間 00:00"


        FormBusy.ProgressBar1.Value = 0
        ' Paired with subList_RestartSetBackColor at the end, so the grid updates in the row loop
        ' happen between these two calls, including after an Escape abort.
        subList_StopSetBackColor()

        '-----------------------------------------------------------------------------
        '抽出語一覧初期化
        '-----------------------------------------------------------------------------

        i = 0
        ' Cuts the three condition arrays at the first empty keyword, checking indexes 0 to 5;
        ' setting i to 5 ends the loop. If entry 2 is the first empty one, all three arrays are
        ' cut to indexes 0 and 1. If entry 0 is empty, they become empty and no entry is tested
        ' for any row.
        Do
            If (aText(i) = "") Or (aText(i) Is Nothing) Then
                ReDim Preserve aArea(i - 1)
                ReDim Preserve aText(i - 1)
                ReDim Preserve aTaboo(i - 1)
                i = 5
            End If
            i = i + 1
        Loop Until i > 5

        ' Turns full-width spaces into ASCII spaces so that the later Split on " " also separates
        ' words typed with full-width spaces.
        For i = 0 To aText.Count - 1
            aText(i) = Replace(aText(i), ChrW(&H3000), " ")
            aTaboo(i) = Replace(aTaboo(i), ChrW(&H3000), " ")
        Next

        '名称を替える。
        'かなり汚い名称の付け方
        'cGrpAがcSheetsH1に設定されている場合。cGrpA=新規、cGrpB=（赤丸なし）-A、cGrpC=（赤丸なし）+A。
        cGrpA = aGrp(0)
        ' Index 2 maps to cGrpB (the no-match group) and index 1 to cGrpC (the all-match group).
        ' subTxtGrp_Reverse also takes its child name from aGrp(1).
        cGrpB = aGrp(2)
        cGrpC = aGrp(1)
        sGrp = aGrp(3)

        'DataGridView1の行数分ループ
        sErrMsg = ""
        ' Each row is judged on its own; a row's result depends only on that row's file, its list
        ' cells and the condition arrays.
        For i = 0 To DataGridView1.RowCount - 1

            '強制終了しますか？チェック
            If Check_EscKey("強制終了しますか" & vbCrLf & "(最初のグループ分けからやり直しになります)", 4) = DialogResult.Yes Then
                ' Leaving early keeps the group names already written for earlier rows; later rows
                ' keep the parent group name.
                Exit For
            End If

            ' Only rows that are still in the parent group (aGrp(0) without "root") are searched;
            ' for example, "rootA" matches a cell holding "A".
            If (DataGridView1.Rows(i).Cells(6).Value = Mid(cGrpA, Len("root") + 1)) Then 'A-


                '-----------------------------------------------------------------------------------------
                '該当の文献のSgmlを開く（aTextの分）
                '-----------------------------------------------------------------------------------------
                sCurTxtSort = DataGridView1.Rows(i).Cells(3).Value
                ' These two values are kept in shared fields rather than locals, so they remain
                ' set after this method returns.
                sCurTxtFile = sGazDirTxt & DataGridView1.Rows(i).Cells(2).Value

                '●sgml/xmlフォルダからテキストファイルを読込
                If (sCurTxtSort = "txt") Or (sCurTxtSort = "xml") Then
                    If (IO.File.Exists(sCurTxtFile & "." & sCurTxtSort)) Then
                        ' The file's base name is in column 2 and its kind in column 3; txt and
                        ' xml files are read as EUC-JP, gxml files as UTF-8.
                        objReaderSgml = New System.IO.StreamReader(sCurTxtFile & "." & sCurTxtSort, System.Text.Encoding.GetEncoding("EUC-JP"))
                        s = objReaderSgml.ReadToEnd
                        objReaderSgml.Close()
                    Else

                        sErrMsg = sErrMsg & "ファイルが消えている:" & sCurTxtFile & "." & sCurTxtSort & vbCrLf
                        ' Marking the row "---" sends it to sGrp through the page-split branch
                        ' (bFind_Page), instead of to the no-match group.
                        sCurTxtSort = "---"
                        s = ""
                    End If

                    '●pa*_a*フォルダからGxmlを読込
                ElseIf (sCurTxtSort = "px_All") Or (sCurTxtSort = "px_Xml") Then
                    If (IO.File.Exists(sCurTxtFile & ".gxml")) Then
                        objReaderXml = New System.IO.StreamReader(sCurTxtFile & ".gxml", System.Text.Encoding.GetEncoding("UTF-8"))
                        s = objReaderXml.ReadToEnd
                        objReaderXml.Close()
                    Else
                        sErrMsg = sErrMsg & "ファイルが消えている:" & sCurTxtFile & ".gxml" & vbCrLf
                        sCurTxtSort = "---"
                        s = ""
                    End If

                Else
                    ' Other kinds (pdf, px_Pdf, empty and so on) have no readable text, so s stays
                    ' empty and these rows are later caught by the page-split test.
                    s = ""
                End If
                '前置詞あっても、（で、前置詞終わって）なくても、先頭の()は飛ばして、先頭の()の初めを先頭とする。
                s = Replace(s, vbCrLf, vbLf)
                '-----------------------------------------------------------------------------------------
                '検索対象文字列の用意
                '-----------------------------------------------------------------------------------------
                'txt/xml/Gxml : 直接変換
                sXmlFile = DataGridView1.Rows(i).Cells(5).Value
                '返り値 : s
                If sCurTxtSort = "txt" Then
                    ' Column 5 is passed to each converter; s is what the converter returns, and
                    ' the title, applicant, claim and abstract areas below read the shared
                    ' sTxtPat_* values after this call.
                    subTxt_SgmlToEco(s, sXmlFile)
                ElseIf sCurTxtSort = "xml" Then
                    subTxt_XmlToEco(s, sXmlFile)
                ElseIf (sCurTxtSort = "px_All") Or (sCurTxtSort = "px_Xml") Then
                    subTxt_GxmlToEco(s, sXmlFile)
                Else
                    s = ""
                End If


                '判定
                '  抽出語一覧ループ（検索項目+フィルタ項目）
                '    全文の場合:txt/xmlはないが、gxml(px_All/px_Xml)がある場合、そこから取得
                '    番号:文献群に表示する場合、基本項目から取得
                Dim aFindAll(5) As Boolean
                ' Starts True and is ANDed with each entry's result, so a row matches only when
                ' every condition entry succeeds. With no entries it stays True.
                Dim bFindTxt_All As Boolean = True
                ' When several text-field entries reach the gxml-type block, any one that sets this
                ' flag to True keeps it True. A later 全文 entry does not set it back to False.
                Dim bFind_Page As Boolean = False

                ' Within one entry the space-separated words are ORed: the entry succeeds as soon
                ' as any one of them occurs in its target text.
                For j = 0 To aText.Count - 1
                    '抽出語の両端の全角空白を半角空白に変換
                    '抽出語の両端の空白を削除
                    sTxtGrpTaegetKeyword = ""
                    sKeyword = aText(j)
                    sKeyword = Replace(sKeyword, "　", "")
                    ' Collapses runs of spaces in several passes; 9 spaces become 5 after the
                    ' 5-space pass, 2 after the 4-space pass and 1 after the 2-space pass, so
                    ' Split yields no empty words for ordinary runs.
                    sKeyword = Replace(sKeyword, "     ", " ")
                    sKeyword = Replace(sKeyword, "    ", " ")
                    sKeyword = Replace(sKeyword, "   ", " ")
                    sKeyword = Replace(sKeyword, "  ", " ")
                    sKeyword = Trim(sKeyword)
                    asKeywordSplit = Split(sKeyword, " ")
                    ' Taboo words are split on single spaces only, with no collapsing or trimming.
                    asTabooSplit = Split(aTaboo(j), " ")
                    Select Case aArea(j)
                        '-----------------------------------------------------------------------
                        Case "全文"
                            sTxtGrpTaegetKeyword = s

                            If (sTxtGrpTaegetKeyword <> "") Then
                                ' Removes every markup tag so that tag names and attributes cannot
                                ' match a keyword.
                                sTxtGrpTaegetKeyword = System.Text.RegularExpressions.Regex.Replace(sTxtGrpTaegetKeyword, "<[^<>]*>", "")
                            End If

                            '制限語を変換
                            For iC = 0 To asTabooSplit.Count - 1
                                ' Taboo words are masked before the keyword search, so a keyword
                                ' that occurs only inside a taboo word is not found; with taboo
                                ' "上記の", the keyword "上記" inside it is hidden.
                                sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, asTabooSplit(iC), "*****")
                            Next

                            '  抽出語一覧ループ（検索項目+フィルタ項目）
                            '    AND検索(抽出語 スペース aTXT(j) ・・・"横断防止柵" "上記の"、"横断防止柵"、"上記の")

                            aFindAll(j) = False
                            For iC = 0 To asKeywordSplit.Count - 1
                                If InStr(sTxtGrpTaegetKeyword, asKeywordSplit(iC)) > 0 Then
                                    aFindAll(j) = aFindAll(j) Or bFind
                                End If
                            Next

                            '-----------------------------------------------------------------------
                        Case "クレーム・要約"
                            'txt/xml
                            'px_All/px_Xml
                            For iC = 0 To iTxtPat_ClaimCount - 1
                                ' Claims 0 to iTxtPat_ClaimCount-1 and then the abstract are
                                ' joined into one string, so a keyword can also match across the
                                ' join between two of them.
                                sTxtGrpTaegetKeyword = sTxtGrpTaegetKeyword & sTxtPat_Claim(iC)
                            Next
                            sTxtGrpTaegetKeyword = sTxtGrpTaegetKeyword & sTxtPat_Abstract

                            ' Line breaks are removed so that words broken across lines can match;
                            ' s itself uses LF, but these shared fields are stripped of CRLF here.
                            sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, vbCrLf, "")

                            '制限語を変換
                            For iC = 0 To asTabooSplit.Count - 1
                                sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, asTabooSplit(iC), "*****")
                            Next

                            '  抽出語一覧ループ（検索項目+フィルタ項目）
                            '    AND検索(抽出語 スペース aTXT(j) ・・・"横断防止柵" "上記の"、"横断防止柵"、"上記の")

                            aFindAll(j) = False
                            For iC = 0 To asKeywordSplit.Count - 1
                                If InStr(sTxtGrpTaegetKeyword, asKeywordSplit(iC)) > 0 Then
                                    aFindAll(j) = aFindAll(j) Or bFind
                                End If
                            Next

                            '-----------------------------------------------------------------------
                        Case "発明の名称"
                            '抽出対象
                            sTxtGrpTaegetKeyword = sTxtPat_Title

                            '制限語を変換
                            For iC = 0 To asTabooSplit.Count - 1
                                sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, asTabooSplit(iC), "*****")
                            Next

                            '  抽出語一覧ループ（検索項目+フィルタ項目）
                            '    AND検索(抽出語 スペース aTXT(j) ・・・"横断防止柵" "上記の"、"横断防止柵"、"上記の")

                            aFindAll(j) = False
                            For iC = 0 To asKeywordSplit.Count - 1
                                If InStr(sTxtGrpTaegetKeyword, asKeywordSplit(iC)) > 0 Then
                                    aFindAll(j) = aFindAll(j) Or bFind
                                End If
                            Next

                            '-----------------------------------------------------------------------
                        Case "出願人"
                            '抽出対象
                            sTxtGrpTaegetKeyword = sTxtPat_PersonAp

                            'txt/xml/px_All/px_Xml
                            '制限語を変換
                            For iC = 0 To asTabooSplit.Count - 1
                                sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, asTabooSplit(iC), "*****")
                            Next


                            '  抽出語一覧ループ（検索項目+フィルタ項目）
                            '    AND検索(抽出語 スペース aTXT(j) ・・・"横断防止柵" "上記の"、"横断防止柵"、"上記の")

                            aFindAll(j) = False
                            For iC = 0 To asKeywordSplit.Count - 1
                                If InStr(sTxtGrpTaegetKeyword, asKeywordSplit(iC)) > 0 Then
                                    aFindAll(j) = aFindAll(j) Or bFind
                                End If
                            Next

                            '-----------------------------------------------------------------------
                        Case Else
                            ' List-column areas ("メモ", "要否", and names starting with "チェック" or
                            ' "コード") take their text from this row's grid cell instead of the
                            ' document file.
                            If (aArea(j) = "メモ") OrElse (aArea(j) = "要否") OrElse (Mid(aArea(j), 1, Len("チェック")) = "チェック") OrElse (Mid(aArea(j), 1, Len("コード")) = "コード") Then
                                '-----------------------------------------------------------------------
                                'txt/xml/Gxml 、 px_All/px_Xml
                                '入力 : aArea(j), DataGridView1
                                '返り値 : sTxtGrpTaegetKeyword

                                '----- リスト列逆引き -----
                                '"範囲"→"メモ","要否","チェック_...","コード_..."の列番号
                                Dim iCol As Integer = 0
                                ' Finds the column whose Name equals the area, searching only from
                                ' LIST_BASECOL onward; iCol stays 0 when no name matches.
                                If DataGridView1.Columns.Count > LIST_BASECOL Then
                                    For iC = 0 To (DataGridView1.Columns.Count - LIST_BASECOL) - 1
                                        If StrComp(aArea(j), DataGridView1.Columns(LIST_BASECOL + iC).Name) = 0 Then
                                            iCol = LIST_BASECOL + iC
                                            ' Moving iC to the loop's upper bound stops the search
                                            ' at the first matching column.
                                            iC = DataGridView1.Columns.Count - LIST_BASECOL - 1
                                        End If
                                    Next iC
                                End If

                                If (Mid(aArea(j), 1, Len("チェック_")) = "チェック_") Then
                                    ' ToString turns a check cell's value into its text form
                                    ' before the search.
                                    sTxtGrpTaegetKeyword = DataGridView1.Rows(i).Cells(iCol).Value.ToString
                                Else
                                    sTxtGrpTaegetKeyword = DataGridView1.Rows(i).Cells(iCol).Value
                                End If

                                '制限語を変換
                                For iC = 0 To asTabooSplit.Count - 1
                                    sTxtGrpTaegetKeyword = Replace(sTxtGrpTaegetKeyword, asTabooSplit(iC), "*****")
                                Next


                                '  抽出語一覧ループ（検索項目+フィルタ項目）
                                '    AND検索(抽出語 スペース aTXT(j) ・・・"横断防止柵" "上記の"、"横断防止柵"、"上記の")

                                aFindAll(j) = False
                                For iC = 0 To asKeywordSplit.Count - 1
                                    If InStr(sTxtGrpTaegetKeyword, asKeywordSplit(iC)) > 0 Then
                                        aFindAll(j) = aFindAll(j) Or bFind
                                    End If
                                Next
                            Else
                                ' An unknown area leaves aFindAll(j) at False, so the row cannot
                                ' match every entry and, unless it is a page-split row, goes to
                                ' the no-match group.
                                sErrMsg = sErrMsg & "エラー発生しました。該当項目がありません:" & aArea(j) & vbCrLf
                            End If

                            '-----------------------------------------------------------------------
                    End Select

                    ' The page-split test applies only to the four areas that read document text;
                    ' list-column areas never set bFind_Page.
                    If (aArea(j) = "全文") Or (aArea(j) = "クレーム・要約") Or (aArea(j) = "発明の名称") Or (aArea(j) = "出願人") AndAlso (asKeywordSplit.Count > 0) Then
                        '頁分割の場合、全部検索。

                        If (sCurTxtSort = "pdf") Or (sCurTxtSort = "px_Pdf") Or (sCurTxtSort = "") Or (sCurTxtSort = "xxx") Or (sCurTxtSort = "---") Then
                            ' Kinds without readable text, and rows whose file was missing
                            ' ("---"), send the row to sGrp rather than to the match or no-match
                            ' group.
                            bFind_Page = True
                        ElseIf (sCurTxtSort = "px_All") Or (sCurTxtSort = "px_Xml") Then
                            ' For gxml rows the decision depends on the shared sGxmlType. STD
                            ' sends the row to sGrp when the converted text reports a claim count
                            ' of 0. JP_SGML does so unless the area is 全文 or クレーム・要約. JP_OLD does
                            ' so unless the area is 全文.
                            If (sGxmlType = "STD") And (InStr(s, "<請求項数>0</請求項数>") > 0) Then
                                bFind_Page = True
                            ElseIf (sGxmlType = "JP_SGML") Then
                                'タグでGxml版変換してもずれるので頁分割時は全部検索。
                                If Not ((aArea(j) = "全文") Or (aArea(j) = "クレーム・要約")) Then bFind_Page = True
                            ElseIf (sGxmlType = "JP_OLD") Then
                                '全文のみ検索。
                                If aArea(j) <> "全文" Then bFind_Page = True
                            End If
                        End If

                    End If

                    ' Example with two entries: if entry 0 finds a word and entry 1 finds none,
                    ' True And False leaves the row unmatched.
                    bFindTxt_All = bFindTxt_All And aFindAll(j)
                Next

                ' The page-split group takes precedence: such a row goes to sGrp even when all of
                ' its keywords matched.
                If (bFind_Page = True) Then
                    'ページ分割の場合、全部検索。
                    DataGridView1.Rows(i).Cells(6).Value = Mid(sGrp, Len("root") + 1) 'グループ名
                ElseIf (bFindTxt_All = True) Then
                    'マッチ、全部含む（Aa+b）
                    DataGridView1.Rows(i).Cells(6).Value = Mid(cGrpC, Len("root") + 1) 'グループ名
                Else
                    'アンマッチ、どれか含む（Aa-b）
                    DataGridView1.Rows(i).Cells(6).Value = Mid(cGrpB, Len("root") + 1) 'グループ名
                End If

                dDateEnd = DateTime.Now
                ' Shows elapsed time as minutes.seconds and the zero-based row index, so the last
                ' of 10 rows reads "9 / 10".
                FormBusy.Label2.Text = "処理時間:" & dDateEnd.Subtract(dDateStart).Minutes.ToString("00") & "." & dDateEnd.Subtract(dDateStart).Seconds.ToString("00") & _
                    vbCrLf & "処理数量:" & i.ToString & " / " & DataGridView1.RowCount & vbCrLf & "※強制終了:[ESC]キーの長押し"


                ' The bar advances only on processed rows and uses the zero-based index; on the
                ' last of 10 rows it shows 100 * 9 / 10 = 90.
                FormBusy.ProgressBar1.Value = (100 * i) / DataGridView1.RowCount


                ' Lets the busy window repaint and lets the Escape check see key presses while the
                ' loop is running.
                Application.DoEvents()
            End If
        Next

        ' Missing files and unknown areas are collected over all rows and reported together in one
        ' message.
        If (sErrMsg <> "") Then
            MsgBox("エラーがあります:" & vbCrLf & sErrMsg)
        End If

        FormBusy.Dispose()
        subList_RestartSetBackColor()

        '終了時間
        dDateEnd = DateTime.Now
    End Sub

    '前段階に戻す、逆分類
    Public Sub subTxtGrp_Reverse(ByVal aGrp() As String)
        Dim i As Integer

        ' Returns rows from any child group to the parent group aGrp(0). A child is a name of the
        ' same length as aGrp(1) without "root" that differs from it only in its last character.
        ' With aGrp(1) = "rootAb", the rows "Ab" and "Ac" both become aGrp(0) without its prefix.
        For i = 0 To DataGridView1.RowCount - 1
            ' Empty or null group cells are skipped; they also fail the length test in the Mid
            ' call.
            If Len(DataGridView1.Rows(i).Cells(6).Value) > 0 Then
                If Mid(DataGridView1.Rows(i).Cells(6).Value, 1, Len(DataGridView1.Rows(i).Cells(6).Value) - 1) = Mid(aGrp(1), Len("root") + 1, Len(aGrp(1)) - Len("root") - 1) Then
                    ' The length check stops longer names that share the prefix, such as "Abx",
                    ' from being reverted.
                    If Len(DataGridView1.Rows(i).Cells(6).Value) = Len(aGrp(1)) - Len("root") Then
                        DataGridView1.Rows(i).Cells(6).Value = Mid(aGrp(0), Len("root") + 1)  'グループ名
                    End If
                End If
            End If
        Next

        ' The Stop and Restart calls are made one after the other, with no grid work in between.
        subList_StopSetBackColor()
        subList_RestartSetBackColor()
    End Sub


    '色付け
    Public Sub subTxtGrp_LineColor()
        ' Nine colours: indexes 0 to 7 come from three "x" flags in the group name, and index 8 is
        ' white for names ending in "？".
        Dim New_Color(8) As System.Drawing.Color
        Dim sTxt As String
        Dim s As Integer
        Dim i As Integer

        New_Color(0) = Color.FromArgb(255, 255, 240)
        New_Color(1) = Color.FromArgb(240, 255, 224)
        New_Color(2) = Color.FromArgb(240, 255, 255)
        New_Color(3) = Color.FromArgb(240, 240, 240)
        New_Color(4) = Color.FromArgb(255, 240, 255)
        New_Color(5) = Color.FromArgb(255, 255, 224)
        New_Color(6) = Color.FromArgb(255, 224, 240)
        New_Color(7) = Color.FromArgb(240, 240, 255)
        New_Color(8) = Color.FromArgb(255, 255, 255)

        For i = 0 To DataGridView1.Rows.Count - 1

            sTxt = DataGridView1.Rows(i).Cells(6).Value

            ' A null cell also takes this branch, because Nothing compares equal to "" in VB
            ' string comparison.
            If sTxt = "" Then
                '色付け　白
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = DataGridView1.RowsDefaultCellStyle.BackColor
                DataGridView1(6, i).Style.BackColor = DataGridView1.RowsDefaultCellStyle.BackColor

            ElseIf sTxt = "？" Then
                '色付け　白
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = DataGridView1.RowsDefaultCellStyle.BackColor
                DataGridView1(6, i).Style.BackColor = DataGridView1.RowsDefaultCellStyle.BackColor
            Else
                '色取得
                s = 0
                ' Characters 2, 4 and 6 each add one binary digit (4, 2, 1); for "AxBaCx",
                ' positions 2 and 6 are "x", so s = 4 + 1 = 5.
                If Len(sTxt) >= 2 Then If Mid(sTxt, 2, 1) = "x" Then s = s + 4
                If Len(sTxt) >= 4 Then If Mid(sTxt, 4, 1) = "x" Then s = s + 2
                If Len(sTxt) >= 6 Then If Mid(sTxt, 6, 1) = "x" Then s = s + 1
                ' A trailing full-width "？" overrides the flags and selects white.
                If Len(sTxt) >= 2 Then If Mid(sTxt, Len(sTxt), 1) = "？" Then s = 8
                '色付け
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = New_Color(s)
                ' The cell's own Style overrides the row's DefaultCellStyle, so column 6 is set as
                ' well; subTxtGrp_CopyUser copies this cell colour.
                DataGridView1(6, i).Style.BackColor = New_Color(s)

            End If
        Next

    End Sub

    '「filterコピー列内容上書き」ボタンの動作、
    '「フィルタ結果」列に上書きフィルタコピー実行
    Public Sub subTxtGrp_CopyUser()
        Dim c, r As Integer
        ' Searches from column 7 for the first column named "フィルタ結果"; when there is none, nothing
        ' is copied.
        For c = 7 To DataGridView1.ColumnCount - 1
            If DataGridView1.Columns(c).Name = "フィルタ結果" Then
                For r = 0 To DataGridView1.RowCount - 1
                    DataGridView1.Rows(r).Cells(c).Value = DataGridView1.Rows(r).Cells(6).Value 'グループ名
                    DataGridView1.Rows(r).Cells(c).Style.BackColor = DataGridView1.Rows(r).Cells(6).Style.BackColor '背景色
                Next
                ' Moving c to the last index ends the column loop after the first matching column.
                c = DataGridView1.ColumnCount - 1
            End If
        Next
    End Sub


    '書誌項目を一括で文献ファイルから設定する（iStartRow行からiCount行）
    Public Sub subList_SetShosiAll(ByVal iStartRow As Integer, ByVal iCount As Integer)
        Dim iRow As Integer

        ' When iCount is 0 or less, no row is visited; rows outside the grid are skipped because
        ' bFcList_IsExistShosi returns False for them.
        For iRow = iStartRow To iStartRow + iCount - 1
            If bFcList_IsExistShosi(iRow) Then
                bFcList_SetShosiOne(iRow)
            End If
        Next
    End Sub

    '書誌項目を読める文献ファイル（txt/xml/gxml）があるか
    Public Function bFcList_IsExistShosi(ByVal iRow As Integer) As Boolean
        Dim sCurSort As String
        Dim sCurFile As String

        Try
            ' Returns False for an out-of-range row, an empty file name, a kind other than
            ' txt/xml/px_All/px_Xml, or any exception. Appending "" turns a null cell into an
            ' empty string.
            If iRow < 0 Or iRow > DataGridView1.RowCount - 1 Then Return False
            If DataGridView1.Rows(iRow).Cells(2).Value & "" = "" Then Return False

            sCurSort = DataGridView1.Rows(iRow).Cells(3).Value & ""
            sCurFile = sGazDirTxt & DataGridView1.Rows(iRow).Cells(2).Value
            If (sCurSort = "txt") Or (sCurSort = "xml") Then
                Return IO.File.Exists(sCurFile & "." & sCurSort)
            ElseIf (sCurSort = "px_All") Or (sCurSort = "px_Xml") Then
                Return IO.File.Exists(sCurFile & ".gxml")
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    '１行の書誌項目（*題名～*FT）を文献ファイルから設定する
    Public Function bFcList_SetShosiOne(ByVal iRow As Integer) As Boolean
        Dim s As String = ""
        Dim sCurSort As String = DataGridView1.Rows(iRow).Cells(3).Value & ""
        Dim sCurFile As String = sGazDirTxt & DataGridView1.Rows(iRow).Cells(2).Value
        Dim sXmlFile As String = DataGridView1.Rows(iRow).Cells(5).Value & ""
        Dim objReader As System.IO.StreamReader
        Dim iModeBefore As Integer
        Dim bChanged As Boolean = False
        Dim i As Integer

        '前の文献の値を残さない（XmlToEcoはエラー時に値を残す）
        sTxtPat_Title = "" : sTxtPat_PersonAp = "" : sTxtPat_DateAp = "" : sTxtPat_NumAp = ""
        ' Every bibliographic field is cleared first, so fields the converter does not set end up
        ' empty and do not carry over from the previous row.
        sTxtPat_RegNo = "" : sTxtPat_KouNo = "" : sTxtPat_RegDay = "" : sTxtPat_KouDay = ""
        sTxtPat_IPC = "" : sTxtPat_FI = "" : sTxtPat_FTerm = ""

        'txt/xmlはEUC-JP、gxmlはUTF-8（subCntr_CopyGaz1_XmlToGxmlの書き込み、表示と同じ）
        If (sCurSort = "txt") Or (sCurSort = "xml") Then
            ' The file is opened without checking that it exists, so callers check with
            ' bFcList_IsExistShosi first, as subList_SetShosiAll does; a missing file makes the
            ' StreamReader constructor throw.
            objReader = New System.IO.StreamReader(sCurFile & "." & sCurSort, System.Text.Encoding.GetEncoding("EUC-JP"))
            s = objReader.ReadToEnd
            objReader.Close()
        ElseIf (sCurSort = "px_All") Or (sCurSort = "px_Xml") Then
            objReader = New System.IO.StreamReader(sCurFile & ".gxml", System.Text.Encoding.GetEncoding("UTF-8"))
            s = objReader.ReadToEnd
            objReader.Close()
        End If
        s = Replace(s, vbCrLf, vbLf)

        If sCurSort = "txt" Then
            subTxt_SgmlToEco(s, sXmlFile)
        ElseIf sCurSort = "xml" Then
            subTxt_XmlToEco(s, sXmlFile)
        ElseIf (sCurSort = "px_All") Or (sCurSort = "px_Xml") Then
            subTxt_GxmlToEco(s, sXmlFile)
        End If

        ' Treated as a failed read when both the title and the application number are empty; this
        ' includes any kind that has no converter, because s then stays empty.
        If sTxtPat_Title = "" And sTxtPat_NumAp = "" Then Return False

        ' iCol and sShosi are parallel arrays of 11 entries: entry i of sShosi is written to
        ' column iCol(i). The values are captured once, after conversion.
        Dim iCol() As Integer = {9, 10, LIST_COL_SHUDAY, LIST_COL_SHUNO, LIST_COL_REGNO, 14, LIST_COL_REGDAY, 16, LIST_COL_IPC, LIST_COL_FI, LIST_COL_FT}
        Dim sShosi() As String = {sTxtPat_Title, sTxtPat_PersonAp, sTxtPat_DateAp, sTxtPat_NumAp, sTxtPat_RegNo, sTxtPat_KouNo, sTxtPat_RegDay, sTxtPat_KouDay, sTxtPat_IPC, sTxtPat_FI, sTxtPat_FTerm}

        '書き込み中は入力ウォッチ（ファミリへのコピー等）をしない
        iModeBefore = iMainMode1
        ' iMainMode1 is set to 30 while the cells are written and then restored, so other code
        ' that checks it can tell these are program writes.
        iMainMode1 = 30
        For i = 0 To iCol.Count - 1
            ' Only cells whose text differs are written, so an unchanged row causes no cell writes
            ' and no call to subList_ShosiColOne.
            If DataGridView1.Rows(iRow).Cells(iCol(i)).Value & "" <> sShosi(i) Then
                DataGridView1.Rows(iRow).Cells(iCol(i)).Value = sShosi(i)
                bChanged = True
            End If
        Next
        If bChanged Then
            subList_ShosiColOne(iRow, True, False)
        End If
        iMainMode1 = iModeBefore

        ' True means the file was read and gave a title or number, even when no cell changed.
        Return True
    End Function
End Class
