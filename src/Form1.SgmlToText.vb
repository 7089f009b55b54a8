Option Explicit On
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits the gazette into its SDO sections and fills the three views: RichTextBox1 with the
    ''' full text, RichTextBox3 with the summary, and RichTextBox2 with the bibliographic data. aDoc
    ''' itself is never reassigned here.
    ''' </summary>
    Private Sub subTxt_SgmlToText(ByRef aDoc As String)

        ' Starts as Nothing so that both the end of the Try block and the Catch can test whether
        ' the notice form was ever created.
        Dim FormInfo As FormInfo = Nothing

        Dim mDoc_Size As Integer
        Dim endpos As Integer
        Dim astartpos As Integer
        ' Only the two Esc-key checks set this to True. Later it decides whether the description
        ' area shows the omission notice.
        Dim fTooLong As Boolean
        Dim tmpTxt, wText, tName, sSET, sSET_KEY, wSTR, gid, wsou, aSDO_BIJ, sShuryo, dataT, gok, saiy, sDanName As String
        Dim sTxtPat_PersonApKey, sTxtPat_PrioirtyNationList As String
        Dim aSet1, aSet2, aSet3, aSet4, aSet5, aSet6, aSet7, aSet8, aSet9, aSet10, aSet11 As String
        Dim ichinm, iNo, i, txt_state As Integer

        Try

            ' Clears the error text gathered by the previous document. Messages from this run
            ' build up through subErrMsg_SetText and are shown together near the end.
            subErrMsg_Clear()


            ' All cutting works on this working copy. Replace and Remove return new strings, so
            ' the text the caller passed in is left as it was.
            aSDO_BIJ = aDoc

            'ファイルのサイズを計算する
            mDoc_Size = System.Text.Encoding.GetEncoding("EUC-JP").GetByteCount(aSDO_BIJ)
            ' The size is counted in EUC-JP bytes, not characters. The limit is 512,000 bytes,
            ' which shows as 500KB; for example, 600,000 bytes shows as "585KB" because Int
            ' truncates.
            If mDoc_Size > 512 * 1000 Then

                ' The notice form is only created above the size limit. Smaller files go through
                ' with no window and no DoEvents call.
                FormInfo = New FormInfo
                FormInfo.Text = "処理中"
                FormInfo.Label1.Text = vbCrLf & "ファイルが大きいため、時間がかかります。" & vbCrLf _
                    & vbCrLf & "ファイルサイズ : " & Int(mDoc_Size / 1024).ToString & "KB"
                FormInfo.Show()
                ' The work below runs on the UI thread. DoEvents lets the notice paint before it
                ' starts.
                Application.DoEvents()
            End If

            ' <BR> is removed everywhere before the sections are cut.
            aSDO_BIJ = Replace(aSDO_BIJ, "<BR>", "")

            ' Every section variable starts empty, so a missing section goes through the later
            ' conversion and lookup calls as "" instead of Nothing. The sections are BIJ to aSet1,
            ' ABJ to aSet2, CLJ to aSet3, DEJ to aSet4, DRJ to aSet5, AMJ to aSet6, STJ to aSet7,
            ' SRJ to aSet8, OFJ to aSet9, FSJ to aSet10 and EDJ to aSet11.
            aSet1 = ""
            aSet2 = ""
            aSet3 = ""
            aSet4 = ""
            aSet5 = ""
            aSet6 = ""
            aSet7 = ""
            aSet8 = ""
            aSet9 = ""
            aSet10 = ""
            aSet11 = ""
            fTooLong = False 'フラグを一応、初期化

            ' InStr is 1-based, while Substring and Remove are 0-based, hence iNo - 1. endpos is
            ' counted from iNo, so the length endpos - 1 + 6 includes "</SDO>". For example, a tag
            ' at iNo = 11 with "</SDO>" at relative position 21 gives Substring(10, 26). The block
            ' ends at the first "</SDO>" after the start tag, and only the first block of each
            ' kind is taken.
            iNo = InStr(aSDO_BIJ, "<SDO BIJ>")
            ' If a start tag has no "</SDO>" after it, endpos is 0 and the length works out to -1.
            ' Substring then throws, and the Catch clears all views.
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet1 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                ' The cut block is removed so later searches work on the remaining text only.
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            iNo = InStr(aSDO_BIJ, "<SDO ABJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet2 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            iNo = InStr(aSDO_BIJ, "<SDO CLJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet3 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            iNo = InStr(aSDO_BIJ, "<SDO DEJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet4 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            iNo = InStr(aSDO_BIJ, "<SDO DRJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet5 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If


            ' OFJ and EDJ are cut before AMJ, STJ, SRJ and FSJ. Each search runs on what earlier
            ' cuts left behind, so a tag inside an earlier block is never found again.
            iNo = InStr(aSDO_BIJ, "<SDO OFJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet9 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If


            iNo = InStr(aSDO_BIJ, "<SDO EDJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet11 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            'AMJを抜き出し
            iNo = InStr(aSDO_BIJ, "<SDO AMJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet6 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If


            'STJを抜き出し
            iNo = InStr(aSDO_BIJ, "<SDO STJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet7 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If


            'SRJを抜き出し
            iNo = InStr(aSDO_BIJ, "<SDO SRJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet8 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If


            'FSJを抜き出し
            iNo = InStr(aSDO_BIJ, "<SDO FSJ>")
            If iNo <> 0 Then
                endpos = InStr(Mid(aSDO_BIJ, iNo), "</SDO>")
                aSet10 = aSDO_BIJ.Substring(iNo - 1, endpos - 1 + Len("</SDO>"))
                aSDO_BIJ = aSDO_BIJ.Remove(iNo - 1, endpos - 1 + Len("</SDO>"))
            End If

            '請求の範囲数
            wsou = fc_DelSgmlTag(aSet3)
            ' Plain spaces are removed so that headings written with a gap still match the number
            ' searches below.
            wsou = Replace(wsou, " ", "")

            ' The claim count is kept outside this method, so it is reset for every document
            ' before counting.
            iTxtPat_ClaimCount = 0
            '②請求項数のカウント
            If InStr(wsou, "【請求項１") <> 0 Or InStr(wsou, "【請求項1") <> 0 Then
                ' After widening, every digit is fullwidth. The loop below can then build its
                ' search text with StrConv(…, Wide) in all cases.
                wsou = StrConv(wsou, VbStrConv.Wide)
                ' The loop tests 【請求項1, 【請求項2 and so on, and stops at the first number it cannot
                ' find. For example, if claims １ to ５ exist and ６ does not, the test fails at i =
                ' 5 and the count becomes 5.
                For i = 0 To 2000
                    If InStr(wsou, "【請求項" & StrConv(CStr(i + 1), VbStrConv.Wide)) = 0 Then
                        iTxtPat_ClaimCount = i
                        Exit For
                    End If
                Next i
            Else
                '②請求項数のカウント
                wsou = StrConv(wsou, VbStrConv.Wide)
                For i = 0 To 2000
                    ' This is the other numbering style, "１．", "２．", and so on. If "１．" through
                    ' "３．" exist and "４．" does not, the count is 3.
                    If InStr(wsou, StrConv((CStr(i + 1)) & "．", VbStrConv.Wide)) = 0 Then
                        iTxtPat_ClaimCount = i
                        Exit For
                    End If
                Next i
            End If
            ' i = 2001 with no Exit For means numbers 1 to 2001 were all found. The count is then
            ' set to 2001 and reported as suspect.
            If iTxtPat_ClaimCount = 0 And i = 2001 Then
                subErrMsg_SetText("請求項が２０００件以上あります。データ異常の可能性があります。" & vbCrLf)
                iTxtPat_ClaimCount = i
            ElseIf iTxtPat_ClaimCount = 0 Then
                ' When no numbered claim is found, the text is treated as a single claim. A 【請求項１】
                ' heading is put right after the claims heading so that the extraction below has a
                ' start marker.
                iTxtPat_ClaimCount = 1
                wsou = Replace(wsou, "請求の範囲】", "請求の範囲】" & vbCrLf & "【請求項１】")
            End If
            '--
            ReDim sTxtPat_Claim(iTxtPat_ClaimCount)

            ' The heading test runs again on the widened text, and it picks between the
            ' bracket-heading style and the "n．" style found above.
            If InStr(wsou, "【請求項１") <> 0 Then
                For i = 0 To iTxtPat_ClaimCount - 1
                    'EUC(2byte-char)以外のデータが入ってた場合も、桁を揃えるようにする為、StrConvを追加
                    sTxtPat_Claim(i) = fc_GetInnerString(wsou, "【請求項" & StrConv(CStr((i + 1)), VbStrConv.Wide) & "】", vbCrLf & "【請求項")
                Next
            Else
                ' Fullwidth and double spaces are removed so that the CRLF + "n．" boundaries
                ' match.
                wsou = Replace(wsou, "　", "")
                wsou = Replace(wsou, "  ", "")
                For i = 0 To iTxtPat_ClaimCount - 1
                    ' A claim ends at CRLF + the next number. For example, claim 3 runs from
                    ' "\r\n３．" to "\r\n４．".
                    sTxtPat_Claim(i) = fc_GetInnerString(wsou, vbCrLf & StrConv(CStr(i + 1) & "．", VbStrConv.Wide), vbCrLf & StrConv(CStr(i + 2) & "．", VbStrConv.Wide))
                    ' Line breaks inside a claim are removed, so each stored claim is one line of
                    ' text.
                    sTxtPat_Claim(i) = Replace(sTxtPat_Claim(i), vbCrLf, "")
                Next
            End If

            'ファイル付番を取得
            gok = fc_GetInnerString(aSet2, "<EMI", ">")

            ' Takes the six characters after "ID=" in the first <EMI tag of the abstract. For
            ' example, ID=000003 gives 3. If those characters are not numeric, CInt throws and the
            ' Catch clears the views.
            If gok <> "" Then
                iNo = InStr(gok, "ID=")
                If iNo <> 0 Then
                    gok = Mid(gok, iNo + 3, 6)
                Else
                    gok = ""
                End If
            End If

            ' With no <EMI tag, no ID= in it, or an empty ID, the chosen picture number is 0.
            If gok = "" Then
                iTxtPic_PicChosen = 0
            Else
                iTxtPic_PicChosen = CInt(gok)
            End If


            'ページタグの削除
            Call fc_ConvDelPageTag(aSet4)
            ' Table and chemical-formula numbers are searched over the claims and the description
            ' together.
            saiy = aSet3
            ' The claims copy has its page tags handled before the description is appended to it.
            ' The table, formula and math numbers are then found in one pass over both parts.
            Call fc_ConvDelPageTag(saiy)
            saiy = saiy & aSet4

            '表番号、化学式番号、数式情報番号の検出
            Call fc_ConvTermNo(saiy, iTxtPic_ChartCount, sTxtPic_ChartName, iTxtPic_ChartNo, "【表")
            Call fc_ConvTermNo(saiy, iTxtPic_ChemiCount, sTxtPic_ChemiName, iTxtPic_ChemiNo, "【化")
            Call fc_ConvMathNo(saiy, iTxtPic_MathCount, sTxtPic_MathName, iTxtPic_MathNo)

            '図番号の数と図面名の数のチェック
            Call fc_ConvPicNo(aSet5, iTxtPic_PicCount, sTxtPic_PicName, iTxtPic_PicNo, sTxtPic_PicInfo)

            ' Each figure's info is the text after its name, up to the next CRLF + "【", in the
            ' tag-stripped EDJ section. CRLFs are removed from it.
            sSET_KEY = aSet11
            sSET_KEY = fc_DelSgmlTag(sSET_KEY)
            For i = 0 To iTxtPic_PicCount - 1
                ' Empty figure names are skipped, so their info entries stay as fc_ConvPicNo left
                ' them.
                If sTxtPic_PicName(i) <> "" Then
                    sTxtPic_PicInfo(i) = fc_GetInnerString(sSET_KEY, sTxtPic_PicName(i), vbCrLf & "【")
                    sTxtPic_PicInfo(i) = Replace(sTxtPic_PicInfo(i), vbCrLf, "")
                End If
            Next i

            'VKeyEscをチェック
            If Me.Check_EscKey("強制終了しました。", 0) = 1 Then
                ' When Esc cancels, the large sections are emptied so the rest of the method has
                ' little to process. aSet3 gets a marker that later decides whether the omission
                ' notice is printed. The claims in sTxtPat_Claim were already split before this
                ' point and are kept.
                aSDO_BIJ = ""
                aSet1 = ""
                aSet2 = ""
                aSet3 = "※長文削除※"
                aSet4 = ""
                aSet5 = ""
                fTooLong = True
            End If


            aSDO_BIJ = fc_DelSgmlTag(aSDO_BIJ)
            sDanName = ""
            wText = ""

            '公報種別の判定
            wText = fc_GetElement(aSet1, "(12)【公報種別】")

            ' Some gazettes give the type heading without the "(12)" prefix, so the bare heading
            ' is tried second.
            If wText = "" Then
                wText = fc_GetElement(aSet1, "【公報種別】")
            End If
            ' A B gazette with a (24) registration date is state 0. Without one it is state 2, and
            ' its number is then read as a 公告番号.
            If InStr(wText, "特許公報（Ｂ") > 0 Then
                ' A B-type patent gazette is classed by whether it has a (24) registration date.
                ' The state picked here then chooses which number, date, applicant and inventor
                ' headings are read below.
                wText = fc_GetElement(aSet1, "(24)【登録日】")
                If wText <> "" Then
                    txt_state = 0
                Else
                    txt_state = 2
                End If
            ElseIf InStr(wText, "公開特許公報") > 0 Then
                txt_state = 1  ''公開特許公報.
            ElseIf InStr(wText, "公表特許公報") > 0 Then
                txt_state = 1  ''公表特許公報.
            ElseIf InStr(wText, "登録実用新案公報（Ｕ）") > 0 Then
                txt_state = 10  ''登録実用新案公報（Ｕ）
            ElseIf InStr(wText, "実用新案登録公報（Ｙ２）") > 0 Then
                txt_state = 10  ''実用新案登録公報（Ｙ２）
            ElseIf InStr(wText, "実用新案公報（Ｙ２）") > 0 Then
                txt_state = LIST_COL_SHUNO  ''実用新案公告（Ｙ２）
            ElseIf InStr(wText, "公開実用新案公報（Ｕ）") > 0 Then
                txt_state = LIST_COL_SHUDAY  '公開実用新案公報（Ｕ）
            ElseIf InStr(wText, "公表実用新案公報（Ｕ）") > 0 Then
                txt_state = LIST_COL_SHUDAY  '公表実用新案公報（Ｕ）
            ElseIf InStr(wText, "再公表特許（Ａ") > 0 Then
                txt_state = STATE20_Watch  '再公表特許
            Else
                ' Unknown gazette types fall back to state 10. The error is only reported when a
                ' BIJ section exists.
                txt_state = 10
                ' With no BIJ section the type text is always empty. The unknown-type message is
                ' held back then, since the missing section is the actual cause.
                If aSet1 <> "" Then
                    subErrMsg_SetText("公報種別が不明です ( SgmlToXml )" & vbCrLf)
                End If
            End If

            '公報番号、公告日
            gid = ""
            ' Without a BIJ section, gid and sDanName stay empty, and the views show their labels
            ' with no number.
            If aSet1 = "" Then
                ''なにもしない

            ElseIf txt_state = 0 Then
                '特許公報の時
                wText = fc_GetElement(aSet1, "(11)【特許番号】")
                If wText <> "" Then
                    ' The number between 第 and 号 is narrowed and padded to 7 digits: "第１２３４５号"
                    ' becomes "特許0012345". Non-digit text makes CInt throw into the Catch.
                    wText = fc_GetInnerString(wText, "第", "号")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    iNo = CInt(wText)
                    gid = gid & "【公報番号】" & "特許" & iNo.ToString("0000000")
                    sDanName = "特許" & iNo.ToString("0000000")

                    ' Every date below goes through the same steps: the part cut by
                    ' fc_GetOuterString on the fullwidth parentheses, then narrowing, then
                    ' fc_ConvDate. The result is appended inside fullwidth parentheses.
                    wText = fc_GetElement(aSet1, "(45)【発行日】")
                    If wText = "" Then
                        ' These MsgBox calls only warn. Processing continues with an empty value.
                        MsgBox("発行日がありません。", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    ' gid gets the labelled line for the full text. sDanName keeps the same number
                    ' and date without the label, because the summary and bibliographic views
                    ' print it under their own 【公報番号】 label.
                    gid = gid & "　（" & wText & "）" & vbCrLf
                    sDanName = sDanName + "　（" & wText & "）"

                Else
                    ' A B gazette that has a registration date but no (11)【特許番号】 takes its number
                    ' from the (11)【公告番号】 heading instead.
                    wText = fc_GetElement(aSet1, "(11)【公告番号】")
                    If wText = "" Then
                        MsgBox("公報種別が不明です", vbCritical + vbMsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    ' Unlike the registration-number branches, this number is not cut at 第 and 号.
                    ' It is narrowed and passed whole to fc_FormatNum.
                    wText = fc_FormatNum(wText)
                    gid = gid & "【公報番号】" & wText

                    sDanName = wText  '''公告番号.

                    wText = fc_GetElement(aSet1, "(24)(44)【公告日】")
                    If wText = "" Then
                        MsgBox("公告日のデータがない。", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                    sDanName = sDanName + "　（" & wText & "）"
                End If

            ElseIf txt_state = 2 Or txt_state = LIST_COL_SHUNO Then
                '実用新案公告の時
                wText = fc_GetElement(aSet1, "(11)【公告番号】")
                If wText <> "" Then
                    wText = fc_GetElement(aSet1, "(11)【公告番号】")
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_FormatNum(wText)
                    gid = gid & "【公報番号】" & wText

                    sDanName = wText  '''公告番号.
                    wText = fc_GetElement(aSet1, "(44)【公告日】")
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                    sDanName = sDanName + "　（" & wText & "）"
                Else
                    subErrMsg_SetText("エラーがあります:番号が、公開番号でも公表番号でも公告番号でも見つからない" & vbCrLf)
                End If
            ElseIf txt_state = 1 Or txt_state = LIST_COL_SHUDAY Then
                ' For state 1 and the related state, the number headings are tried in a fixed
                ' order: 公開, then 公表, then 公告. The first one present gives the number and its
                ' date.
                wText = fc_GetElement(aSet1, "(11)【公開番号】")
                If wText <> "" Then
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_FormatNum(wText)
                    gid = gid & "【公報番号】" & wText

                    sDanName = wText  '''公開番号.
                    wText = fc_GetElement(aSet1, "(43)【公開日】")
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                    sDanName = sDanName + "　（" & wText & "）"
                Else
                    wText = fc_GetElement(aSet1, "(11)【公表番号】")
                    If wText <> "" Then
                        wText = fc_GetElement(aSet1, "(11)【公表番号】")
                        wText = fc_GetOuterString(wText, "（", "）")
                        wText = StrConv(wText, VbStrConv.Narrow)
                        wText = fc_FormatNum(wText)
                        gid = gid & "【公報番号】" & wText

                        sDanName = wText  '''公表番号.
                        wText = fc_GetElement(aSet1, "(43)【公表日】")
                        wText = fc_GetOuterString(wText, "（", "）")
                        wText = StrConv(wText, VbStrConv.Narrow)
                        wText = fc_ConvDate(wText)
                        gid = gid & "　（" & wText & "）" & vbCrLf
                        sDanName = sDanName + "　（" & wText & "）"
                    Else
                        wText = fc_GetElement(aSet1, "(11)【公告番号】")
                        If wText <> "" Then
                            wText = fc_GetElement(aSet1, "(11)【公告番号】")
                            wText = fc_GetOuterString(wText, "（", "）")
                            wText = StrConv(wText, VbStrConv.Narrow)
                            wText = fc_FormatNum(wText)
                            gid = gid & "【公報番号】" & wText

                            sDanName = wText  '''公告番号.
                            wText = fc_GetElement(aSet1, "(44)【公告日】")
                            wText = fc_GetOuterString(wText, "（", "）")
                            wText = StrConv(wText, VbStrConv.Narrow)
                            wText = fc_ConvDate(wText)
                            gid = gid & "　（" & wText & "）" & vbCrLf
                            sDanName = sDanName + "　（" & wText & "）"
                        Else
                            subErrMsg_SetText("データ異常があります:番号形式が、公開番号/公表番号/公告番号のいずれでもない" & vbCrLf)
                        End If
                    End If
                End If
            ElseIf txt_state = 10 Then
                '登録実用新案の時
                wText = fc_GetElement(aSet1, "(11)【登録番号】")
                If wText <> "" Then
                    wText = fc_GetInnerString(wText, "第", "号")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    ichinm = CInt(wText)
                    sDanName = "実用" & ichinm.ToString("0000000")

                    wText = fc_GetElement(aSet1, "(45)【発行日】")
                    If wText = "" Then
                        MsgBox("発行日がありません。", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)

                    sDanName = sDanName + "　（" & wText & "）"
                    gid = gid & "【公報番号】" & sDanName & vbCrLf
                Else
                    wText = fc_GetElement(aSet1, "(11)【公告番号】")
                    If wText = "" Then
                        MsgBox("想定外のエラーです(実用新案公告でも特許公報でもない)", vbCritical + vbMsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_FormatNum(wText)
                    gid = gid & "【公報番号】" & wText

                    sDanName = wText  '''公告番号.
                    wText = fc_GetElement(aSet1, "(24)(44)【公告日】")
                    If wText = "" Then
                        MsgBox("公告日がありません", vbInformation + vbMsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                    sDanName = sDanName + "　（" & wText & "）"
                End If
                ' Only state 10 adds the earlier (65) publication number to the full-text header.
                wText = fc_GetElement(aSet1, "(65)【公開番号】")
                If wText <> "" Then
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_FormatNum(wText)
                    gid = gid & "【公開・公表番号】" & wText
                    wText = fc_GetElement(aSet1, "(43)【公開日】")
                    If wText = "" Then
                        MsgBox("エラーがあります:公開日がない", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                    End If
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    ' Only the part before the first LF is passed to fc_ConvDate. A date followed
                    ' by another line keeps just its first line.
                    astartpos = InStr(wText, vbLf) 'トラップ付
                    If astartpos <> 0 Then
                        wText = Mid(wText, 1, astartpos - 1)
                    End If
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                End If
            ElseIf txt_state = STATE20_Watch Then
                '再公表特許
                wText = fc_GetElement(aSet1, "(11)【国際公開番号】")
                ' The international publication number is first cut with LF on both sides and then
                ' with the fullwidth parentheses, and only after that narrowed and formatted.
                wText = fc_GetOuterString(wText, vbLf, vbLf)
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_FormatNum(wText)

                gid = gid & "【公報番号】" & wText
                sDanName = wText  '''国際公開番号
                wText = fc_GetElement(aSet1, "(43)【国際公開日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
                sDanName = sDanName + "　（" & wText & "）"
            Else
                subErrMsg_SetText("異常データがあります:公報種別が規定外です" & vbCrLf)
            End If
            '考案、発明
            If txt_state = 10 Or txt_state = LIST_COL_SHUDAY Or txt_state = LIST_COL_SHUNO Then
                sShuryo = "(54)【考案の名称】"
            Else
                sShuryo = "(54)【発明の名称】"
            End If

            ' wText holds this title until the summary and bibliographic views print it. Between
            ' here and those lines, no step may put anything else into wText.
            wText = fc_GetElement(aSet1, sShuryo)
            gid = gid & "【発明等の名称】" & wText & vbCrLf

            '出願人・権利者
            If txt_state = 0 Then
                '特許公報は(73)で得る
                sShuryo = "(73)【特許権者】"
            ElseIf txt_state = 1 Or txt_state = 2 Then
                ' Every state except 0 and 10 reads applicants from (71)【出願人】. States 0 and 10
                ' read the (73) right-holder headings.
                sShuryo = "(71)【出願人】"
            ElseIf txt_state = 10 Then
                '登録実用新案公報は(73)で得る
                sShuryo = "(73)【実用新案権者】"
            ElseIf txt_state = LIST_COL_SHUDAY Or txt_state = LIST_COL_SHUNO Then
                sShuryo = "(71)【出願人】"
            ElseIf txt_state = STATE20_Watch Then
                sShuryo = "(71)【出願人】"
            Else
                sShuryo = "(71)【出願人】"
                If aSet1 <> "" Then
                    subErrMsg_SetText("エラーがあります:公報種別が規定外です" & vbCrLf)
                End If
            End If

            ' tmpTxt is a copy of the BIJ section that the loop cuts down as it goes. aSet1 itself
            ' stays whole for the single-heading lookups below.
            tmpTxt = aSet1
            sSET = ""
            sSET_KEY = ""

            ' Each pass cuts tmpTxt past the heading just matched, using fc_GetInnerStringStart(),
            ' so the next call finds the next applicant. The loop ends at the first entry without
            ' 【氏名又は名称】.
            Do
                tName = fc_GetElement(tmpTxt, sShuryo)
                tmpTxt = Mid(tmpTxt, fc_GetInnerStringStart() + Len(sShuryo))
                wSTR = fc_GetInnerString(tName, "【氏名又は名称】", vbCrLf)
                If wSTR <> "" Then
                    ' sSET gives the single-line " ; " list for the full text and summary views.
                    ' sSET_KEY gives name and address lines, with the address indented by a
                    ' fullwidth space, for the bibliographic view.
                    If sSET <> "" Then sSET = sSET & " ; "
                    sSET = sSET & wSTR
                    sSET_KEY = sSET_KEY & wSTR & vbCrLf
                    ' The address line is added even when it is empty, so each applicant always
                    ' takes up two lines in sSET_KEY.
                    wSTR = fc_GetInnerString(tName, "【住所又は居所】", vbCrLf)
                    sSET_KEY = sSET_KEY & "　" & wSTR & vbCrLf
                End If
            Loop While wSTR <> ""
            ' sTxtPat_PersonAp is kept outside this method, and the summary view reuses it.
            ' sTxtPat_PersonApKey is local and only feeds the bibliographic view.
            sTxtPat_PersonApKey = sSET_KEY
            sTxtPat_PersonAp = sSET
            gid = gid & "【出願人・権利者】" & sSET
            gid = gid & vbCrLf
            gid = gid & vbCrLf
            ' At this point gid holds the number, title and applicant lines of the full text. The
            ' formatted claims come next.
            gid = gid & "【請求の範囲】" & vbCrLf

            '請求の範囲
            aSet3 = Replace(aSet3, vbLf, vbCrLf)
            ' Image, external-character and font handling run while the tags are still present.
            ' fc_DelSgmlTag comes only after these steps.
            aSet3 = fc_ConvImgTag(aSet3)
            aSet3 = fc_ConvGaiji(aSet3)
            aSet3 = fc_ConvFont(aSet3)
            ' The claims block runs from the end of the claims heading up to the next line that
            ' starts with "(54)【".
            sSET = fc_GetInnerString(aSet3, "請求の範囲】", vbCrLf & "(54)【")
            ' The rest of the heading line, up to and including its first CRLF, is dropped. If
            ' there is no CRLF, InStr gives 0 and Mid starts at character 3.
            sSET = Mid(sSET, InStr(sSET, vbCrLf) + Len(vbCrLf))
            sSET = fc_DelSgmlTag(sSET)
            '###請求の範囲がないのはデータとしてあり得ないが現状ままある
            If sSET = "" Then
                If aSet1 <> "" Then subErrMsg_SetText("【請求の範囲】がありません" & vbCrLf)
            End If

            ' Claim headings with plain ASCII numbers are widened to fullwidth. The line-break
            ' step below only searches for fullwidth numbers.
            If InStr(sSET, "【請求項1") > 0 Then

                For i = iTxtPat_ClaimCount - 1 To 0 Step -1
                    sSET = System.Text.RegularExpressions.Regex.Replace(sSET, "【請求項" & StrConv(CStr(i + 1), VbStrConv.Narrow) & "】", "【請求項" & StrConv(CStr(i + 1), VbStrConv.Wide) & "】")
                Next i
            ElseIf InStr(sSET, "【請求項１") = 0 Then

                For i = iTxtPat_ClaimCount - 1 To 0 Step -1
                Next i
            End If

            ' The claims text sSET is already built at this point, so cancelling here only adds
            ' the omission notices.
            If Me.Check_EscKey("強制終了しました。", 0) = 1 Then
                aSDO_BIJ = ""
                aSet1 = ""
                aSet2 = ""
                aSet3 = "※長文削除※"
                aSet4 = ""
                aSet5 = ""
                fTooLong = True
            End If
            '改行。
            For i = iTxtPat_ClaimCount - 1 To 0 Step -1
                ' Each heading is given its own paragraph. For example, "【請求項２】" becomes CRLF,
                ' space, CRLF, "【請求項２】", CRLF, CRLF. The lone-space line is then kept by the
                ' marker step below.
                sSET = Replace(sSET, "【請求項" & StrConv(CStr(i + 1), VbStrConv.Wide) & "】", vbCrLf & " " & vbCrLf & "【請求項" & StrConv(CStr(i + 1), VbStrConv.Wide) & "】" & vbCrLf & vbCrLf)
            Next
            '頭の余計な空白を取る
            sSET = Replace(sSET, " " & vbCrLf & "【請求項１】", "【請求項１】")
            ' These two steps turn both CRLF and a bare LF into exactly one CRLF, so every later
            ' Replace can match on vbCrLf alone.
            sSET = Replace(sSET, vbCrLf, vbLf)
            sSET = Replace(sSET, vbLf, vbCrLf)
            ' Breaks that must stay are swapped for a marker string first. These are breaks before
            ' a space, a parenthesis, a fullwidth digit, 【 or ［, breaks after 】 or ］, and double
            ' breaks. All other CRLFs are then removed, which joins wrapped lines, and the markers
            ' turn back into CRLF. For example, "ABC", CRLF, "DEF" becomes "ABCDEF", while "ABC",
            ' CRLF, "（１）" keeps its break.
            sSET = Replace(sSET, vbCrLf & " ", "㊨§改行§" & " ")
            sSET = Replace(sSET, vbCrLf & "(", "㊨§改行§" & "(")
            sSET = Replace(sSET, vbCrLf & "（", "㊨§改行§" & "（")
            sSET = Replace(sSET, vbCrLf & "０", "㊨§改行§" & "０")
            sSET = Replace(sSET, vbCrLf & "１", "㊨§改行§" & "１")
            sSET = Replace(sSET, vbCrLf & "２", "㊨§改行§" & "２")
            sSET = Replace(sSET, vbCrLf & "３", "㊨§改行§" & "３")
            sSET = Replace(sSET, vbCrLf & "４", "㊨§改行§" & "４")
            sSET = Replace(sSET, vbCrLf & "５", "㊨§改行§" & "５")
            sSET = Replace(sSET, vbCrLf & "６", "㊨§改行§" & "６")
            sSET = Replace(sSET, vbCrLf & "７", "㊨§改行§" & "７")
            sSET = Replace(sSET, vbCrLf & "８", "㊨§改行§" & "８")
            sSET = Replace(sSET, vbCrLf & "９", "㊨§改行§" & "９")
            sSET = Replace(sSET, "】" & vbCrLf, "】㊨§改行§")
            sSET = Replace(sSET, vbCrLf & "【", "㊨§改行§" & "【")
            sSET = Replace(sSET, "］" & vbCrLf, "］㊨§改行§")
            sSET = Replace(sSET, vbCrLf & "［", "㊨§改行§" & "［")
            sSET = Replace(sSET, vbCrLf & vbCrLf, "㊨§改行§" & "㊨§改行§")
            sSET = Replace(sSET, vbCrLf, "")
            sSET = Replace(sSET, "㊨§改行§", vbCrLf)
            ' Tags are stripped only after the joining, so the CRLFs tested above are the raw ones
            ' around the tags.
            sSET = fc_SgmlDel2Line(fc_DelSgmlTag(sSET))
            gid = gid & sSET & vbCrLf
            ' dataT keeps the finished claims text so the summary view can reuse it without
            ' formatting it again.
            dataT = sSET

            ' This compare must match the marker set by the Esc checks exactly.
            If aSet3 = "※長文削除※" Then
                gid = gid & "※※※長文による省略※※※" & vbCrLf
            End If

            gid = gid & vbCrLf & vbCrLf
            ' The description is only added when present. A cancelled run prints a 【詳細な説明】 heading
            ' with the omission notice instead, and a file with no description and no cancel adds
            ' nothing here.
            If aSet4 <> "" Then
                aSet4 = fc_ConvImgTag(aSet4)
                aSet4 = fc_ConvGaiji(aSet4)
                aSet4 = fc_ConvFont(aSet4)
                aSet4 = F_txtVBLF(aSet4)
                gid = gid & fc_SgmlDel2Line(fc_DelSgmlTag(aSet4)) & vbCrLf
            ElseIf fTooLong Then
                gid = gid & vbCrLf
                gid = gid & "【詳細な説明】" & vbCrLf & vbCrLf
                gid = gid & "※※※長文による省略※※※" & vbCrLf
                gid = gid & vbCrLf
            End If

            ' The EDJ section goes through fc_DelXml instead of fc_DelSgmlTag before
            ' fc_SgmlDel2Line.
            gid = gid & fc_SgmlDel2Line(fc_DelXml(aSet11)) & vbCrLf

            ' Figure names are listed two per line: odd entries end with a tab and a space, even
            ' ones with CRLF. Three figures give "No.01:…\t No.02:…\r\nNo.03:…\t ".
            iNo = 0
            For i = 0 To iTxtPic_PicCount - 1
                If sTxtPic_PicName(i) <> "" Then
                    gid = gid & "No." & iTxtPic_PicNo(i).ToString("00") & ":" & sTxtPic_PicName(i)
                    iNo = iNo + 1
                    If iNo Mod 2 = 1 Then
                        gid = gid + vbTab
                        gid = gid & " "
                    Else
                        gid = gid & vbCrLf
                    End If
                End If
            Next i

            ' Amendments are shown with tags stripped. Blank lines and a boxed banner set them
            ' apart from the gazette text.
            aSet6 = fc_ConvGaiji(aSet6)
            aSet6 = fc_ConvFont(aSet6)

            '補正書処理
            If aSet6 <> "" Then
                gid = gid & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                gid = gid & "■■■■■■" & vbCrLf
                gid = gid & "■【補正書】■" & vbCrLf
                gid = gid & "■■■■■■　　※簡易的な表記になります" & vbCrLf
                gid = gid & vbCrLf
                gid = gid & fc_DelSgmlTag(aSet6) & vbCrLf
            End If


            ' The STJ, SRJ and FSJ sections are appended even when empty, and each then adds one
            ' CRLF.
            aSet7 = fc_ConvGaiji(aSet7)
            aSet7 = fc_ConvFont(aSet7)
            gid = gid & fc_DelSgmlTag(aSet7) & vbCrLf

            aSet8 = fc_ConvGaiji(aSet8)
            aSet8 = fc_ConvFont(aSet8)
            gid = gid & fc_DelSgmlTag(aSet8) & vbCrLf


            aSet10 = fc_ConvGaiji(aSet10)
            aSet10 = fc_ConvFont(aSet10)
            gid = gid & fc_DelSgmlTag(aSet10) & vbCrLf

            ' The start and end marker strings are written into the plain text. They are then
            ' swapped inside the RTF for RTF hidden text (\v ... \v0), so the boundaries stay in
            ' the box without showing. The Replace only works if both markers reach the RTF
            ' unchanged, with no characters that RTF escapes.
            RichTextBox1.Text = TEXT_START & gid & TEXT_FINAL
            RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

            ' The summary view is built from scratch and shares only sDanName, the title in wText,
            ' the applicants and the claims in dataT with the full text.
            gid = ""
            gid = gid & "【公報番号】" & sDanName & vbCrLf
            gid = gid & "【発明等の名称】" & wText & vbCrLf
            gid = gid & "【出願人・権利者】" & sTxtPat_PersonAp & vbCrLf
            gid = gid & vbCrLf '空白行
            '要約
            If aSet2 <> "" Then
                gid = gid & "【要約】" & vbCrLf
                wsou = Replace(fc_DelSgmlTag(aSet2), "(57)【要約】", "")
                ' Only one leading LF left behind by removing the heading is dropped.
                If Mid(wsou, 1, Len(vbLf)) = vbLf Then
                    wsou = Mid(wsou, 1 + Len(vbLf))
                End If
                gid = gid & wsou & vbCrLf & vbCrLf
            End If
            gid = gid & "【請求の範囲】" & vbCrLf

            gid = gid & dataT & vbCrLf
            ' The summary and bibliographic views use the same hidden-marker swap as RichTextBox1,
            ' so all three keep the same boundary markers.
            RichTextBox3.Text = TEXT_START & gid & TEXT_FINAL
            RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

            ' The bibliographic view is rebuilt from an empty gid, and the title again comes from
            ' wText.
            gid = ""
            gid = gid & "【公報番号】" & sDanName & vbCrLf
            gid = gid & "【発明等の名称】" & wText & vbCrLf

            ' The applicants appear here as name and indented address lines, starting on the line
            ' after the label.
            gid = gid & "【出願人・権利者】" & vbCrLf & sTxtPat_PersonApKey
            ' Utility-model states read 考案者 headings, and the others read 発明者 headings.
            If txt_state = 10 Or txt_state = LIST_COL_SHUNO Or txt_state = LIST_COL_SHUDAY Then
                '実用新案の場合は考案者です。
                sShuryo = "(72)【考案者】"

            Else
                '特許、再公表の場合は発明者です。
                sShuryo = "(72)【発明者】"
            End If
            sSET = ""
            Do
                ' tmpTxt is not reset to aSet1. The inventor search starts from wherever the
                ' applicant loop left it.
                tName = fc_GetElement(tmpTxt, sShuryo)
                tmpTxt = Mid(tmpTxt, fc_GetInnerStringStart() + Len(sShuryo))
                ' Inventor entries use the 【氏名】 heading, not 【氏名又は名称】. The loop ends at the first
                ' inventor element without it.
                wSTR = fc_GetInnerString(tName, "【氏名】", vbCrLf)
                If wSTR <> "" Then
                    If sSET <> "" Then sSET = sSET & " ; "
                    sSET = sSET & wSTR
                End If
            Loop While wSTR <> ""
            gid = gid & "【発明者・考案者】" & sSET & vbCrLf

            '国際出願
            wText = fc_GetElement(aSet1, "(21)【国際出願番号】")
            If wText <> "" Then
                gid = gid & "【国際出願番号】" & wText
                wText = fc_GetElement(aSet1, "(22)【国際出願日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            End If

            wText = fc_GetElement(aSet1, "(86)【国際出願番号】")
            If wText <> "" Then
                gid = gid & "【国際出願番号】" & wText
                wText = fc_GetElement(aSet1, "(86)(22)【出願日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            End If
            wText = fc_GetElement(aSet1, "(87)【国際公開番号】")
            If wText <> "" Then
                gid = gid & "【国際公開番号】" & wText
                wText = fc_GetElement(aSet1, "(87)【国際公開日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            End If

            ' The (11) international publication number goes through the LF-bounded cut, the same
            ' one used for the state 20 gazette number.
            wText = fc_GetElement(aSet1, "(11)【国際公開番号】")
            If wText <> "" Then
                wText = fc_GetOuterString(wText, vbLf, vbLf)
                gid = gid & "【国際公開番号】" & wText
                wText = fc_GetElement(aSet1, "(43)【国際公開日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            End If
            ' The application number is cut at the first LF and then before the first fullwidth
            ' parenthesis, so "A（B）", LF, "C" becomes "A". Only then is it narrowed.
            wText = fc_GetElement(aSet1, "(21)【出願番号】")
            If wText <> "" Then
                If InStr(wText, vbLf) > 0 Then
                    wText = Mid(wText, 1, InStr(wText, vbLf) - 1)
                End If
                If InStr(wText, "（") > 0 Then
                    wText = Mid(wText, 1, InStr(wText, "（") - 1)
                End If
                wText = StrConv(wText, VbStrConv.Narrow)
                gid = gid & "【出願番号】" & wText
                wText = fc_GetElement(aSet1, "(22)【出願日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            Else
                ' The fallback heading without "(21)" is cut at the first LF only. Its date comes
                ' from the international filing date, and the date is left off when that heading
                ' is absent.
                wText = fc_GetElement(aSet1, "【出願番号】")
                If wText <> "" Then
                    If InStr(wText, vbLf) > 0 Then
                        wText = Mid(wText, 1, InStr(wText, vbLf) - 1)
                    End If
                    gid = gid & "【出願番号】" & wText
                    wText = fc_GetElement(aSet1, "(22)【国際出願日】")
                    If wText <> "" Then
                        wText = fc_GetOuterString(wText, "（", "）")
                        wText = StrConv(wText, VbStrConv.Narrow)
                        wText = fc_ConvDate(wText)
                        gid = gid & "　（" & wText & "）"
                    End If
                    gid = gid & vbCrLf
                End If
            End If
            wText = fc_GetElement(aSet1, "(65)【公開番号】")
            If wText <> "" Then
                wText = fc_GetOuterString(wText, "（", "）")
                ' This (65) number is appended as cut from the parentheses, without the narrowing
                ' and fc_FormatNum used in the full-text header.
                gid = gid & "【公開・公表番号】" & wText
                wText = fc_GetElement(aSet1, "(43)【公開日】")
                wText = fc_GetOuterString(wText, "（", "）")
                wText = StrConv(wText, VbStrConv.Narrow)
                wText = fc_ConvDate(wText)
                gid = gid & "　（" & wText & "）" & vbCrLf
            Else
                wText = fc_GetElement(aSet1, "(65)【公表番号】")
                If wText <> "" Then
                    gid = gid & "【公開・公表番号】" & wText
                    wText = fc_GetElement(aSet1, "(43)【公表日】")
                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                Else
                    ' A state 1 document with no (65) number shows its own number as the
                    ' publication number.
                    If txt_state = 1 Then
                        gid = gid & "【公開・公表番号】" & sDanName & vbCrLf
                    End If
                End If
            End If

            ' A registration or 公告 number line is added only for states 10, 0 and 2, using
            ' sDanName with its date. Other states add no line here.
            If txt_state = 10 Then
                gid = gid & "【登録番号】" & sDanName & vbCrLf
            ElseIf txt_state = 0 Then
                gid = gid & "【登録番号】" & sDanName & vbCrLf
            ElseIf txt_state = 2 Then
                gid = gid & "【公告番号】" & sDanName & vbCrLf
            ElseIf txt_state = 1 Then
            End If

            wText = fc_GetElement(aSet1, "(62)【分割の表示】")

            If wText <> "" Then
                gid = gid & "【分割の表示】" & wText & vbCrLf
            End If

            wText = fc_GetElement(aSet1, "【出願変更の表示】")

            If wText <> "" Then
                gid = gid & "【出願変更の表示】" & wText & vbCrLf
            End If

            '優先権
            tmpTxt = aSet1
            sSET = ""
            sSET_KEY = ""
            sShuryo = "(31)【優先権主張番号】"
            ' tmpTxt advances past each priority number. (33) and (32) are therefore searched from
            ' that number onward, pairing it with the next country and date.
            Do
                tName = fc_GetElement(tmpTxt, sShuryo)
                tmpTxt = Mid(tmpTxt, fc_GetInnerStringStart() + Len(sShuryo))
                If tName <> "" Then
                    ' The country and date are searched in the remaining text after the current
                    ' priority number, so each number is paired with the next (33) and (32)
                    ' entries.
                    sTxtPat_PrioirtyNationList = fc_GetElement(tmpTxt, "(33)【優先権主張国】")
                    sTxtPat_PrioirtyNationList = fc_GetInnerString(sTxtPat_PrioirtyNationList, "（", "）")
                    ' A JP priority shows no country prefix. Any other country code from the
                    ' fullwidth parentheses is put in front of the number.
                    If sTxtPat_PrioirtyNationList = "ＪＰ" Then
                        sTxtPat_PrioirtyNationList = ""
                    End If

                    gid = gid & "【優先権主張番号】" & sTxtPat_PrioirtyNationList & tName

                    wText = fc_GetElement(tmpTxt, "(32)【優先日】")

                    ' A date with no 年 gets one put in front of each fullwidth opening
                    ' parenthesis. This happens before the parentheses are cut and fc_ConvDate
                    ' runs.
                    If InStr(wText, "年") = 0 Then
                        wText = Replace(wText, "（", "年（")
                    End If


                    wText = fc_GetOuterString(wText, "（", "）")
                    wText = StrConv(wText, VbStrConv.Narrow)
                    wText = fc_ConvDate(wText)
                    gid = gid & "　（" & wText & "）" & vbCrLf
                End If
            Loop While tName <> ""


            ' The classification text runs from the heading to the next 【. It is then cut with 第
            ' and 版】 through fc_GetOuterString.
            wText = fc_GetInnerString(aSet1, "(51)【国際特許分類", "【")
            If wText <> "" Then
                wText = fc_GetOuterString(wText, "第", "版】")
                gid = gid & "【Int.Cl.】" & wText
            End If

            ' The heading is matched in fullwidth ＦＩ but labelled in ASCII. The Fターム entry below
            ' is matched and labelled the same way.
            wText = fc_GetInnerString(aSet1, "【ＦＩ】", "【")
            If wText <> "" Then
                wText = Trim(wText)
                gid = gid & "【FI】" & wText
            End If
            wText = fc_GetInnerString(aSet1, "【テーマコード（参考）】", "【")
            If wText <> "" Then
                wText = Trim(wText)
                gid = gid & "【テーマコード】" & wText
            End If
            wText = fc_GetInnerString(aSet1, "【Ｆターム（参考）】", "【")
            If wText <> "" Then
                ' aSet1 was never tag-stripped, so literal closing tags left at the end of these
                ' elements are removed by hand.
                wText = Replace(wText, "</RTI></SDO>", "")
                wText = Trim(wText)
                gid = gid & "【Fターム】" & wText

            End If

            '参考文献
            wText = fc_GetElement(aSet1, "(56)【参考文献】")
            If wText <> "" Then
                wText = Replace(wText, "</RTI></SDO>", "")
                gid = gid & "【参考文献】" & wText & vbCrLf
            End If
            '代理人
            wText = fc_GetElement(aSet1, "(74)【代理人】")
            If wText <> "" Then
                ' The agent text is cut with fc_GetOuterString against the テーマコード and Ｆターム
                ' headings and "<SDO>". The name label is then dropped, and 【弁理士】 plus LF becomes
                ' "(弁理士)" on the same line.
                wText = fc_GetOuterString(wText, "【テーマコード", "<SDO>")
                wText = fc_GetOuterString(wText, "【Ｆターム", "<SDO>")

                wText = Replace(wText, "【氏名又は名称】", "")
                wText = Replace(wText, "</RTI></SDO>", "")
                wText = Replace(wText, "【弁理士】" & vbLf, "(弁理士)")
                gid = gid & "【代理人】" & wText & vbCrLf
            End If

            ' The bibliographic view is filled last, after the full text and the summary.
            RichTextBox2.Text = TEXT_START & gid & TEXT_FINAL
            RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

            '全角設定保持！
            If Me.MenuT_Zenki_ToolStripMenuItem1.Checked = True Then
                '全角フラグを実行
                Call subTxtF_Zenki_On()
            End If

            If Me.MenuT_Juuzoku_ToolStripMenuItem1.Checked = True Then
                Call subTxtF_Indent_Jyuuzoku(30)
            End If

            ' These two calls come after the menu-driven steps on every successful run, whatever
            ' the menu state.
            Call subTxt_Tuki()
            Call subTxt_LineSpace()

            ' The notice form is disposed on both the success path and the error path.
            If FormInfo IsNot Nothing Then
                FormInfo.Hide()
                FormInfo.Dispose()
                FormInfo = Nothing
            End If

            ' Errors collected since subErrMsg_Clear are shown once, at the end.
            If fcErrMsg_ContainsText() Then
                MsgBox(fcErrMsg_GetText(), vbCritical + vbMsgBoxSetForeground)
            End If
        Catch ex As Exception
            ' Any exception, such as a failed CInt or an out-of-range Substring, clears the views.
            MsgBox("エラーが発生しました(ファイルの異常)", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
            ' The Catch clears the views, closes the notice form and leaves any error text
            ' gathered so far unshown.
            Call subTxt_ClearText()
            If FormInfo IsNot Nothing Then
                FormInfo.Hide()
                FormInfo.Dispose()
                FormInfo = Nothing
            End If
        End Try

    End Sub

End Class
