' Searches the main form's rich text boxes for the find-word dialog. subFindWord_First normalizes
' the query and reloads the box's stored colored RTF, which drops old yellow. It then marks every
' hit in yellow, counts the hits and selects the earliest one. subFindWord_Next steps to the
' nearest hit after or before the current one and wraps at the ends. Both share the form-level
' fields for hit start, length, resume position, count and ordinal, so Next has nothing to step
' through until First has counted hits. The option bits choose plain, figure-number (1), compound
' (2) or whole-phrase (4) search, and the two helper functions always search RichTextBox1 and
' leave their hit selected there.
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' subFindWord_Cancel sets this back to True each time it ends a search.
    ''' </summary>
    Public bTxtSel As Boolean = True


    ''' <summary>
    ''' Start index of the current hit. First also sets it to 1 before each word, only so the scan
    ''' loop is entered; the loop ends when it falls to 0 or below.
    ''' </summary>
    Dim iFindSelectedStart As Integer
    ''' <summary>
    ''' Length of the current hit, which Next reapplies with RTBox.Select.
    ''' </summary>
    Dim iFindSelectedLen As Integer
    ''' <summary>
    ''' In plain mode this resumes at the end of the current hit. In figure and compound modes it is
    ''' the hit start itself, because those helpers only return positions strictly after the start
    ''' they are given.
    ''' </summary>
    Dim iFindStart As Integer '２回目以降検索用
    ''' <summary>
    ''' Total hits counted by First. Next stops at once when it is zero and uses it as N in "n / N"
    ''' and as the ordinal after wrapping backwards.
    ''' </summary>
    Dim iFindCount As Integer
    ''' <summary>
    ''' Ordinal n of the current hit. First sets it to 1; Next adds or subtracts one, or jumps to 1
    ''' or N on wrap, without recounting from the text position.
    ''' </summary>
    Dim iFindPosNo As Integer
    Dim sMsgDetail As String

    ''' <summary>
    ''' Runs a new search and marks all hits. In aOpt, bit 1 is figure number, 2 is compound, 4 is a
    ''' phrase containing spaces, and a set PRN_INF_BLD bit skips the search and only opens the
    ''' dialog.
    ''' </summary>
    Public Sub subFindWord_First(ByVal aWord As String, ByVal aOpt As Integer, ByVal RTBox As RichTextBox)
        Dim bFlg As Boolean = True
        Dim sMsgZuban As String

        Dim sArgW As String = aWord
        sMsgZuban = ""

        ' Line feeds are dropped, full-width spaces become half-width, and doubled spaces are
        ' halved twice. A run of up to four spaces shrinks to one, but a run of five ends as two,
        ' which phrase mode later rejects.
        aWord = Replace(aWord, vbLf, "") : aWord = Replace(aWord, "　", " ") : aWord = Replace(aWord, "  ", " ")
        aWord = Replace(aWord, "  ", " ")
        ' Phrase mode keeps leading and trailing spaces because they are part of the searched
        ' text.
        If (aOpt And 4) = 0 Then aWord = Trim(aWord) '削除不可
        If aWord <> "" Then
            If (aOpt And 1) = 1 Then
                ' Figure mode takes one word. A space clears bFlg so only the dialog opens, while
                ' a word lacking all of 図/化/表/式/画 only warns and still searches.
                If InStr(aWord, " ") > 0 Then
                    MsgBox("図番号検索は１語のみです" & vbCrLf & "チェックボックスを確認してください", vbExclamation Or vbMsgBoxSetForeground)
                    bFlg = False
                ElseIf (InStr(aWord, "図") <= 0 And InStr(aWord, "化") <= 0 And InStr(aWord, "表") <= 0 And InStr(aWord, "式") <= 0 And InStr(aWord, "画") <= 0) Then
                    MsgBox("図番号検索では、図/化/表/式/画 以外の検索は、正確にできません" & vbCrLf & "チェックボックスを確認してください", vbInformation Or vbMsgBoxSetForeground)
                End If
            End If
        End If

        If bFlg And aWord <> "" And (aOpt And PRN_INF_BLD) = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            DialogFindWord.Label1.Text = "≪処理中≫"
            If (aOpt And 1) = 1 Then DialogFindWord.RadioButton1.Checked = True

            ' Reloading the stored RTF erases earlier yellow marks. The box is matched by name, so
            ' a box with any other name keeps its current content.
            If RTBox.Name = "RichTextBox1" Then
                RichTextBox1.Clear()
                RichTextBox1.Rtf() = sRich1_Colored_HLightAndMark
            ElseIf RTBox.Name = "RichTextBox2" Then
                RichTextBox2.Clear()
                RichTextBox2.Rtf() = sRich2_Colored_HLightAndMark
            ElseIf RTBox.Name = "RichTextBox3" Then
                RichTextBox3.Clear()
                RichTextBox3.Rtf() = sRich3_Colored_HLightAndMark
            End If

            sFindWord = aWord
            sFindFile = sCurTxtFile
            sFindTab = TabControl1Text.SelectedIndex

            ' Builds alternative spellings of a figure number. "図3" gives number "3" and "第3図".
            ' "第3図" gives Mid "3図", minus 図 leaves "3", and the alternative "図3". A one-digit
            ' number also yields kanji forms, here "第三図" and "図三".
            If (aOpt And 1) = 1 Then
                Dim sZubanNo As String = ""
                Dim sZubanNo_Tuki As String = ""
                If Mid(sFindWord, 1, 1) = "図" Then
                    sZubanNo = Mid(sFindWord, 2)
                    sZubanNo_Tuki = "第" & sZubanNo & "図"
                ElseIf Mid(sFindWord, 1, 1) = "第" Then
                    sZubanNo = Replace(Mid(sFindWord, 2), "図", "")
                    sZubanNo_Tuki = "図" & sZubanNo
                Else
                    sZubanNo_Tuki = ""
                End If

                Dim sZubanNo_Kuroten As String = ""
                Dim sZubanNo_Daiji As String = sZubanNo
                ' Only a single half- or full-width digit maps to a kanji numeral; "12" or any
                ' other value leaves both kanji forms empty.
                Select Case sZubanNo_Daiji
                    Case "１", "1" : sZubanNo_Kuroten = "一"
                    Case "２", "2" : sZubanNo_Kuroten = "二"
                    Case "３", "3" : sZubanNo_Kuroten = "三"
                    Case "４", "4" : sZubanNo_Kuroten = "四"
                    Case "５", "5" : sZubanNo_Kuroten = "五"
                    Case "６", "6" : sZubanNo_Kuroten = "六"
                    Case "７", "7" : sZubanNo_Kuroten = "七"
                    Case "８", "8" : sZubanNo_Kuroten = "八"
                    Case "９", "9" : sZubanNo_Kuroten = "九"
                    Case Else : sZubanNo_Kuroten = ""
                End Select

                Dim sZubanNo_Tuki_Kuroten As String = ""
                Dim sZubanNo_Kuroten_Tuki As String = ""
                If sZubanNo_Kuroten <> "" Then
                    sZubanNo_Tuki_Kuroten = "第" & sZubanNo_Kuroten & "図"
                    sZubanNo_Kuroten_Tuki = "図" & sZubanNo_Kuroten
                End If

                sMsgZuban = ""
                If sZubanNo_Tuki <> "" Then
                    ' Each alternative found in RichTextBox1 after position 0 is appended to
                    ' sFindWord and to the notice. For example, "図3" can become "図3 第3図 第三図", and
                    ' every form is then counted and stepped through. The call also selects its
                    ' hit in RichTextBox1, which the scan below overrides.
                    If fFindWord_CompPicNo(sZubanNo_Tuki, 0, 0) > 0 Then
                        sMsgZuban = sMsgZuban & " " & sZubanNo_Tuki
                        sFindWord = sFindWord & " " & sZubanNo_Tuki
                    End If
                End If
                If sZubanNo_Tuki_Kuroten <> "" Then
                    If fFindWord_CompPicNo(sZubanNo_Tuki_Kuroten, 0, 0) > 0 Then
                        sMsgZuban = sMsgZuban & " " & sZubanNo_Tuki_Kuroten
                        sFindWord = sFindWord & " " & sZubanNo_Tuki_Kuroten
                    End If
                End If
                If sZubanNo_Kuroten_Tuki <> "" Then
                    If fFindWord_CompPicNo(sZubanNo_Kuroten_Tuki, 0, 0) > 0 Then
                        sMsgZuban = sMsgZuban & " " & sZubanNo_Kuroten_Tuki
                        sFindWord = sFindWord & " " & sZubanNo_Kuroten_Tuki
                    End If
                End If
                If sMsgZuban <> "" Then
                    sMsgZuban = "(注意)★★[" & sMsgZuban & "]での記載もあります★★"
                End If
            End If

            Dim i As Integer = 0
            Dim sMsgDaini As String = ""
            sFindFile = sCurTxtFile
            iFindCount = 0

            DialogFindWord.Label1.Text = ""
            Dim sDainiWord As String = ""
            Dim arrWordMain As String()
            arrWordMain = Split(sFindWord, " ")

            ' A word equal to or contained in another, such as "図" and "図3", matches the same text
            ' twice, so the total counts that spot twice. Equal pairs are reported only once
            ' because of the j < k check.
            If arrWordMain.Count >= 2 Then
                Dim sMsgTyukan As String = ""
                For j As Integer = 0 To arrWordMain.Count - 1
                    For k As Integer = 0 To arrWordMain.Count - 1
                        If j <> k Then
                            If arrWordMain(j) = arrWordMain(k) Then
                                If j < k Then
                                    sMsgTyukan = sMsgTyukan & "[" & arrWordMain(k) & "]が[" & arrWordMain(j) & "]に含まれています" & vbCrLf
                                End If
                            Else
                                If arrWordMain(k) <> "" And InStr(arrWordMain(j), arrWordMain(k)) > 0 Then
                                    sMsgTyukan = sMsgTyukan & "[" & arrWordMain(k) & "]が[" & arrWordMain(j) & "]に含まれています" & vbCrLf
                                End If
                            End If
                        End If
                    Next
                Next
                If sMsgTyukan <> "" Then
                    MsgBox("検出数が不正確の場合があります。" & vbCrLf & vbCrLf & sMsgTyukan, vbExclamation Or vbMsgBoxSetForeground)
                End If
            End If

            ' Compound mode needs two words and works only on RichTextBox1. It keeps just the
            ' first word in the list because fFindWord_CompEng receives the whole sFindWord and
            ' reads the second word itself.
            If (aOpt And 2) = 2 Then
                If arrWordMain.Count < 2 Then
                    MsgBox("複合語検索の語数は２語以上です", vbInformation Or vbMsgBoxSetForeground)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
                If RTBox.Name <> RichTextBox1.Name Then
                    MsgBox("現在、複合語検索は「全文」のみ利用可能です", vbInformation Or vbMsgBoxSetForeground)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    sDainiWord = arrWordMain(1)
                    ReDim Preserve arrWordMain(0)

                End If
            End If
            ' Phrase mode searches the whole query as one element. Doubled spaces are refused
            ' here, and that can happen only after the normalization above left a run of five or
            ' more.
            If (aOpt And 4) = 4 Then
                If InStr(sFindWord, "  ") > 0 Then
                    MsgBox("連続する空白の検索はできません", vbInformation Or vbMsgBoxSetForeground)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    arrWordMain(0) = sFindWord
                    ReDim Preserve arrWordMain(0)
                End If
            End If
            ' Find and the helpers move the selection on every hit, so auto-select stays stopped
            ' until the loop ends.
            RichTextBox123_AutoSelect_Stop()
            sMsgDetail = ""
            ' TextLength serves as the "no hit yet" value, because any hit starts below it.
            Dim iMinPos As Integer = RTBox.TextLength
            Dim sMinPosWord As String = ""
            For Each sFind As String In arrWordMain
                iFindSelectedStart = 1
                iFindSelectedLen = 0
                iFindStart = 0
                Dim iGashoCnt As Integer = 0
                Do While iFindSelectedStart > 0
                    If sFind <> "" Then
                        If (aOpt And 3) = 0 Then
                            ' RichTextBox.Find returns the index or -1 and selects the match, so
                            ' the yellow below lands on that match. The next search resumes after
                            ' the hit, so "aa" in "xaaa" counts once.
                            If iFindStart < RTBox.TextLength Then
                                iFindSelectedStart = RTBox.Find(sFind, iFindStart, RichTextBoxFinds.None)
                                iFindStart = iFindSelectedStart + Len(sFind)
                                If iFindSelectedStart > 0 Then
                                    iGashoCnt = iGashoCnt + 1
                                End If
                            Else
                                iFindSelectedStart = 0
                            End If
                        ElseIf (aOpt And 3) = 1 Then
                            iFindSelectedStart = fFindWord_CompPicNo(sFind, iFindStart, 0)
                            iFindStart = iFindSelectedStart
                        Else
                            iFindSelectedStart = fFindWord_CompEng(sFindWord, iFindStart, 0)
                            iFindStart = iFindSelectedStart
                        End If
                    Else
                        iFindSelectedStart = 0
                    End If

                    ' The colors are applied to RTBox's current selection, which the search call
                    ' above has just set to the hit.
                    If iFindSelectedStart > 0 Then
                        iFindCount = iFindCount + 1
                        RTBox.SelectionBackColor = Color.Yellow
                        RTBox.SelectionColor = RTBox.ForeColor
                        ' Keeps the earliest hit over all words and the word that produced it, so
                        ' the search opens on the first mark in the text.
                        If iMinPos > RTBox.SelectionStart Then
                            iMinPos = RTBox.SelectionStart
                            sMinPosWord = sFind
                        End If
                    End If
                Loop
                If iGashoCnt > 0 Then
                    sMsgDetail = sMsgDetail & sFind & "[" & iGashoCnt & "],　"
                End If

                ' Esc is checked between words. Answering Yes skips the remaining words but keeps
                ' the marks and counts made so far.
                If Check_EscKey("検索処理を中断しますか。", vbYesNo) = vbYes Then Exit For
            Next

            RichTextBox123_AutoSelect_Restart()

            ' The dialog is centered over the main form only when it is first shown; an already
            ' visible dialog stays where it is.
            If Not DialogFindWord.Visible Then
                DialogFindWord.Show()
                DialogFindWord.Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width / 2 - DialogFindWord.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2 - DialogFindWord.Size.Height / 2)
            End If
            DialogFindWord.Focus()
            DialogFindWord.ComboBox1.Text = sFindWord
            DialogFindWord.ComboBox1.Focus()
            DialogFindWord.TopMost = True
            If DialogFindWord.WindowState = FormWindowState.Minimized Then
                DialogFindWord.WindowState = FormWindowState.Normal
            End If

            ' Selects the earliest hit and primes the shared state so Next continues after it. The
            ' length comes from the word that produced the hit, so in compound mode it covers only
            ' the first word.
            If iMinPos <> RTBox.TextLength Then
                RTBox.SelectionStart = iMinPos
                RTBox.SelectionLength = Len(sMinPosWord)
                iFindPosNo = 1
                iFindSelectedStart = RTBox.SelectionStart
                iFindSelectedLen = RTBox.SelectionLength
                iFindStart = iMinPos + Len(sMinPosWord)
                subCntr_SetFocus(1)
            End If

            If (aOpt And 1) = 1 Then
                DialogFindWord.RadioButton1.Checked = True
            ElseIf (aOpt And 2) = 2 Then
                DialogFindWord.RadioButton2.Checked = True
            ElseIf (aOpt And 4) = 4 Then
                DialogFindWord.RadioButton3.Checked = True
            Else
                DialogFindWord.RadioButton0.Checked = True
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Puts the mouse on Button2's center. The title bar and border are allowed for by
            ' adding the difference between the dialog's outer height and its client height.
            Cursor.Position = New Point(DialogFindWord.Location.X + DialogFindWord.Button2.Location.X + DialogFindWord.Button2.Size.Width / 2, DialogFindWord.Location.Y + (DialogFindWord.Size.Height - DialogFindWord.ClientRectangle.Size.Height) + DialogFindWord.Button2.Location.Y + DialogFindWord.Button2.Size.Height / 2)
            If iFindCount = 0 Then
                DialogFindWord.Label1.Text = "≪該当なし≫" & vbCrLf & sMsgZuban
            Else
                If sMsgDetail <> "" Then sMsgDetail = sMsgDetail & vbCrLf
                ' For example, the label reads "≪検出≫( 1 / 7)", followed by the per-word counts and
                ' the figure notice.
                DialogFindWord.Label1.Text = "≪検出≫( 1 / " & iFindCount.ToString & ")" & vbCrLf & sMsgDetail & sMsgZuban
            End If
        Else
            ' Reached when PRN_INF_BLD blocks the search. sMsgZuban is still empty in these
            ' branches, so the label shows only a line break.
            If bFlg And aWord <> "" Then
                DialogFindWord.ComboBox1.Text = aWord
                DialogFindWord.Show()
                DialogFindWord.TopMost = True
                DialogFindWord.Label1.Text = vbCrLf & sMsgZuban
                If DialogFindWord.WindowState = FormWindowState.Minimized Then
                    DialogFindWord.WindowState = FormWindowState.Normal
                End If
                DialogFindWord.Focus()
                DialogFindWord.ComboBox1.Focus()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Cursor.Position = New Point(DialogFindWord.Location.X + DialogFindWord.Button2.Location.X + DialogFindWord.Button2.Size.Width / 2, DialogFindWord.Location.Y + (DialogFindWord.Size.Height - DialogFindWord.ClientRectangle.Size.Height) + DialogFindWord.Button2.Location.Y + DialogFindWord.Button2.Size.Height / 2)
            ElseIf bFlg Then
                DialogFindWord.ComboBox1.Text = ""
                DialogFindWord.Show()
                DialogFindWord.TopMost = True
                DialogFindWord.Label1.Text = vbCrLf & sMsgZuban
                If DialogFindWord.WindowState = FormWindowState.Minimized Then
                    DialogFindWord.WindowState = FormWindowState.Normal
                End If
                DialogFindWord.Focus()
                DialogFindWord.ComboBox1.Focus()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Cursor.Position = New Point(DialogFindWord.Location.X + DialogFindWord.Button2.Location.X + DialogFindWord.Button2.Size.Width / 2, DialogFindWord.Location.Y + (DialogFindWord.Size.Height - DialogFindWord.ClientRectangle.Size.Height) + DialogFindWord.Button2.Location.Y + DialogFindWord.Button2.Size.Height / 2)
            Else
                ' Reached when figure mode refused the query; the combo box text is left
                ' unchanged.
                DialogFindWord.Show()
                DialogFindWord.TopMost = True
                If DialogFindWord.WindowState = FormWindowState.Minimized Then
                    DialogFindWord.WindowState = FormWindowState.Normal
                End If
                DialogFindWord.Focus()
                DialogFindWord.ComboBox1.Focus()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Cursor.Position = New Point(DialogFindWord.Location.X + DialogFindWord.Button2.Location.X + DialogFindWord.Button2.Size.Width / 2, DialogFindWord.Location.Y + (DialogFindWord.Size.Height - DialogFindWord.ClientRectangle.Size.Height) + DialogFindWord.Button2.Location.Y + DialogFindWord.Button2.Size.Height / 2)
            End If
        End If
    End Sub


    ''' <summary>
    ''' 前(aDir=1)/次(aDir=0)の検出箇所へ移動する。語の分け方と検索モードは subFindWord_First と同じ。
    ''' 端に達したら反対側の端へ回り込む（位置は 1 または検出数になる）。
    ''' </summary>
    Public Sub subFindWord_Next(ByVal aWord As String, ByVal aDir As Integer, ByVal aOpt As Integer, ByVal RTBox As RichTextBox)
        If iFindCount = 0 Then
            DialogFindWord.Label1.Text = "≪該当なし≫"
            Exit Sub
        End If

        ' The list is rebuilt from sFindWord, so figure alternatives appended by First are stepped
        ' through as well; aWord itself is not used.
        Dim arrWordMain As String() = Split(sFindWord, " ")
        If (aOpt And 2) = 2 Then ReDim Preserve arrWordMain(0) '複合語は１語目のみ(２語目はCompEngが見る)
        If (aOpt And 4) = 4 Then arrWordMain = New String() {sFindWord} '空白含む検索は全体で１語

        Dim iHitPos As Integer = -1
        Dim iHitLen As Integer = 0
        Dim bWrap As Boolean
        RichTextBox123_AutoSelect_Stop()
        ' 一巡目は現在位置の後ろ/手前を探し、なければ二巡目で端から探す（回り込み）
        For iPass As Integer = 0 To 1
            bWrap = (iPass = 1)
            '図番号・複合語の検索開始位置（回り込みでは、次は先頭から、前は末尾から）
            Dim iFromComp As Integer = If(bWrap, If(aDir = 0, 0, RichTextBox1.TextLength), iFindSelectedStart)
            For Each sFind As String In arrWordMain
                If sFind = "" Then Continue For
                Dim iPos As Integer = -1
                Dim iLen As Integer = Len(sFind)
                If (aOpt And 3) = 0 Then
                    If aDir = 0 Then
                        ' A forward plain search starts at the end of the current hit, so the
                        ' current hit is not found again.
                        Dim iFrom As Integer = If(bWrap, 0, iFindStart)
                        If iFrom < RTBox.TextLength Then iPos = RTBox.Find(sFind, iFrom, RichTextBoxFinds.None)
                    Else
                        ' A reverse Find limited to the range from 0 to the current hit start
                        ' returns the closest occurrence that lies within that range.
                        Dim iTo As Integer = If(bWrap, RTBox.TextLength, iFindSelectedStart)
                        If iTo > 0 Then iPos = RTBox.Find(sFind, 0, iTo, RichTextBoxFinds.Reverse)
                    End If
                ElseIf (aOpt And 3) = 1 Then
                    iPos = fFindWord_CompPicNo(sFind, iFromComp, aDir)
                Else
                    iPos = fFindWord_CompEng(sFindWord, iFromComp, aDir)
                    iLen = RichTextBox1.SelectionLength '複合語は１語目から２語目の終わりまで
                End If
                ' 検出は開始位置 > 0 のみ（subFindWord_First と同じ）。次は最も近い後ろ、前は最も近い手前を採る
                If iPos > 0 Then
                    ' Across the words, forward keeps the smallest position and backward the
                    ' largest. For example, forward hits at 120 and 85 give 85.
                    If iHitPos < 0 Or (aDir = 0 And iPos < iHitPos) Or (aDir = 1 And iPos > iHitPos) Then
                        iHitPos = iPos
                        iHitLen = iLen
                    End If
                End If
            Next
            ' The wrap pass runs only when the first pass found nothing.
            If iHitPos > 0 Then Exit For
        Next

        ' If neither pass finds a hit, the selection and ordinal stay unchanged, but the label and
        ' scroll are still refreshed.
        If iHitPos > 0 Then
            If bWrap Then
                ' For example, at 5 / 5 going forward with nothing after, the wrap pass searches
                ' from the start and the label becomes 1 / 5.
                iFindPosNo = If(aDir = 0, 1, iFindCount)
            Else
                iFindPosNo = If(aDir = 0, iFindPosNo + 1, iFindPosNo - 1)
            End If
            iFindSelectedStart = iHitPos
            iFindSelectedLen = iHitLen
            iFindStart = iHitPos + iHitLen
            ' This final Select is needed because each Find or helper call left its own hit
            ' selected, and the helpers select in RichTextBox1 rather than RTBox.
            RTBox.Select(iFindSelectedStart, iFindSelectedLen)
        End If
        RichTextBox123_AutoSelect_Restart()
        RTBox.ScrollToCaret()
        subCntr_SetFocus(1)

        DialogFindWord.Label1.Text = "≪検出≫( " & iFindPosNo.ToString & " / " & iFindCount.ToString & ")" & vbCrLf & sMsgDetail
    End Sub

    ''' <summary>
    ''' 検索モードの切替(ラジオボタン)。次のクリックで新しいモードの subFindWord_First から検索し直す。
    ''' </summary>
    Public Sub subFindWord_Change()
        subFindWord_Reset()
    End Sub

    ''' <summary>
    ''' 検索の終了(Cancel/閉じる)。検索の黄色を消して、ハイライトとマーキングの表示に戻す。
    ''' </summary>
    Public Sub subFindWord_Cancel()
        ' Restores the stored colors only when a search ran, the main mode is not STATE90_Exit,
        ' and colored RTF has been saved.
        If sFindWord <> "" And iMainMode1 <> STATE90_Exit And sRich1_Colored_HLightAndMark <> "" Then
            subReDrawRich1Colored2Mark()
        End If
        subFindWord_Reset()
        bTxtSel = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' 図番号の検索(全文)。sWord の直後が数字のものは除外する（「図１」で「図１０」は除外）。
    ''' iDir=0 は iStart より後ろの最初、iDir=1 は iStart より手前の最後の位置を返し、その箇所を選択する。なければ -1。
    ''' </summary>
    Public Function fFindWord_CompPicNo(ByVal sWord As String, ByVal iStart As Integer, ByVal iDir As Integer) As Integer
        Dim sText As String = RichTextBox1.Text
        ' Half- and full-width digits. A hit followed by one of them is part of a longer number.
        Dim sNumber As String = "0123456789０１２３４５６７８９"
        Dim iRtn As Integer = -1
        Dim i As Integer

        If sWord = "" Then Return -1
        ' A forward search that starts at or past the end cannot find anything.
        If iDir = 0 And iStart >= sText.Length Then Return -1
        ' 漢数字の図番号(図三、第三図)では、直後の漢数字も番号の続きとみなす
        If sWord.IndexOfAny("〇一二三四五六七八九十".ToCharArray) >= 0 Then sNumber = sNumber & "〇一二三四五六七八九十"

        ' Occurrences are scanned from the start, ignoring case, in both directions. Backward
        ' keeps overwriting iRtn with each accepted occurrence before iStart, so the last one
        ' wins.
        i = sText.IndexOf(sWord, 0, StringComparison.OrdinalIgnoreCase)
        Do While i >= 0
            If iDir = 1 And i >= iStart Then Exit Do
            ' Accepts an occurrence at the end of the text or before a non-number character. For
            ' "図1と図10と図1" with "図1", forward from 0 skips index 0 (it is not after iStart),
            ' rejects 3 (followed by 0), and returns 8.
            If i + sWord.Length >= sText.Length OrElse sNumber.IndexOf(sText.Chars(i + sWord.Length)) < 0 Then
                If iDir = 0 And i > iStart Then
                    iRtn = i
                    Exit Do
                ElseIf iDir = 1 Then
                    iRtn = i
                End If
            End If
            ' Stops before IndexOf would be given a start index past the text.
            If i + 1 >= sText.Length Then Exit Do
            i = sText.IndexOf(sWord, i + 1, StringComparison.OrdinalIgnoreCase)
        Loop

        ' The hit is selected in RichTextBox1 even when another box is being searched.
        If iRtn >= 0 Then RichTextBox1.Select(iRtn, sWord.Length)
        Return iRtn
    End Function

    ''' <summary>
    ''' 複合語の検索(全文)。１語目が語頭にあり、その後ろ３語以内に２語目が語頭で続く箇所（近傍内[順w３]）。
    ''' 語の区切りは空白・全角空白・改行。大文字小文字は区別しない。
    ''' iDir=0 は iStart より後ろの最初、iDir=1 は iStart より手前の最後の位置(１語目)を返し、
    ''' １語目から２語目の終わりまでを選択する。なければ -1。
    ''' </summary>
    Public Function fFindWord_CompEng(ByVal sWords As String, ByVal iStart As Integer, ByVal iDir As Integer) As Integer
        ' Needs at least two space-separated words; words after the second are ignored.
        Dim arrWord As String() = Split(sWords, " ")
        Dim sText As String = RichTextBox1.Text
        ' The first word must begin a token and may be its prefix. Up to three tokens may come
        ' between, matched as few as possible, and the second word must begin a later token. For
        ' "the quick brown fox" with "qu fo", the match is "quick brown fo" at index 4.
        Dim oRegex As New System.Text.RegularExpressions.Regex("(?<!\S)" & System.Text.RegularExpressions.Regex.Escape(arrWord(0)) & "\S*(?:\s+\S+){0,3}?\s+" & System.Text.RegularExpressions.Regex.Escape(arrWord(1)), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim oMatch As System.Text.RegularExpressions.Match
        Dim oFound As System.Text.RegularExpressions.Match = Nothing

        If iDir = 0 Then
            If iStart + 1 <= sText.Length Then
                ' The scan starts at iStart + 1, so a match at iStart is skipped. The lookbehind
                ' still sees characters before that start, so a match cannot begin in the middle
                ' of a token.
                oMatch = oRegex.Match(sText, iStart + 1)
                If oMatch.Success Then oFound = oMatch
            End If
        Else
            ' Backward enumerates matches from 0 and keeps the last one starting before iStart. It
            ' restarts at Index + 1, not at the end of the match, so a match beginning inside an
            ' earlier one is not missed.
            oMatch = oRegex.Match(sText, 0)
            Do While oMatch.Success AndAlso oMatch.Index < iStart
                oFound = oMatch
                oMatch = oRegex.Match(sText, oMatch.Index + 1)
            Loop
        End If

        If oFound Is Nothing Then Return -1
        ' The selection spans the whole match, and Next reads it back through SelectionLength.
        RichTextBox1.Select(oFound.Index, oFound.Length)
        Return oFound.Index
    End Function
End Class
