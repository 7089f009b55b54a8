Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Public bTxtSel As Boolean = True


    Dim iFindSelectedStart As Integer
    Dim iFindSelectedLen As Integer
    Dim iFindStart As Integer '２回目以降検索用
    Dim iFindCount As Integer
    Dim iFindPosNo As Integer
    Dim sMsgDetail As String

    Public Sub subFindWord_First(ByVal aWord As String, ByVal aOpt As Integer, ByVal RTBox As RichTextBox)
        Dim bFlg As Boolean = True
        Dim sMsgZuban As String

        Dim sArgW As String = aWord
        sMsgZuban = ""

        aWord = Replace(aWord, vbLf, "") : aWord = Replace(aWord, "　", " ") : aWord = Replace(aWord, "  ", " ")
        ' Each Replace of two spaces halves a run, so this second pass collapses runs of up to
        ' four spaces. Five spaces become three and then two, which the phrase-mode check rejects
        ' later.
        aWord = Replace(aWord, "  ", " ")
        If (aOpt And 4) = 0 Then aWord = Trim(aWord) '削除不可
        If aWord <> "" Then
            If (aOpt And 1) = 1 Then
                If InStr(aWord, " ") > 0 Then
                    MsgBox("図番号検索は１語のみです" & vbCrLf & "チェックボックスを確認してください", vbExclamation Or vbMsgBoxSetForeground)
                    bFlg = False
                ElseIf (InStr(aWord, "図") <= 0 And InStr(aWord, "化") <= 0 And InStr(aWord, "表") <= 0 And InStr(aWord, "式") <= 0 And InStr(aWord, "画") <= 0) Then
                    MsgBox("図番号検索では、図/化/表/式/画 以外の検索は、正確にできません" & vbCrLf & "チェックボックスを確認してください", vbInformation Or vbMsgBoxSetForeground)
                End If
            End If
        End If

        ' With PRN_INF_BLD set, no search runs and the dialog is only filled in.
        If bFlg And aWord <> "" And (aOpt And PRN_INF_BLD) = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            DialogFindWord.Label1.Text = "≪処理中≫"
            If (aOpt And 1) = 1 Then DialogFindWord.RadioButton1.Checked = True

            ' Reloading the saved RTF wipes the highlights of the previous search. A box whose
            ' Name is none of these three is searched without this reset.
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

            If (aOpt And 1) = 1 Then
                Dim sZubanNo As String = ""
                Dim sZubanNo_Tuki As String = ""
                ' "図3" gives the number "3" and the alternative "第3図"; "第3図" gives "図3". Any other
                ' first character leaves the number empty, so no variants are built.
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
                ' Only a single digit, half or full width, gets a kanji form; "図12" yields no
                ' kanji variants.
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
                    ' For "図3" these are "第三図" and "図三".
                    sZubanNo_Tuki_Kuroten = "第" & sZubanNo_Kuroten & "図"
                    sZubanNo_Kuroten_Tuki = "図" & sZubanNo_Kuroten
                End If

                sMsgZuban = ""
                If sZubanNo_Tuki <> "" Then
                    ' A variant joins the search words and the notice only when
                    ' fFindWord_CompPicNo returns a positive value for it from the start of the
                    ' text.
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

            ' Overlapping words make the counts unreliable, e.g. "図1" inside "図10". An identical
            ' pair is reported once, because only j < k is listed.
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

            If (aOpt And 2) = 2 Then
                If arrWordMain.Count < 2 Then
                    MsgBox("複合語検索の語数は２語以上です", vbInformation Or vbMsgBoxSetForeground)
                    Exit Sub
                End If
                If RTBox.Name <> RichTextBox1.Name Then
                    MsgBox("現在、複合語検索は「全文」のみ利用可能です", vbInformation Or vbMsgBoxSetForeground)
                    Exit Sub
                Else
                    ' Compound mode keeps the second word in sDainiWord and searches only the
                    ' first. Words after the second are dropped.
                    sDainiWord = arrWordMain(1)
                    ReDim Preserve arrWordMain(0)

                End If
            End If
            If (aOpt And 4) = 4 Then
                If InStr(sFindWord, "  ") > 0 Then
                    MsgBox("連続する空白の検索はできません", vbInformation Or vbMsgBoxSetForeground)
                    Exit Sub
                Else
                    ' Phrase mode searches the whole normalized string, spaces included, as one
                    ' term.
                    arrWordMain(0) = sFindWord
                    ReDim Preserve arrWordMain(0)
                End If
            End If
            ' Every early Exit Sub sits above this call, so the restart below always runs. An exit
            ' placed between the two would leave auto-select stopped.
            RichTextBox123_AutoSelect_Stop()
            sMsgDetail = ""
            ' TextLength serves as the "no hit yet" value. It stays there only when nothing was
            ' found, which the check before the jump relies on.
            Dim iMinPos As Integer = RTBox.TextLength
            Dim sMinPosWord As String = ""
            For Each sFind As String In arrWordMain
                iFindSelectedStart = 1
                iFindSelectedLen = 0
                iFindStart = 0
                Dim iGashoCnt As Integer = 0
                ' Starting at 1 forces one pass. The loop ends as soon as a search yields zero or
                ' less, including Find's -1 for no match.
                Do While iFindSelectedStart > 0
                    If sFind <> "" Then
                        ' Bit 1 alone uses the figure-number search. Bit 2, alone or with bit 1,
                        ' goes to the last branch, and bit 4 alone falls into plain Find.
                        If (aOpt And 3) = 0 Then
                            ' RichTextBox.Find throws when the start index is past the end of the
                            ' text, so searching stops once the next start reaches TextLength.
                            If iFindStart < RTBox.TextLength Then
                                iFindSelectedStart = RTBox.Find(sFind, iFindStart, RichTextBoxFinds.None)
                                ' Resuming after the whole match keeps hits from overlapping: "aa"
                                ' is counted once in "aaa".
                                iFindStart = iFindSelectedStart + Len(sFind)
                                If iFindSelectedStart > 0 Then
                                    ' Only the plain branch counts per word, so the detail line
                                    ' lists words only in that mode.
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

                    If iFindSelectedStart > 0 Then
                        iFindCount = iFindCount + 1
                        ' Find leaves the match selected, so the colours apply to the hit just
                        ' found, and SelectionStart below is its start.
                        RTBox.SelectionBackColor = Color.Yellow
                        RTBox.SelectionColor = RTBox.ForeColor
                        If iMinPos > RTBox.SelectionStart Then
                            iMinPos = RTBox.SelectionStart
                            sMinPosWord = sFind
                        End If
                    End If
                Loop
                If iGashoCnt > 0 Then
                    sMsgDetail = sMsgDetail & sFind & "[" & iGashoCnt & "],　"
                End If

                ' Escape is checked between words only. After an interruption, the hits found so
                ' far are still highlighted and counted.
                If Check_EscKey("検索処理を中断しますか。", vbYesNo) = vbYes Then Exit For
            Next

            RichTextBox123_AutoSelect_Restart()

            If Not DialogFindWord.Visible Then
                DialogFindWord.Show()
                ' The dialog is centred on this form only when it was hidden; an already visible
                ' dialog keeps its place.
                DialogFindWord.Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width / 2 - DialogFindWord.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2 - DialogFindWord.Size.Height / 2)
            End If
            DialogFindWord.Focus()
            DialogFindWord.ComboBox1.Text = sFindWord
            DialogFindWord.ComboBox1.Focus()
            DialogFindWord.TopMost = True
            If DialogFindWord.WindowState = FormWindowState.Minimized Then
                DialogFindWord.WindowState = FormWindowState.Normal
            End If

            If iMinPos <> RTBox.TextLength Then
                RTBox.SelectionStart = iMinPos
                RTBox.SelectionLength = Len(sMinPosWord)
                ' The navigation state points at the first hit, so the next step resumes right
                ' after it.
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

            ' DialogFindWord.Location is the outer window corner, but Button2.Location is relative
            ' to the client area. The window height minus the client height adds the title bar and
            ' border, so the cursor lands on the centre of Button2.
            Cursor.Position = New Point(DialogFindWord.Location.X + DialogFindWord.Button2.Location.X + DialogFindWord.Button2.Size.Width / 2, DialogFindWord.Location.Y + (DialogFindWord.Size.Height - DialogFindWord.ClientRectangle.Size.Height) + DialogFindWord.Button2.Location.Y + DialogFindWord.Button2.Size.Height / 2)
            If iFindCount = 0 Then
                DialogFindWord.Label1.Text = "≪該当なし≫" & vbCrLf & sMsgZuban
            Else
                If sMsgDetail <> "" Then sMsgDetail = sMsgDetail & vbCrLf
                DialogFindWord.Label1.Text = "≪検出≫( 1 / " & iFindCount.ToString & ")" & vbCrLf & sMsgDetail & sMsgZuban
            End If
        Else
            ' Reached when PRN_INF_BLD is set and the word is valid; the word is shown without
            ' searching.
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


    Public Sub subFindWord_Next(ByVal aWord As String, ByVal aDir As Integer, ByVal aOpt As Integer, ByVal RTBox As RichTextBox)
    End Sub

    Public Sub subFindWord_Change()
    End Sub

    Public Sub subFindWord_Cancel()
    End Sub

    Public Function fFindWord_CompPicNo(ByVal sWord As String, ByVal iStart As Integer, ByVal iDir As Integer) As Integer
        Return -1
    End Function

    Public Function fFindWord_CompEng(ByVal sWords As String, ByVal iStart As Integer, ByVal iDir As Integer) As Integer
        Return -1
    End Function
End Class
