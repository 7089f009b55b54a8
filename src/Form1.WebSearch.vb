' Drives an Internet Explorer window through late-bound COM to look up a patent document on the
' J-PlatPat site, and handles clicks on the list grid's column headers. subWeb_Ipdl_3 takes a
' semicolon-separated list of document numbers and uses only the first. It derives a country code,
' a document kind and a bare number from it, types them into the page's search form and clicks
' search. Numbers it cannot map are gathered into one message at the end, and any error while
' touching the page ends in a single fallback message. The header click handler records the
' clicked column, sorts or opens a filter menu depending on the button and column, then refreshes
' the line-number label, the buttons and Form4CodeWrt when it exists.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic

Imports WindowsApplication1.Module1
Imports WindowsApplication1.Form3_4_5

Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index of the column whose header was last clicked. The header click handler sets it before
    ''' it checks which mouse button was used, so it changes on every click.
    ''' </summary>
    Private iList_SelectCol As Integer

#Region "J-PlatPat番号指定に対する検索実行"
    ''' <summary>
    ''' Opens a new IE window on every call and leaves it open for the user. aTarget is expected to
    ''' start with a two-letter country code such as "US" or "EP", optionally followed by a kind
    ''' suffix like "A1" or "B".
    ''' </summary>
    Sub subWeb_Ipdl_3(ByVal aTarget As String)
        Dim jp As Object
        Dim sKuniCode As String
        Dim sBunkenShubetsu As String
        Dim BunkenBango As String
        Dim sCode As String
        Dim S() As String                '分割後の配列
        Dim sMsg As String

        Dim Cnt As Integer
        Dim Target As String

        ' jp is an Object, so every property and method below is resolved at run time. A page
        ' element that does not exist raises an error, which the Catch turns into the manual-entry
        ' message.
        jp = CreateObject("InternetExplorer.application") 'jp変数に入れる（IEを起動する）
        jp.Visible = True 'iPdlを表示
        jp.Navigate("https://www.j-platpat.inpit.go.jp/web/tokujitsu/usdb/USDB_GM101_Top.action") ' e-JPdlを読み込む（URL）
        ' Spins until IE reports loading has finished, calling DoEvents so this form keeps
        ' responding meanwhile.
        While jp.Busy = True 'IEが処理中なら
            Application.DoEvents() 'e-Pdlが使われていないときに実行
        End While 'ループ抜け
        ' Busy can clear before the form fields exist, so one more second is waited before the Try
        ' block looks them up.
        Threading.Thread.Sleep(1000) '1秒待機

        Try 'web表示のエラーを回避
            '9001. ［国コードリスト］
            '9002. ［文献種別リスト］
            '9003. ［文献番号テキスト］
            '9004. ［検索ボタン］

            '国コードを決めて
            '文献種別を決めて
            '文献番号を仕込む
            '検索ボタンをクリックする

            sMsg = ""

            ' Split yields at least one element, so an empty aTarget becomes one empty entry. That
            ' entry falls to Case Else and is reported with a blank line.
            S = Split(aTarget, ";")
            If S.Count > 1 Then
                MsgBox(S.Count.ToString & "個あります。最初の1個のみ表示します", vbInformation + vbMsgBoxSetForeground)
            End If


            ' The upper bound Math.Min(S.Count - 1, 0) is always 0, so only S(0) is searched
            ' whatever the count.
            For Cnt = 0 To Math.Min(S.Count - 1, 0)
                Target = S(Cnt)

                sKuniCode = ""
                sBunkenShubetsu = ""
                BunkenBango = ""
                ' The first two characters choose the country. Any code not listed below goes to
                ' Case Else and is reported instead of searched.
                sCode = Mid(Target, 1, 2)
                Select Case sCode
                    Case "US"
                        sKuniCode = "US"

                        ' Numbers with these US prefixes are added to the report and the country
                        ' code is cleared, so nothing is filled in for them.
                        If Mid(Target, 1, Len("USRE")) = "USRE" Or Mid(Target, 1, Len("USH")) = "USH" Or _
                           Mid(Target, 1, Len("USD")) = "USD" Or Mid(Target, 1, Len("USP")) = "USP" Then
                            sMsg = sMsg & Target & vbCrLf
                            sKuniCode = ""
                            sBunkenShubetsu = ""
                            Target = ""
                        ElseIf Mid(Target, 1, Len("US20")) = "US20" And Len(Target) > Len("US6167568") Then
                            sBunkenShubetsu = "A11"
                            Target = Replace(Target, "A1", "")
                            Target = Replace(Target, "A2", "")
                            Target = Replace(Target, "A3", "")
                            Target = Replace(Target, "AA", "")
                            Target = Replace(Target, "AB", "")
                            ' The two-character suffixes are removed before the bare "A", so "A1"
                            ' does not leave a stray "1".
                            Target = Replace(Target, "A", "")
                            If Len(Target) = Len("US2012123456") Then
                                Target = Mid(Target, 1, Len("US2012")) & "0" & Mid(Target, Len("US2012x"))
                            End If
                        Else
                            Target = Replace(Target, "B1", "")
                            Target = Replace(Target, "B2", "")
                            Target = Replace(Target, "BA", "")
                            Target = Replace(Target, "BB", "")
                            Target = Replace(Target, "B", "")
                            ' Other US numbers get their kind from the digits. Example:
                            ' "US7123456B2" becomes "US7123456", which is not shorter than nine
                            ' characters. Val("7123456") is 7123456, which is not below 6167569,
                            ' so the kind is "B". "US5123456" gives 5123456 and kind "A12".
                            If Len(Target) < Len("US6167568") Then
                                sBunkenShubetsu = "A12"
                            ElseIf Val(Mid(Target, 3)) < 6167569 Then
                                sBunkenShubetsu = "A12"
                            Else
                                sBunkenShubetsu = "B"
                            End If
                        End If

                    Case "EP"
                        sKuniCode = "EP"
                        ' The last two characters are read as the kind. Example: "EP1234567B1"
                        ' gives "B1", and "EP1234567B" also gives "B1". "EP1234567" ends in a
                        ' digit and defaults to "A1".
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1", "A2", "A3", "B1", "B2"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                If Mid(Target, Len(Target)) = "B" Then
                                    sBunkenShubetsu = "B1"
                                Else
                                    sBunkenShubetsu = "A1"
                                End If

                        End Select

                    Case "CN"
                        sKuniCode = "CN"
                        ' For CN only the last character is checked. "CN101234567U" gives "U";
                        ' anything other than A, U or Y defaults to "A".
                        Select Case Mid(Target, Len(Target) - 1 + 1)
                            Case "A", "U", "Y"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 1 + 1)
                            Case Else
                                sBunkenShubetsu = "A"
                        End Select
                    Case "WO"
                        sKuniCode = "WO"
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1", "A2", "A3"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                sBunkenShubetsu = "A1"
                        End Select
                    Case "GB"
                        sKuniCode = "GB"
                        sBunkenShubetsu = "A"
                    Case "DE"
                        sKuniCode = "DE"
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1", "B1", "B3", "C1"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                sBunkenShubetsu = "A1"
                        End Select
                    Case "FR"
                        sKuniCode = "FR"
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                ' A lone trailing "A" maps to "AA" here. EP, by contrast, maps a
                                ' lone letter to its one-digit kind.
                                If Mid(Target, Len(Target)) = "A" Then
                                    sBunkenShubetsu = "AA"
                                Else
                                    sBunkenShubetsu = "A1"
                                End If
                        End Select
                    Case "CH"
                        sKuniCode = "CH"
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1", "A2", "A3", "A4", "A5", "B1", "B5"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                If Mid(Target, Len(Target)) = "A" Then
                                    sBunkenShubetsu = "AA"
                                Else
                                    sBunkenShubetsu = "A1"
                                End If
                        End Select
                    Case "CA"
                        sKuniCode = "CA"
                        Select Case Mid(Target, Len(Target) - 2 + 1)
                            Case "A1"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 2 + 1)
                            Case Else
                                ' For CA a lone trailing "A" becomes "AA", while a trailing "C" is
                                ' passed on as kind "C".
                                If Mid(Target, Len(Target)) = "A" Then
                                    sBunkenShubetsu = "AA"
                                ElseIf Mid(Target, Len(Target)) = "C" Then
                                    sBunkenShubetsu = Mid(Target, Len(Target))
                                Else
                                    sBunkenShubetsu = "A1"
                                End If
                        End Select
                    Case "KR"
                        sKuniCode = "KR"
                        ' For KR a trailing "A" stays "A", and a trailing "B" or "B1" becomes
                        ' "B1". Anything else defaults to "A".
                        Select Case Mid(Target, Len(Target) - 1 + 1)
                            Case "A"
                                sBunkenShubetsu = Mid(Target, Len(Target) - 1 + 1)
                            Case "B"
                                sBunkenShubetsu = "B1"
                            Case Else
                                If Mid(Target, Len(Target) - 2 + 1) = "B1" Then
                                    sBunkenShubetsu = "B1"
                                Else
                                    sBunkenShubetsu = "A"
                                End If
                        End Select

                    Case Else
                        sMsg = sMsg & Target & vbCrLf
                        sKuniCode = ""
                        sBunkenShubetsu = ""
                        Target = ""
                End Select

                '文献番号を指定
                If sKuniCode = "" Then
                    BunkenBango = ""
                ElseIf sKuniCode = "WO" Then
                    ' WO numbers lose only these five suffixes and keep any hyphens. Example:
                    ' "WO2012123456A1" becomes "2012123456".
                    BunkenBango = Mid(Target, 3)
                    BunkenBango = Replace(BunkenBango, "A1", "")
                    BunkenBango = Replace(BunkenBango, "A2", "")
                    BunkenBango = Replace(BunkenBango, "A3", "")
                    BunkenBango = Replace(BunkenBango, "B1", "")
                    BunkenBango = Replace(BunkenBango, "B2", "")
                Else
                    ' Hyphens are dropped. The pair suffixes go before the single letters A, B, C,
                    ' U and Y, so no digit of a pair is left behind.
                    BunkenBango = Mid(Target, 3)
                    BunkenBango = Replace(BunkenBango, "-", "")
                    BunkenBango = Replace(BunkenBango, "A1", "")
                    BunkenBango = Replace(BunkenBango, "A2", "")
                    BunkenBango = Replace(BunkenBango, "A3", "")
                    BunkenBango = Replace(BunkenBango, "A4", "")
                    BunkenBango = Replace(BunkenBango, "A5", "")
                    BunkenBango = Replace(BunkenBango, "A6", "")
                    BunkenBango = Replace(BunkenBango, "A7", "")
                    BunkenBango = Replace(BunkenBango, "A8", "")
                    BunkenBango = Replace(BunkenBango, "AA", "")
                    BunkenBango = Replace(BunkenBango, "AB", "")
                    BunkenBango = Replace(BunkenBango, "B1", "")
                    BunkenBango = Replace(BunkenBango, "B2", "")
                    BunkenBango = Replace(BunkenBango, "B3", "")
                    BunkenBango = Replace(BunkenBango, "B5", "")
                    BunkenBango = Replace(BunkenBango, "C1", "")
                    BunkenBango = Replace(BunkenBango, "A", "")
                    BunkenBango = Replace(BunkenBango, "B", "")
                    BunkenBango = Replace(BunkenBango, "C", "")
                    BunkenBango = Replace(BunkenBango, "U", "")
                    BunkenBango = Replace(BunkenBango, "Y", "")
                End If

                If sKuniCode <> "" Then
                    jp.document.all.searchForm_bTmFCOMDTO_fillingKuniCodeList_0_.focus() 'フォーカスを設定
                    jp.document.all.searchForm_bTmFCOMDTO_fillingKuniCodeList_0_.Value = sKuniCode
                    jp.document.all.searchForm_bTmFCOMDTO_fillingBunkenShubetsuList_0_.focus() 'フォーカスを設定
                    ' The first option's value is overwritten with the kind before the list value
                    ' is set. This lets the list take the kind even if the page's own options lack
                    ' it.
                    jp.document.all.searchForm_bTmFCOMDTO_fillingBunkenShubetsuList_0_.options(0).Value = sBunkenShubetsu
                    jp.document.all.searchForm_bTmFCOMDTO_fillingBunkenShubetsuList_0_.Value = sBunkenShubetsu
                    jp.document.all.bunkenBango0.focus() 'フォーカスを設定
                    jp.document.all.bunkenBango0.Value = BunkenBango

                    ' Search is clicked only when all three parts are present. "EPB1" leaves an
                    ' empty number, for example, so the fields are filled but no search runs.
                    If sKuniCode <> "" And sBunkenShubetsu <> "" And BunkenBango <> "" Then
                        jp.document.all.button_searchresult.Click()
                    End If
                End If

            Next

            ' sMsg holds one line for each number that was not searched.
            If sMsg <> "" Then
                MsgBox("J-PlatPatで表示できない特許番号です" & vbCrLf & sMsg, vbCritical + vbMsgBoxSetForeground)
            End If
        Catch
            ' Reached on any run-time error from the page, such as a missing form element. Fields
            ' already filled in stay as they are.
            MsgBox("正しくデータを設定できませんでした。" & vbCrLf & "手動で行ってください", vbInformation + vbMsgBoxSetForeground)
        End Try
    End Sub
#End Region

    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        'クリックされた列
        iList_SelectCol = e.ColumnIndex

        ' A left click sorts only check-box columns, always descending. Other columns are not
        ' sorted here.
        If e.Button = MouseButtons.Left Then
            If TypeOf DataGridView1.Columns(iList_SelectCol) Is DataGridViewCheckBoxColumn Then
                DataGridView1.Sort(DataGridView1.Columns(iList_SelectCol), System.ComponentModel.ListSortDirection.Descending)
            End If
        ElseIf e.Button = MouseButtons.Right Then
            ' Branches are tested top to bottom and the first match wins. Column 0, names starting
            ' "文献番号", check-box cells, "要否" and names starting "コード" are all checked before the
            ' ReadOnly test.
            If e.ColumnIndex = 0 Then
                Filter2Menu_Show(sender, e, C_MENU_FILTER.整理番号列)
            ElseIf Mid(Me.DataGridView1.Columns(e.ColumnIndex).Name, 1, Len("文献番号")) = "文献番号" Then
                Filter2Menu_Show(sender, e, C_MENU_FILTER.文献番号列)
            ElseIf Me.DataGridView1.Columns(e.ColumnIndex).CellType.Name = "DataGridViewCheckBoxCell" Then
                Filter2Menu_Show(sender, e, C_MENU_FILTER.チェック列)
            ElseIf Me.DataGridView1.Columns(e.ColumnIndex).Name = "要否" Then
                Filter2Menu_Show(sender, e, C_MENU_FILTER.ユーザ定型列)
            ElseIf Mid(Me.DataGridView1.Columns(e.ColumnIndex).Name, 1, Len("コード")) = "コード" Then
                ' Names starting "PDF" fall to the next branch, which opens no menu.
                Filter2Menu_Show(sender, e, C_MENU_FILTER.ユーザ定型列)
            ElseIf Mid(Me.DataGridView1.Columns(e.ColumnIndex).Name, 1, Len("PDF")) = "PDF" Then
                '処置なし
            ElseIf Me.DataGridView1.Columns(e.ColumnIndex).ReadOnly = False Then
                ' Editable columns whose names start with "メモ" or "#_ユーザメモ" get the ユーザ自由列 menu.
                ' Other editable columns get ユーザ定型列.
                If Mid(Me.DataGridView1.Columns(e.ColumnIndex).Name, 1, Len("メモ")) = "メモ" _
                  Or Mid(Me.DataGridView1.Columns(e.ColumnIndex).Name, 1, Len("#_ユーザメモ")) = "#_ユーザメモ" Then
                    Filter2Menu_Show(sender, e, C_MENU_FILTER.ユーザ自由列)
                Else
                    Filter2Menu_Show(sender, e, C_MENU_FILTER.ユーザ定型列)
                End If
            Else
                ' Read-only columns not matched above get the 書誌項目列 menu.
                Filter2Menu_Show(sender, e, C_MENU_FILTER.書誌項目列)
            End If

        End If


        ' These refresh steps run after every header click, whatever the button. A middle click
        ' neither sorts nor shows a menu but still reaches them.
        subCntr_LabelLineNo_Set()
        subList_BtnSet()
        ' Form4CodeWrt is told to move to the current line only when it has already been created.
        If Form4CodeWrt.Created Then
            Call Form4CodeWrt.subLineMove(Me.iListCurrent)
        End If

    End Sub


End Class
