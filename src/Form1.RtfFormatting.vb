' Holds RTF-level editing helpers for the form's rich text boxes. sFcTxt_RtfMarge walks two RTF
' strings, using sFcTxt_RtfOneWord to cut out control words, and re-aligns them on matching
' tokens; GetColorNo finds or adds a color table entry and returns its index. Other routines
' toggle bold-italic on fixed byte sequences in RichTextBox1, set paragraph indents on claim
' blocks in RichTextBox1 and RichTextBox3, and run the keyword highlight once per box when it
' first becomes visible. The find state and two layers of RTF snapshots per box are shared fields:
' subFindWord_HighLightInit seeds both layers from the original RTF, the Store routines capture
' the live boxes, and the ReDraw routines write a layer back.
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '20120902
    ''' <summary>
    ''' Merges two RTF strings token by token, with 1-based cursors iDim1 into S1 and iDim2 into S2.
    ''' A token is an escaped byte pair "\'xx\'xx" (7 chars), a control word recognised by
    ''' sFcTxt_RtfOneWord, or a single character. Equal tokens are written once. When one side runs
    ''' out, the rest of the other side is appended.
    ''' </summary>
    Public Function sFcTxt_RtfMarge(ByVal sArgText1 As String, _
                                                                 ByVal sArgText2 As String _
                                                                 ) As String               '20110429
        '11/06/23
        Dim iDim1 As Integer
        Dim iDim2 As Integer
        Dim stb As New System.Text.StringBuilder
        Dim S1 As String
        Dim S2 As String
        Dim bFlg2 As Boolean
        Dim sDbg As String
        Dim iFind As Integer
        Dim iLen2 As Integer
        Dim k As Integer '20120501


        S1 = sArgText1
        S2 = sArgText2
        Dim bFlg As Boolean
        bFlg = True

        ' The cursors are 1-based to suit Mid and InStr, and the loop runs until both have passed
        ' the end of their string.
        iDim1 = 1
        iDim2 = 1
        While iDim1 <= Len(S1) Or iDim2 <= Len(S2)
            If iDim2 >= 1100 Then
                sDbg = "デバッグ"
            End If

            ' Once one side is used up, the rest of the other is copied in one piece and its
            ' cursor is moved past the end, which ends the loop.
            If iDim1 > Len(S1) Then
                stb.Append(Mid(S2, iDim2))
                iDim2 = Len(S2) + 1
            ElseIf iDim2 > Len(S2) Then
                stb.Append(Mid(S1, iDim1))
                iDim1 = Len(S1) + 1
            Else
                ' The token at S1's cursor is cut out this way: an escaped pair takes 7
                ' characters, and a backslash passes the next 15 characters to sFcTxt_RtfOneWord.
                ' Anything else is one character. An unrecognised control word comes back as an
                ' empty string.
                Dim sWord1 As String '20120501マジック防止萬医逃げ無い
                If Mid(S1, iDim1, Len("\'")) = "\'" Then
                    sWord1 = Mid$(S1, iDim1, Len("\'00\'00"))      '
                ElseIf Mid(S1, iDim1, Len("\")) = "\" Then
                    sWord1 = sFcTxt_RtfOneWord(Mid$(S1, iDim1, Len("\cf0\highlight1")))      'これぐらいあればいいかなと
                Else
                    sWord1 = Mid$(S1, iDim1, Len("0"))      '
                End If

                Dim sWord2 As String '20120501マジック防止萬医逃げ無い
                If Mid(S2, iDim2, Len("\'")) = "\'" Then
                    sWord2 = Mid$(S2, iDim2, Len("\'00\'00"))      '
                ElseIf Mid(S2, iDim2, Len("\")) = "\" Then
                    sWord2 = sFcTxt_RtfOneWord(Mid$(S2, iDim2, Len("\cf0\highlight1")))      'これぐらいあればいいかなと
                Else
                    sWord2 = Mid$(S2, iDim2, Len("0"))      '
                End If

                If sWord1 = sWord2 Then
                    ' When both sides hold control words that sFcTxt_RtfOneWord does not know,
                    ' both tokens are empty and compare equal. Falling back to a single character
                    ' keeps the cursors moving; without it the loop would not advance.
                    If sWord1 = "" Then sWord1 = Mid$(S1, iDim1, Len("0"))
                    stb.Append(sWord1)
                    iDim1 = iDim1 + Len(sWord1)
                    iDim2 = iDim2 + Len(sWord1)
                Else
                    ' An escaped pair on the S1 side is used as an anchor. S2 is scanned forward
                    ' for it, and everything in S2 up to and including the match is written, while
                    ' S1 skips only the token. Example: S2 remaining "ab\'aa\'bb..." with token
                    ' "\'aa\'bb" gives iFind 3, so 9 characters are appended and iDim2 moves by 9.
                    If Mid(sWord1, 1, Len("\'")) = "\'" Then 'デフォルトの漢字
                        iFind = InStr(Mid(S2, iDim2), sWord1)
                        ' With no anchor in S2, both remainders are written between a run of 0s
                        ' and a run of 1s that mark the two sides. Both cursors are pushed past
                        ' the end, so the Append below adds nothing and the loop stops.
                        If iFind = 0 Then
                            stb.Append("00000000000000000000000000000000000000000000000000000000")                                        'スペースにしない(空行がバッティング発生？)
                            stb.Append(Mid$(S1, iDim1))
                            stb.Append("11111111111111111111111111111111111111111111111111111111")                                        'スペースにしない(空行がバッティング発生？)
                            stb.Append(Mid$(S2, iDim2))
                            iDim1 = Len(S1) + 1
                            iDim2 = Len(S2) + 1
                        End If
                        stb.Append(Mid(S2, iDim2, iFind - 1 + Len(sWord1)))
                        iDim1 = iDim1 + Len(sWord1)
                        iDim2 = iDim2 + (iFind - 1) + Len(sWord1)
                    ElseIf Mid(sWord2, 1, Len("\'")) = "\'" Then
                        iFind = InStr(Mid(S1, iDim1), sWord2)
                        If iFind = 0 Then
                            stb.Append("00000000000000000000000000000000000000000000000000000000")                                        'スペースにしない(空行がバッティング発生？)
                            stb.Append(Mid$(S1, iDim1))
                            stb.Append("11111111111111111111111111111111111111111111111111111111")                                        'スペースにしない(空行がバッティング発生？)
                            stb.Append(Mid$(S2, iDim2))
                            iDim1 = Len(S1) + 1
                            iDim2 = Len(S2) + 1
                        End If
                        stb.Append(Mid(S1, iDim1, iFind - 1 + Len(sWord2)))
                        iDim1 = iDim1 + (iFind - 1) + Len(sWord2)
                        iDim2 = iDim2 + Len(sWord2)
                    Else 'word1,2とも文字ならどっちかに空白挿入。基本的に貼り付け側に合わせる
                        ' Neither token is an escaped pair. The probe cursors iDim1_ and iDim2_
                        ' walk both sides in step for up to 11 tokens (k from 0 to 10). They look
                        ' for a point where one side's token appears again within the next 70
                        ' characters of the other side's real cursor.
                        Dim iDim1_ As Integer
                        Dim iDim2_ As Integer
                        iDim1_ = iDim1
                        iDim2_ = iDim2

                        For k = 0 To 10 '10レコード以内は同じ筈。マジック逃げ無い20120501

                            If Mid(S1, iDim1_, Len("\'")) = "\'" Then
                                sWord1 = Mid$(S1, iDim1_, Len("\'00\'00"))      '
                            ElseIf Mid(S1, iDim1_, Len("\")) = "\" Then
                                sWord1 = sFcTxt_RtfOneWord(Mid$(S1, iDim1_, Len("\cf0\highlight1")))      'これぐらいあればいいかなと
                            Else
                                sWord1 = Mid$(S1, iDim1_, Len("0"))      '
                            End If

                            If Mid(S2, iDim2_, Len("\'")) = "\'" Then
                                sWord2 = Mid$(S2, iDim2_, Len("\'00\'00"))      '
                            ElseIf Mid(S2, iDim2_, Len("\")) = "\" Then
                                sWord2 = sFcTxt_RtfOneWord(Mid$(S2, iDim2_, Len("\cf0\highlight1")))      'これぐらいあればいいかなと
                            Else
                                sWord2 = Mid$(S2, iDim2_, Len("0"))      '
                            End If

                            ' Tokens starting with \cf are never used as anchors;
                            ' sFcTxt_RtfOneWord returns them as a 15-character run that includes
                            ' the text after them.
                            If Mid(sWord1, 1, Len("\cf")) <> "\cf" Then

                                ' The window is Len("\'00\'00") * 10 = 70 characters of S2. It
                                ' starts at the real cursor iDim2, not at the probe.
                                iFind = InStr(Mid$(S2, iDim2, Len("\'00\'00") * 10), sWord1)      '10個と言う自信ない20120501
                            Else
                                iFind = 0
                            End If
                            If iFind > STATE20_Watch Then                                       '20120612
                                sDbg = "あやしい"
                            End If
                            ' On a hit, the S1 tokens the probe has skipped so far are written,
                            ' then S2 from its cursor through the matching token. Example: S1
                            ' "xyz" and S2 "Axyz" at k 0 find "x" at 2 in S2. Nothing is taken
                            ' from S1 and "Ax" is appended, so iDim1 becomes 2 and iDim2 becomes
                            ' 3. The rest then matches token by token, giving "Axyz".
                            If iFind > 0 Then '対応するsilent側が見つかった

                                If Mid(sWord1, 1, Len("\cf0")) <> "\cf0" Then
                                    stb.Append(Mid$(S1, iDim1, iDim1_ - iDim1))                              'シャベンと()
                                    iDim1 = iDim1_ + Len(sWord1)

                                    stb.Append(Mid$(S2, iDim2, iFind - 1 + Len(sWord1)))
                                    iDim2 = iDim2 + (iFind - 1) + Len(sWord1)
                                    ' Assigning LIST_COL_SHUNO to k ends the probe loop early.
                                    ' Whether the dump after the loop is skipped depends on that
                                    ' value plus one reaching 12.
                                    k = LIST_COL_SHUNO
                                Else 'chg 20120611
                                    stb.Append(Mid$(S2, iDim2, iFind - 1 + Len(sWord1)))
                                    stb.Append(Mid$(S1, iDim1, iDim1_ - iDim1))                              'シャベンと()
                                    iDim1 = iDim1_ + Len(sWord1)

                                    iDim2 = iDim2 + (iFind - 1) + Len(sWord1)
                                    k = LIST_COL_SHUNO 'chg 2010621
                                End If

                            Else
                                ' If that search fails, S2's probe token is looked for in S1's
                                ' 70-character window. A hit writes S2's skipped text first, then
                                ' S1 through the match.
                                If Mid(sWord2, 1, Len("\cf")) <> "\cf" Then
                                    iFind = InStr(Mid$(S1, iDim1, Len("\'00\'00") * 10), sWord2)
                                Else
                                    iFind = 0
                                End If
                                If iFind > STATE20_Watch Then                                       '20120612
                                    sDbg = "あやしい"
                                End If
                                If iFind > 0 Then '対応するsilent側が見つかった
                                    stb.Append(Mid$(S2, iDim2, iDim2_ - iDim2))
                                    iDim2 = iDim2_ + Len(sWord2)

                                    stb.Append(Mid$(S1, iDim1, iFind - 1 + Len(sWord2)))
                                    iDim1 = iDim1 + (iFind - 1) + Len(sWord2)
                                    k = LIST_COL_SHUNO
                                Else
                                    ' With no hit at this step, both probes step over their tokens
                                    ' and the next pair is tried. An empty token does not move its
                                    ' probe.
                                    iDim1_ = iDim1_ + Len(sWord1)
                                    iDim2_ = iDim2_ + Len(sWord2)
                                End If
                            End If
                        Next
                        ' A probe loop that runs all 11 steps leaves k at 11. Running out without
                        ' an anchor therefore dumps both remainders between the 0 and 1 runs and
                        ' ends the merge.
                        If k < 12 Then
                            Dim sWord As String '20120505
                            sWord = "注意"
                            stb.Append("00000000000000000000000000000000000000000000000000000000")
                            stb.Append(Mid$(S1, iDim1))
                            stb.Append("11111111111111111111111111111111111111111111111111111111")
                            stb.Append(Mid$(S2, iDim2))
                            iDim1 = Len(S1) + 1
                            iDim2 = Len(S2) + 1
                        End If
                    End If
                End If
            End If
        End While
        sFcTxt_RtfMarge = stb.ToString
    End Function
    ''' <summary>
    ''' Returns the control word at the start of sArgText1 with a fixed length per keyword, or an
    ''' empty string when none is recognised. The checks run in order and compare prefixes only, so
    ''' "\pard" comes back as "\par". "\highlight" always takes exactly one character after it, and
    ''' "\cf" takes 15 characters, so "\cf0\highlight1" counts as one token. A shorter input gives a
    ''' shorter result, since Mid stops at the end.
    ''' </summary>
    Function sFcTxt_RtfOneWord(ByVal sArgText1 As String) As String               'rtfコマンド抽出 20120501
        Dim sWork As String
        sWork = ""

        If Mid(sArgText1, 1, Len("\tab")) = "\tab" Then
            sWork = Mid(sArgText1, 1, Len("\tab"))

        ElseIf Mid(sArgText1, 1, Len("\v0")) = "\v0" Then
            sWork = Mid(sArgText1, 1, Len("\v0"))

        ElseIf Mid(sArgText1, 1, Len("\par")) = "\par" Then
            sWork = Mid(sArgText1, 1, Len("\par"))

        ElseIf Mid(sArgText1, 1, Len("\highlight")) = "\highlight" Then
            sWork = Mid(sArgText1, 1, Len("\highlight0"))

        ElseIf Mid(sArgText1, 1, Len("\cf")) = "\cf" Then
            sWork = Mid(sArgText1, 1, Len("\cf0\highlight1"))

        ElseIf Mid(sArgText1, 1, Len("\ldblquote")) = "\ldblquote" Then
            sWork = Mid(sArgText1, 1, Len("\ldblquote"))

        ElseIf Mid(sArgText1, 1, Len("\rdblquote")) = "\rdblquote" Then
            sWork = Mid(sArgText1, 1, Len("\rdblquote"))

        ElseIf Mid(sArgText1, 1, Len("\rquote")) = "\rquote" Then
            sWork = Mid(sArgText1, 1, Len("\rquote"))

        Else
            sWork = ""
        End If
        sFcTxt_RtfOneWord = sWork
    End Function
    ''' <summary>
    ''' Set once the highlight pass has run for RichTextBox2, so later visibility changes do not
    ''' repeat it.
    ''' </summary>
    Private bRichTextBox2Created As Boolean
    ''' <summary>
    ''' Highlighting runs only once the control is created. If VisibleChanged fires before that,
    ''' nothing happens and the next change tries again.
    ''' </summary>
    Private Sub RichTextBox2_VisibleChanged(sender As Object, e As EventArgs) Handles RichTextBox2.VisibleChanged
        If bRichTextBox2Created = False Then
            If RichTextBox2.Created = True Then
                bRichTextBox2Created = True
                subKeyWord_HighLight123(RichTextBox2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same one-time guard, for RichTextBox3.
    ''' </summary>
    Private bRichTextBox3Created As Boolean
    Private Sub RichTextBox3_VisibleChanged(sender As Object, e As EventArgs) Handles RichTextBox3.VisibleChanged
        If bRichTextBox3Created = False Then
            If RichTextBox3.Created = True Then
                bRichTextBox3Created = True
                subKeyWord_HighLight123(RichTextBox3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns, as a string, the 1-based index of aColor in aRtf's color table, adding the color
    ''' when it is missing. aRtf is ByRef and is rewritten in that case. Index 0 is the table's
    ''' automatic color, which is why the search starts at 1.
    ''' </summary>
    Private Function GetColorNo(aColor As System.Drawing.Color, ByRef aRtf As String) As String

        Dim i As Integer
        Dim j As Integer
        Dim sColTbl As String
        Dim sCol As String
        Dim lColNo As Integer 'Color not   20120626
        Dim lColTbl As Integer 'stert pos  20120626
        Dim lColTblEnd As Integer 'End pos 20120626
        Dim aryColTxt() As String

        lColNo = 0 'set The num 20120626
        lColTbl = InStr(aRtf, "{\colortbl ;")
        lColTblEnd = 0

        If lColTbl > 0 Then
            lColTblEnd = InStr(lColTbl, aRtf, "}")
            ' The text between "{" and the closing "}" is split on ";". For "{\colortbl
            ' ;\red255\green0\blue0;}" this gives "\colortbl ", "\red255\green0\blue0" and an
            ' empty last piece, so element i is color i. An entry must match the
            ' "\redR\greenG\blueB" form exactly, with no spaces.
            aryColTxt = Split(Mid(aRtf, lColTbl + 1, lColTblEnd - lColTbl - 1), ";")

            For i = 1 To aryColTxt.Count - 1
                sCol = aryColTxt(i)

                If sCol = "\red" & aColor.R.ToString & "\green" & aColor.G.ToString & "\blue" & aColor.B.ToString Then
                    lColNo = i
                    ' Setting i to the last index makes this pass the final one.
                    i = aryColTxt.Count - 1
                End If
            Next i

            ' Because of the empty last piece, Count - 1 is the index the new color will get; one
            ' existing color gives three pieces and index 2. The entry is inserted just before the
            ' "}".
            If lColNo = 0 Then                                            'Addされていない場合は追加20120626
                lColNo = aryColTxt.Count - 1
                aRtf = Mid(aRtf, 1, lColTblEnd - 1) & "\red" & aColor.R.ToString & "\green" & aColor.G.ToString & "\blue" & aColor.B.ToString & ";" & Mid(aRtf, lColTblEnd)
            End If

        Else
            'Addされていない場合は追加20120626
            lColNo = 1
            ' With no table yet, a new one holding only this color is inserted two characters
            ' ahead of "\viewkind4", and the color becomes index 1. If "\viewkind4" is absent,
            ' nothing is inserted but 1 is still returned.
            lColTbl = InStr(aRtf, "\viewkind4")
            If lColTbl > 0 Then
                aRtf = Mid(aRtf, 1, lColTbl - 3) & "{\colortbl ;\red" & aColor.R.ToString & "\green" & aColor.G.ToString & "\blue" & aColor.B.ToString & ";}" & Mid(aRtf, lColTbl - 2)
            End If
        End If

        GetColorNo = lColNo.ToString
    End Function
    ''' <summary>
    ''' Applies aIndent to each claim block whose stored text contains "請求項" and indent 0 to the
    ''' others. Each block is found by its heading and selected for its stored length, so the stored
    ''' claim text must line up with what the box shows.
    ''' </summary>
    Public Sub subTxtF_Indent_Jyuuzoku(ByVal aIndent As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim p As Integer
        Dim Indent As Integer

        Dim sTmp As String
        Dim k As Integer
        Dim rtb As RichTextBox
        Dim aryRich As RichTextBox()


        ReDim aryRich(1)
        aryRich(0) = RichTextBox1
        aryRich(1) = RichTextBox3 '一度アサートすれば両方に出るから

        For Each rtb In aryRich
            If rtb.IsHandleCreated Then


                ' Auto-select is stopped and the selection hidden while the selection is moved
                ' around. The caret saved in p is put back afterwards.
                RichTextBox123_AutoSelect_Stop()
                rtb.HideSelection = True ' 選択位置表示を非表示
                p = rtb.SelectionStart
                For i = 0 To iTxtPat_ClaimCount - 1

                    If InStr(sTxtPat_Claim(i), "請求項") > 0 Then
                        Indent = aIndent
                    Else
                        Indent = 0
                    End If

                    ' Headings are searched with a full-width claim number, so claim index 0 looks
                    ' for "【請求項１". Find returns -1 when the heading is absent, and that claim is
                    ' skipped.
                    j = rtb.Find("【請求項" & StrConv(CType(i + 1, String), VbStrConv.Wide, 0))
                    If j >= 0 Then
                        rtb.SelectionStart = j
                        ' Line feeds and the four marker sequences are left out of the count. The
                        ' heading adds Len("【請求項○】") = 6 characters and the line feed adds 1.
                        sTmp = sTxtPat_Claim(i)
                        sTmp = Replace(sTmp, vbLf, "")
                        sTmp = Replace(sTmp, "＠㊦〔", "") '20120730
                        sTmp = Replace(sTmp, "〕＠㊦", "") '20120730
                        sTmp = Replace(sTmp, "＠㊤〔", "") '20120730
                        sTmp = Replace(sTmp, "〕＠㊤", "") '20120730

                        rtb.SelectionLength = Len(sTmp) + Len("【請求項○】") + Len(vbLf)

                        rtb.SelectionIndent = Indent
                    End If

                    'ネット回線環境では確実にEscキー入力をとらえられないので、処理回数で工夫している20121018
                    If i Mod 100 = 99 Then
                        ' After every 100th claim the user is asked whether to stop, and the
                        ' screen is repainted. A reply of 6 ends only this box's claim loop, so
                        ' the next box in aryRich is still processed.
                        If Check_EscKey("請求項のインデントを中止しますか。", 4) = 6 Then
                            i = iTxtPat_ClaimCount - 1
                            Exit For 'Escだったらあとはしない
                        End If
                        Me.Update() '処理途中でも再描画するようにした20121018
                    End If
                Next
                rtb.SelectionStart = p
                rtb.SelectionLength = 0
                rtb.HideSelection = False ' 選択位置表示をもとに戻す
                RichTextBox123_AutoSelect_Restart()
            End If
        Next

    End Sub '20111226


    ''' <summary>
    ''' Wraps three fixed escaped byte sequences in RichTextBox1's RTF with "\b\i" and "\b0\i0". The
    ''' last Replace then regroups one case so the byte pair before it falls inside the same span.
    ''' Matching is binary, so escapes written in the other hex case are not touched. Calling this
    ''' twice wraps already wrapped sequences again.
    ''' </summary>
    Public Sub subTxtF_Zenki_On()
        Dim sTmp As String

        sTmp = ""
        sTmp = RichTextBox1.Rtf


        '\b\i
        sTmp = Replace(sTmp, "\'91\'4f\'8b\'4c", "\b\i\'91\'4f\'8b\'4c\b0\i0", 1, -1, vbBinaryCompare)
        sTmp = Replace(sTmp, "\'8f\'e3\'8b\'4c", "\b\i\'8f\'e3\'8b\'4c\b0\i0", 1, -1, vbBinaryCompare)
        sTmp = Replace(sTmp, "\'8a\'59", "\b\i\'8a\'59\b0\i0", 1, -1, vbBinaryCompare)

        '\b\i
        sTmp = Replace(sTmp, "\'93\'96\b\i\'8a\'59\b0\i0", "\b\i\'93\'96\'8a\'59\b0\i0", 1, -1, vbBinaryCompare)

        RichTextBox1.Rtf = sTmp

    End Sub
    ''' <summary>
    ''' Undoes subTxtF_Zenki_On by replacing each exact wrapped form, including the regrouped
    ''' four-pair form, with the bare sequence. Spans whose formatting changed in between no longer
    ''' match and stay bold-italic.
    ''' </summary>
    Public Sub subTxtF_Zenki_Off()
        Dim sTmp As String

        sTmp = ""
        sTmp = RichTextBox1.Rtf

        '\b\i
        sTmp = Replace(sTmp, "\b\i\'91\'4f\'8b\'4c\b0\i0", "\'91\'4f\'8b\'4c", 1, -1, vbBinaryCompare)
        sTmp = Replace(sTmp, "\b\i\'8f\'e3\'8b\'4c\b0\i0", "\'8f\'e3\'8b\'4c", 1, -1, vbBinaryCompare)
        sTmp = Replace(sTmp, "\b\i\'8a\'59\b0\i0", "\'8a\'59", 1, -1, vbBinaryCompare)

        sTmp = Replace(sTmp, "\b\i\'93\'96\'8a\'59\b0\i0", "\'93\'96\'8a\'59", 1, -1, vbBinaryCompare)

        RichTextBox1.Rtf = sTmp
    End Sub


    ''' <summary>
    ''' These three fields hold the word, file and tab that subFindWord_Same compares against.
    ''' </summary>
    Private sFindWord As String 'FindWordのDialogを閉じない問題の応急処置
    Private sFindFile As String
    Private sFindTab As Integer
    Public Sub subFindWord_Reset()
        sFindWord = ""
        DialogFindWord.Result_Clear()
    End Sub
    ''' <summary>
    ''' Returns True only when the word, the current file name and the selected tab all equal the
    ''' stored ones. After subFindWord_Reset the word is empty, so any non-empty word returns False.
    ''' </summary>
    Public Function subFindWord_Same(ByVal aWord As String) As Boolean
        If sFindWord = aWord And sFindFile = sCurTxtFile And sFindTab = Me.TabControl1Text.SelectedIndex Then
            subFindWord_Same = True
        Else
            subFindWord_Same = False
        End If
    End Function
    ''' <summary>
    ''' Resets both snapshot layers of all three boxes to the original colored RTF, discarding
    ''' stored highlights and marks.
    ''' </summary>
    Public Sub subFindWord_HighLightInit()
        sRich1_Colored_HighLightOnly = sRich1_Colored_Orginal
        sRich2_Colored_HighLightOnly = sRich2_Colored_Orginal
        sRich3_Colored_HighLightOnly = sRich3_Colored_Orginal
        sRich1_Colored_HLightAndMark = sRich1_Colored_Orginal
        sRich2_Colored_HLightAndMark = sRich2_Colored_Orginal
        sRich3_Colored_HLightAndMark = sRich3_Colored_Orginal
    End Sub
    ''' <summary>
    ''' Captures the three boxes' current RTF as the highlight-only layer, which
    ''' subReDrawRich1Colored1HighLight writes back.
    ''' </summary>
    Public Sub subStoreRich1Colored1HighLight()
        sRich1_Colored_HighLightOnly = RichTextBox1.Rtf
        sRich2_Colored_HighLightOnly = RichTextBox2.Rtf
        sRich3_Colored_HighLightOnly = RichTextBox3.Rtf
    End Sub
    Public Sub subReDrawRich1Colored1HighLight()
        RichTextBox1.Rtf = sRich1_Colored_HighLightOnly
        RichTextBox2.Rtf = sRich2_Colored_HighLightOnly
        RichTextBox3.Rtf = sRich3_Colored_HighLightOnly
    End Sub
    ''' <summary>
    ''' Captures the three boxes' current RTF as the highlight-and-mark layer, which
    ''' subReDrawRich1Colored2Mark writes back.
    ''' </summary>
    Public Sub subStoreRich1Colored2Mark()
        sRich1_Colored_HLightAndMark = RichTextBox1.Rtf
        sRich2_Colored_HLightAndMark = RichTextBox2.Rtf
        sRich3_Colored_HLightAndMark = RichTextBox3.Rtf
    End Sub
    ''' <summary>
    ''' Assigning Rtf replaces the whole content, so RichTextBox1's selection is saved first and put
    ''' back afterwards. RichTextBox2 and RichTextBox3 get no such restore.
    ''' </summary>
    Public Sub subReDrawRich1Colored2Mark()
        Dim iSelStart_Now As Integer
        Dim iSelStLength_Now As Integer

        iSelStart_Now = RichTextBox1.SelectionStart
        iSelStLength_Now = RichTextBox1.SelectionLength

        RichTextBox1.Rtf = sRich1_Colored_HLightAndMark
        RichTextBox2.Rtf = sRich2_Colored_HLightAndMark
        RichTextBox3.Rtf = sRich3_Colored_HLightAndMark

        RichTextBox1.SelectionStart = iSelStart_Now
        RichTextBox1.SelectionLength = iSelStLength_Now
    End Sub
End Class
