' Turns patent-document markup into plain Japanese text with bracketed headings such as 【技術分野】 and
' numbered labels such as 【図３】. fc_ConvXmlToText works in two passes: fixed string replacements
' turn known section tags into headings and line breaks, then a left-to-right scan labels each
' remaining tag that carries a number and drops every other tag. fc_ConvGaiji decodes XML entities
' and swaps <GAI ID=nnnn> placeholders for characters or labelled fallbacks. bSubscript is shared
' by the first pass and fc_ConvFont and decides whether sub/superscript tags become markers or
' vanish. fc_FindKeyword searches RichTextBox1 and colors the match.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, sub/superscript tags become visible marker pairs. When False, which is the
    ''' default, the tags are removed and their text is kept.
    ''' </summary>
    Dim bSubscript As Boolean

    ''' <summary>
    ''' aSort 0 selects invention wording and any other value selects utility-model wording.
    ''' Problems found by the scan are collected and shown in one message box at the end, and
    ''' pressing Esc returns the partial output wrapped in stop markers.
    ''' </summary>
    Function fc_ConvXmlToText(ByVal aData As String, aSort As Integer) As String
        subErrMsg_Clear()

        Dim strTmp As New System.Text.StringBuilder(aData)

        ' Closing paragraph tags become line breaks here, while each opening "<p ...>" is left for
        ' the scan, which turns its num attribute into a paragraph label.
        strTmp.Replace("</p>", vbCrLf)
        strTmp.Replace("<br />", vbCrLf)

        ' Claim-text tags, including the empty self-closing form, are removed so claim wording
        ' flows as plain text.
        strTmp.Replace("<claim-text>", "")
        strTmp.Replace("</claim-text>", "")
        strTmp.Replace("<claim-text/>", "")

        strTmp.Replace("<technical-field>", "【技術分野】" & vbCrLf)
        strTmp.Replace("</technical-field>", vbCrLf)

        strTmp.Replace("<background-art>", "【背景技術】" & vbCrLf)
        strTmp.Replace("</background-art>", vbCrLf)

        ' Only the exact value 0 gives 発明 wording; 1, -1 or any other number gives 考案 wording, and
        ' the same test repeats for each section below.
        If aSort = 0 Then
            strTmp.Replace("<disclosure>", vbCrLf & vbCrLf & "【発明の開示】" & vbCrLf)
        Else
            strTmp.Replace("<disclosure>", vbCrLf & vbCrLf & "【考案の開示】" & vbCrLf)
        End If
        strTmp.Replace("</disclosure>", vbCrLf)

        If aSort = 0 Then
            strTmp.Replace("<tech-problem>", "【発明が解決しようとする課題】" & vbCrLf)
        Else
            strTmp.Replace("<tech-problem>", "【考案が解決しようとする課題】" & vbCrLf)
        End If
        strTmp.Replace("</tech-problem>", vbCrLf)

        ' Closing citation tags end a line; the opening tags carry attributes and are labelled by
        ' the scan. </figref> is removed so the reference text stays inline after its label.
        strTmp.Replace("</patcit>", vbCrLf)
        strTmp.Replace("</nplcit>", vbCrLf)
        strTmp.Replace("</figref>", "")

        If aSort = 0 Then
            strTmp.Replace("<advantageous-effects>", "【発明の効果】" & vbCrLf)
        Else
            strTmp.Replace("<advantageous-effects>", "【考案の効果】" & vbCrLf)
        End If
        strTmp.Replace("</advantageous-effects>", vbCrLf)

        If aSort = 0 Then
            strTmp.Replace("<best-mode>", "【発明を実施するための最良の形態】" & vbCrLf)
        Else
            strTmp.Replace("<best-mode>", "【考案を実施するための最良の形態】" & vbCrLf)
        End If
        strTmp.Replace("</best-mode>", vbCrLf)
        strTmp.Replace("<description-of-drawings>", "【図面の簡単な説明】" & vbCrLf)
        strTmp.Replace("</description-of-drawings>", vbCrLf)

        ' "<heading>Example</heading>" becomes a new line reading "【Example】".
        strTmp.Replace("<heading>", vbCrLf & "【")
        strTmp.Replace("</heading>", "】" & vbCrLf)
        ' Only the bare tag matches here; "<mode-for-invention mode-num=...>" has an attribute and
        ' is labelled by the scan instead.
        strTmp.Replace("<mode-for-invention>", "【実施例】")
        strTmp.Replace("</mode-for-invention>", "")
        strTmp.Replace("<citation-list>", "【先行技術文献】" & vbCrLf)
        strTmp.Replace("</citation-list>", "")
        strTmp.Replace("<patent-literature>", "【特許文献】" & vbCrLf)
        strTmp.Replace("</patent-literature>", "")
        If aSort = 0 Then
            strTmp.Replace("<summary-of-invention>", "【発明の概要】" & vbCrLf)
        Else
            strTmp.Replace("<summary-of-invention>", "【実用新案の概要】" & vbCrLf)
        End If
        strTmp.Replace("</summary-of-invention>", "")
        strTmp.Replace("<tech-solution>", "【課題を解決するための手段】" & vbCrLf)
        strTmp.Replace("</tech-solution>", "")
        strTmp.Replace("<reference-signs-list>", "【符号の説明】" & vbCrLf)
        strTmp.Replace("</reference-signs-list>", "")
        If aSort = 0 Then
            strTmp.Replace("<description-of-embodiments>", "【発明を実施するための形態】" & vbCrLf)
        Else
            strTmp.Replace("<description-of-embodiments>", "【考案を実施するための形態】" & vbCrLf)
        End If
        strTmp.Replace("</description-of-embodiments>", "")
        strTmp.Replace("<industrial-applicability>", "【産業上の利用可能性】" & vbCrLf)
        strTmp.Replace("</industrial-applicability>", "")

        ' Opening and closing markers differ, so 〔H〕 wrapped with ㊦ marks a subscript and ㊤ marks
        ' a superscript even in plain text.
        If bSubscript Then
            strTmp.Replace("<sub>", "＠㊦〔")
            strTmp.Replace("</sub>", "〕＠㊦")
            strTmp.Replace("<sup>", "＠㊤〔")
            strTmp.Replace("</sup>", "〕＠㊤")
        Else
            strTmp.Replace("<sub>", "")
            strTmp.Replace("</sub>", "")
            strTmp.Replace("<sup>", "")
            strTmp.Replace("</sup>", "")
        End If

        aData = strTmp.ToString
        ' aData now holds the pass-one text, and the builder is emptied and reused as the scan's
        ' output buffer.
        strTmp.Length = 0


        Dim lLast As Integer = 0
        Dim x As Integer
        Dim lStart As Integer = 1
        Dim strFigName As String = ""
        Dim varTmp As String

        ' Each iteration handles one tag: it copies the text before the next "<", then moves
        ' lStart past the tag or past a whole element. The scan normally ends through Exit For
        ' when no "<" remains, and the trailing text gets a final CRLF.
        For x = 0 To Len(aData) - 1
            If x > Len(aData) - 1 Then
                lLast = 0
                Exit For
            End If

            lLast = InStr(lStart, aData, "<", CompareMethod.Binary)
            If lLast = 0 Then
                strTmp.Append(Mid(aData, lStart) & vbCrLf)
                Exit For
            End If

            strTmp.Append(Mid(aData, lStart, lLast - lStart))

            ' Exactly four characters after num=" are taken, so <p num="0012"> gives "【００１２】". An
            ' empty num starts with a quote and yields only a line break.
            If Mid(aData, lLast, Len("<p ")) = "<p " Then
                strFigName = Mid(aData, lLast + Len("<p num='"), 4)
                varTmp = ""
                If Mid(strFigName, 1, 1) = Chr(34) Then     'ダブルクォーテーション
                    strTmp.Append(vbCrLf)
                    lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + 1
                Else
                    varTmp = "【" & StrConv(strFigName, VbStrConv.Wide) & "】"
                    strTmp.Append(vbCrLf & varTmp)
                    lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")
                End If
            ElseIf Mid(aData, lLast, Len("<patcit ")) = "<patcit " Then
                ' With num="12", the five characters read are 12"> followed by one more, so the
                ' quote sits at position 3 and the label is 【特許文献１２】.
                strFigName = Mid(aData, lLast + Len("<patcit num='"), 5)
                If Mid(strFigName, 1, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = ""
                ElseIf Mid(strFigName, 2, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(strFigName, 4, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 3)
                ElseIf Mid(strFigName, 5, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 4)
                ElseIf Mid(aData, lLast + Len("<patcit num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【特許文献○○】で5桁以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【特許文献" & StrConv(strFigName, VbStrConv.Wide) & "】")
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")

            ElseIf Mid(aData, lLast, Len("<nplcit ")) = "<nplcit " Then
                ' Same cut-at-quote rule as patcit, but over three characters, so numbers of up to
                ' two characters pass without a message.
                strFigName = Mid(aData, lLast + Len("<nplcit num='"), 3)
                If Mid(strFigName, 1, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = ""
                ElseIf Mid(strFigName, 2, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(aData, lLast + Len("<nplcit num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【非特許文献○○】で４桁以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【非特許文献" & StrConv(strFigName, VbStrConv.Wide) & "】")
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")

            ElseIf Mid(aData, lLast, Len("<figref ")) = "<figref " Then
                ' Up to 20 characters are read and cut at the closing quote. Because only the
                ' opening tag is skipped here, the element's inner text follows the label in the
                ' output.
                strFigName = Mid(aData, lLast + Len("<figref num='"), 20)
                Dim FigStart As Integer = InStr(strFigName, Chr(34), CompareMethod.Binary)
                If FigStart > 0 Then
                    strFigName = Mid(strFigName, 1, FigStart - 1)
                Else
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【図○○○】で20文字以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【図" & StrConv(strFigName, VbStrConv.Wide) & "】")
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")
                ' An empty number still emits "【図】", with a separate message about the missing
                ' figure name.
                If strFigName = "" Then
                    Call subErrMsg_SetText(CStr(lLast) & ":図面名が無記入のデータがあるため、テキスト／図面間のリンクが正しくできません" & vbCrLf)
                End If
            ElseIf Mid(aData, lLast, Len("<maths ")) = "<maths " Then
                ' Numbers of one to five characters are cut at the quote; position 1 is not tested
                ' for a quote.
                strFigName = Mid(aData, lLast + Len("<maths num='"), 6)
                If Mid(strFigName, 2, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(strFigName, 4, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 3)
                ElseIf Mid(strFigName, 5, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 4)
                ElseIf Mid(strFigName, 6, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 5)
                ElseIf Mid(aData, lLast + Len("<maths num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【式○○○】で６桁以上" & vbCrLf)
                End If

                strTmp.Append(vbCrLf & "【式" & StrConv(strFigName, VbStrConv.Wide) & "】" & vbCrLf)
                ' The scan jumps past "</maths>", so the formula body is dropped and only the
                ' label remains.
                lStart = InStr(lLast, aData, "</maths>", CompareMethod.Binary) + Len("</maths>")

            ElseIf Mid(aData, lLast, Len("<tables ")) = "<tables " Then
                ' The read length comes from LIST_COL_SHUDAY, and a quote is looked for only up to
                ' position 11, so numbers of up to ten characters are cut cleanly.
                strFigName = Mid(aData, lLast + "<tables num='".Length, LIST_COL_SHUDAY)

                If Mid(strFigName, 2, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(strFigName, 4, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 3)
                ElseIf Mid(strFigName, 5, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 4)
                ElseIf Mid(strFigName, 6, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 5)
                ElseIf Mid(strFigName, 7, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 6)
                ElseIf Mid(strFigName, 8, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 7)
                ElseIf Mid(strFigName, 9, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 8)
                ElseIf Mid(strFigName, 10, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 9)
                ElseIf Mid(strFigName, 11, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 10)
                ElseIf Mid(aData, lLast + Len("<tables num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【表○○○】で11文字以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【表" & StrConv(strFigName, VbStrConv.Wide) & "】" & vbCrLf)
                ' As with maths, the table's whole content up to "</tables>" is skipped.
                lStart = InStr(lLast, aData, "</tables>", CompareMethod.Binary) + Len("</tables>")

            ElseIf Mid(aData, lLast, Len("<chemistry ")) = "<chemistry " Then
                strFigName = Mid(aData, lLast + Len("<chemistry num='"), 6)
                If Mid(strFigName, 2, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(strFigName, 4, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 3)
                ElseIf Mid(strFigName, 5, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 4)
                ElseIf Mid(strFigName, 6, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 5)
                ElseIf Mid(aData, lLast + Len("<chemistry num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【化○○○】で６桁以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【化" & StrConv(strFigName, VbStrConv.Wide) & "】" & vbCrLf)
                ' The chemical structure's content is skipped in the same way as formulas and
                ' tables.
                lStart = InStr(lLast, aData, "</chemistry>", CompareMethod.Binary) + Len("</chemistry>")

            ElseIf Mid(aData, lLast, Len("<mode-for-invention ")) = "<mode-for-invention " Then
                ' Three characters are read, so one- or two-character embodiment numbers pass
                ' without a message.
                strFigName = Mid(aData, lLast + Len("<mode-for-invention mode-num='"), 3)
                If Mid(strFigName, 2, 1) = Chr(34) Then     'ダブルクォーテーション
                    strFigName = Mid(strFigName, 1, 1)
                ElseIf Mid(strFigName, 3, 1) = Chr(34) Then
                    strFigName = Mid(strFigName, 1, 2)
                ElseIf Mid(aData, lLast + Len("<mode-for-invention mode-num='000"), 1) <> Chr(34) Then
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:【実施例○○】で４桁以上" & vbCrLf)
                End If
                strTmp.Append(vbCrLf & "【実施例" & StrConv(strFigName, VbStrConv.Wide) & "】")
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")

            ElseIf Mid(aData, lLast, Len("<img ")) = "<img " Then
                ' InStr returns a position relative to Mid(aData, lLast), so lLast + result - 1 is
                ' the absolute position of "i", and adding 4 steps past id=". The search covers
                ' all text from this tag onward.
                strFigName = Mid(aData, lLast + InStr(Mid(aData, lLast), "id=""", CompareMethod.Binary) + Len("id='") - 1, 20)
                Dim FigStart As Integer = InStr(strFigName, Chr(34), CompareMethod.Binary)
                If FigStart > 0 Then
                    strFigName = Mid(strFigName, 1, FigStart - 1)
                Else
                    Call subErrMsg_SetText(CStr(lLast) & ":想定外のデータがあります:画像番号で20文字以上" & vbCrLf)
                End If
                ' Image labels use ［］ rather than 【】, which keeps them apart from the figure
                ' labels.
                strTmp.Append(vbCrLf & "［画" & StrConv(strFigName, VbStrConv.Wide) & "］")
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")

            Else
                ' Any other tag is dropped, but the text around it is kept.
                lStart = InStr(lLast, aData, ">", CompareMethod.Binary) + Len(">")
            End If

            ' Esc is polled once per tag. The output gets a stop line at both ends, and x is moved
            ' to the end of the data to leave the loop.
            If Check_EscKey("強制終了しました。", 0) = 1 Then
                aData = vbCrLf & "■■■強制停止しました■■■" & vbCrLf & Mid(aData, 1, lStart - 1) & vbCrLf & "■■■強制停止しました■■■" & vbCrLf
                strTmp.Insert(0, vbCrLf & "■■■強制停止しました■■■" & vbCrLf)
                strTmp.Append(vbCrLf & "■■■強制停止しました■■■" & vbCrLf)
                x = Len(aData) - 1
            End If
        Next

        ' The placeholder keeps existing CRLFs from being doubled when bare LFs become CRLF, so
        ' both kinds of line ending end up as a single CRLF.
        strTmp.Replace(vbCrLf, "<br>")
        strTmp.Replace(vbLf, vbCrLf)
        strTmp.Replace("<br>", vbCrLf)
        ' Each pass collapses non-overlapping pairs, so a run of four CRLFs becomes two and then
        ' one. A run of five becomes three and then two, leaving one blank line.
        strTmp.Replace(vbCrLf & vbCrLf, vbCrLf)
        strTmp.Replace(vbCrLf & vbCrLf, vbCrLf)


        ' Every message recorded during the scan is shown together in a single critical box.
        If fcErrMsg_ContainsText() = True Then
            Call MsgBox(fcErrMsg_GetText(), vbCritical + MsgBoxStyle.MsgBoxSetForeground)
        End If

        aData = strTmp.ToString

        Return aData
    End Function

    ''' <summary>
    ''' Decodes five XML entities, then replaces each &lt;GAI ID=nnnn&gt; placeholder with a
    ''' character or a bracketed fallback.
    ''' </summary>
    Function fc_ConvGaiji(ByVal aData As String) As String
        ' &amp; is decoded after &lt; and &gt;, so "&amp;lt;" ends as "&lt;", not "<". Decoding
        ' runs before the scan, so an escaped "&lt;GAI" in the text is converted like a real tag.
        aData = Replace(aData, "&lt;", "<")
        aData = Replace(aData, "&gt;", ">")
        aData = Replace(aData, "&amp;", "&")
        aData = Replace(aData, "&apos;", "'")
        aData = Replace(aData, "&quot;", Chr(34))


        Dim lLast As Integer = 0
        Dim x As Integer
        Dim lStart As Integer = 1
        Dim lGaiji As Integer = 0
        Dim varTmp As String

        For x = 0 To Len(aData)

            ' Each iteration replaces one placeholder, and the loop exits when no "<GAI" remains
            ' after lStart.
            lLast = InStr(lStart, aData, "<GAI", CompareMethod.Binary)
            If lLast = 0 Then
                Exit For
            End If

            ' Val reads the four ID characters as a number, so "0012" gives 12, and text that does
            ' not start with digits gives 0.
            lGaiji = Val(Mid(aData, lLast + Len("<GAI ID="), 4))

            varTmp = ""
            ' A literal "0000" gets its own label; any other ID that reads as 0 is treated as bad
            ' data and reported at once.
            If lGaiji = 0 Then  '外字は無い
                If Mid(aData, lLast + Len("<GAI ID="), 4) = "0000" Then
                    varTmp = "≪外字:0000≫"
                Else
                    Call MsgBox("想定外のデータがあります: <GAI>:" & Mid(aData, lLast, 10), MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                    varTmp = "≪外字エラー≫"
                End If
            ElseIf 1 <= lGaiji And lGaiji <= STATE20_Watch Then      '丸1～丸20
                ' The ID is offset from ChrW(9312), so ID 0003 becomes ChrW(9314), the third
                ' circled digit. IDs up to STATE20_Watch take this branch.
                varTmp = ChrW(9312 + lGaiji - 1)
            ElseIf 1001 <= lGaiji And lGaiji <= 1026 Then    '全角英大文字
                ' 1001 maps to "(Ａ)" and 1026 maps to "(Ｚ)".
                varTmp = "(" & ChrW(&HFF21 + lGaiji - 1001) & ")"
            ElseIf 1027 <= lGaiji And lGaiji <= 1052 Then    '全角英小文字
                ' 1027 maps to "(ａ)" and 1052 maps to "(ｚ)".
                varTmp = "(" & ChrW(&HFF41 + lGaiji - 1027) & ")"
            Else
                varTmp = "≪外字:" & Mid(aData, lLast + Len("<GAI ID="), 4) & "≫"
            End If
            ' The splice assumes the tag is exactly the 13 characters of "<GAI ID=XXXX>".
            aData = Mid(aData, 1, lLast - 1) & varTmp & Mid(aData, lLast + Len("<GAI ID=XXXX>"))
            ' The search resumes at the last inserted character, so it continues after the
            ' replacement.
            lStart = lLast + Len(varTmp) - 1

        Next


        Return aData
    End Function

    ''' <summary>
    ''' Applies to uppercase &lt;SB&gt;/&lt;SP&gt; tags the same marker-or-strip choice that
    ''' fc_ConvXmlToText applies to &lt;sub&gt;/&lt;sup&gt;, using the same markers.
    ''' </summary>
    Function fc_ConvFont(ByVal aData As String) As String

        If bSubscript = True Then
            aData = Replace(aData, "<SB>", "＠㊦〔")
            aData = Replace(aData, "</SB>", "〕＠㊦")
            aData = Replace(aData, "<SP>", "＠㊤〔")
            aData = Replace(aData, "</SP>", "〕＠㊤")
        Else
            aData = Replace(aData, "<SB>", "")
            aData = Replace(aData, "</SB>", "")
            aData = Replace(aData, "<SP>", "")
            aData = Replace(aData, "</SP>", "")
        End If

        Return aData
    End Function

    Public Function fc_FindKeyword(ByVal aKey As String, ByVal aStart As Integer) As Integer

        ' RichTextBox.Find returns the match index or -1. On a match it selects the found text, so
        ' the next line colors that text, and searching again from a start past the returned index
        ' finds the next match.
        fc_FindKeyword = RichTextBox1.Find(aKey, aStart, RichTextBoxFinds.None)
        RichTextBox1.SelectionColor = Color.BlueViolet

    End Function

End Class
