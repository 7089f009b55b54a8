' Pulls the bibliographic fields of one Japanese patent or utility-model gazette out of SGML text
' and stores them in form-level fields. subTxt_SgmlToEco cuts the document into its SDO BIJ, ABJ
' and CLJ blocks. It strips tags from the claim and abstract blocks and reads every other field
' from the BIJ block by its bracketed heading through fc_GetElement. A numeric pattern code chosen
' from the gazette kind decides which headings supply the applicant, registration and publication
' fields. F_txtVBLF (with F_dellPage) re-joins wrapped text lines, and fc_SgmlDel2Line normalises
' line breaks; both work independently of the extraction.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to 1 on each extraction; the claims array is then sized with ReDim(1), so it has slots 0
    ''' and 1, and only slot 0 is filled.
    ''' </summary>
    Friend iTxtPat_ClaimCount As Int32
    Friend sTxtPat_Claim() As String
    Dim sTxtPat_Abstract As String

    Dim sTxtPat_Sort As String
    Dim sTxtPat_Title As String
    Dim sTxtPat_PersonAp As String
    Dim sTxtPat_DateAp As String
    Dim sTxtPat_NumAp As String
    Dim sTxtPat_RegDay As String
    Dim sTxtPat_RegNo As String
    Dim sTxtPat_KouDay As String
    Dim sTxtPat_KouNo As String
    Dim sTxtPat_IPC As String
    Dim sTxtPat_FI As String
    Dim sTxtPat_FTerm As String
    Dim sTxtPat_FamAll As String
    Dim sTxtPat_FamJp As String
    Dim sTxtPat_FamElse As String

    ''' <summary>
    ''' Each value is a one-based number minus one, giving zero-based column indexes (11, 12, 13,
    ''' 15, 17, 18). SHUDAY and SHUNO are also reused below as pattern codes for utility-model
    ''' kinds.
    ''' </summary>
    Public Const LIST_COL_SHUDAY = 12 - 1
    Public Const LIST_COL_SHUNO = 13 - 1
    Public Const LIST_COL_REGNO = 14 - 1
    Public Const LIST_COL_REGDAY = 16 - 1
    Public Const LIST_COL_IPC = 18 - 1
    Public Const LIST_COL_FI = 19 - 1

    Private Function F_txtVBLF(ByRef sDoc04 As String) As String
        sDoc04 = F_dellPage(sDoc04)

        '置換１
        sDoc04 = Replace(sDoc04, "。" & vbLf, "。@@改行 ")
        sDoc04 = Replace(sDoc04, "、" & vbLf, "、@@改行 ")
        sDoc04 = Replace(sDoc04, ">" & vbLf, ">@@改行 ")

        sDoc04 = Replace(sDoc04, vbLf & "<", "@@改行 <")

        sDoc04 = Replace(sDoc04, "】" & vbLf, "】@@改行 ")
        sDoc04 = Replace(sDoc04, vbLf & "【", "@@改行 【")
        sDoc04 = Replace(sDoc04, "）" & vbLf, "）@@改行 ")
        sDoc04 = Replace(sDoc04, vbLf & "（", "@@改行 （")
        sDoc04 = Replace(sDoc04, vbLf & "  図", "@@改行   図")
        ' A separate mark is used here, and the last replacement of the second pass turns it back
        ' into the line feed and the space.
        sDoc04 = Replace(sDoc04, vbLf & " ", "@@改行_ ")

        ' Any line feed not protected by a mark above is a soft wrap, and removing it joins the
        ' wrapped line to the previous one.
        sDoc04 = Replace(sDoc04, vbLf, "")

        '置換２
        sDoc04 = Replace(sDoc04, "。@@改行 ", "。" & vbLf & vbLf)
        sDoc04 = Replace(sDoc04, "、@@改行 ", "、" & vbLf)
        sDoc04 = Replace(sDoc04, ">@@改行 ", ">" & vbLf)

        sDoc04 = Replace(sDoc04, "@@改行 <", vbLf & "<")

        sDoc04 = Replace(sDoc04, "】@@改行 ", "】" & vbLf)
        sDoc04 = Replace(sDoc04, "@@改行 【", vbLf & "【")
        sDoc04 = Replace(sDoc04, "）@@改行 ", "）" & vbLf)
        sDoc04 = Replace(sDoc04, "@@改行 （", vbLf & "（")
        sDoc04 = Replace(sDoc04, "@@改行   図", vbLf & "  図")
        sDoc04 = Replace(sDoc04, "@@改行_ ", vbLf & " ")

        F_txtVBLF = sDoc04
    End Function

    ''' <summary>
    ''' Removes each whole &lt;TXF ...&gt; tag, attributes included, up to the first "&gt;".
    ''' </summary>
    Private Function F_dellPage(ByRef sDoc04 As String) As String
        Dim sPat3 As String

        'ページを削除する
        sPat3 = "<TXF[^>]*>"
        F_dellPage = System.Text.RegularExpressions.Regex.Replace(sDoc04, sPat3, "")
    End Function


    '---------------------------------------------
    '   特許　ＳＧＭＬ形式変換
    '   改行2つはそのままで改行1つはコードで表わす
    '
    Private Sub subTxt_SgmlToEco(ByRef aDoc As String, ByRef aPN As String)
        ' Every field is overwritten on each call, so the fields always describe the last document
        ' processed.
        Dim i1 As Int32
        Dim i3 As Int32
        Dim sPtn As Int32
        Dim TxtData As String
        Dim sName As String
        Dim sTmp As String
        Dim sRest As String
        Dim sElem As String


        Dim sKouhou As String
        Dim sKoukai As String
        Dim sIppan As String

        sTmp = aDoc

        ' Removes every <BR> tag before the blocks are searched.
        sTmp = Replace(sTmp, "<BR>", "")

        sKouhou = ""
        sKoukai = ""
        sIppan = ""

        ' InStr positions are one-based. i1 is the position of "</SDO>" counted from the start
        ' tag, so i1 - 1 + 6 is the block length up to and including the end tag. Example: start
        ' at 5 and end tag at relative position 20 give Substring(4, 25). Removing the block makes
        ' the next search see only the remaining text.
        i3 = InStr(sTmp, "<SDO BIJ>")
        If i3 <> 0 Then
            i1 = InStr(Mid(sTmp, i3), "</SDO>")
            sKouhou = sTmp.Substring(i3 - 1, i1 - 1 + Len("</SDO>"))
            sTmp = sTmp.Remove(i3 - 1, i1 - 1 + Len("</SDO>"))
        Else
            ' Only a warning is shown; processing continues with an empty BIJ block.
            MsgBox("エラーがあります:SDO BIJがない" & vbCrLf & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Exclamation Or MsgBoxStyle.ApplicationModal Or MsgBoxStyle.MsgBoxSetForeground)
        End If

        i3 = InStr(sTmp, "<SDO ABJ>")
        If i3 <> 0 Then
            i1 = InStr(Mid(sTmp, i3), "</SDO>")
            sKoukai = sTmp.Substring(i3 - 1, i1 - 1 + Len("</SDO>"))
            sTmp = sTmp.Remove(i3 - 1, i1 - 1 + Len("</SDO>"))
        End If

        i3 = InStr(sTmp, "<SDO CLJ>")
        If i3 <> 0 Then
            i1 = InStr(Mid(sTmp, i3), "</SDO>")
            sIppan = sTmp.Substring(i3 - 1, i1 - 1 + Len("</SDO>"))
            sTmp = sTmp.Remove(i3 - 1, i1 - 1 + Len("</SDO>"))
        End If

        '請求項
        iTxtPat_ClaimCount = 1
        ReDim sTxtPat_Claim(iTxtPat_ClaimCount)
        ' Tags are stripped but the claim text is otherwise kept as found.
        sTxtPat_Claim(0) = fc_DelSgmlTag(sIppan)
        '要約
        sTxtPat_Abstract = fc_DelSgmlTag(sKoukai)

        '掲載種
        sTxtPat_Sort = fc_GetElement(sKouhou, "(12)【公報種別】")
        ' Fallback for documents whose kind heading lacks the "(12)" prefix.
        If sTxtPat_Sort = "" Then
            sTxtPat_Sort = fc_GetElement(sKouhou, "【公報種別】")
        End If
        ' InStr does a substring test, so "特許公報（Ｂ２）" matches here. Codes: 0 for a B gazette with a
        ' registration date, 2 for one without, 1 for published applications, 10 for registered
        ' utility models, the two column constants for other utility-model kinds, and
        ' STATE20_Watch for re-publications. An unknown kind warns and falls back to 1.
        If InStr(sTxtPat_Sort, "特許公報（Ｂ") > 0 Then
            sTmp = fc_GetElement(sKouhou, "(24)【登録日】")
            If sTmp <> "" Then
                sPtn = 0
            Else
                sPtn = 2
            End If
        ElseIf InStr(sTxtPat_Sort, "公開特許公報") > 0 Then
            sPtn = 1
        ElseIf InStr(sTxtPat_Sort, "公表特許公報") > 0 Then
            sPtn = 1
        ElseIf InStr(sTxtPat_Sort, "登録実用新案公報（Ｕ）") > 0 Then
            sPtn = 10
        ElseIf InStr(sTxtPat_Sort, "実用新案登録公報（Ｙ２）") > 0 Then
            sPtn = 10
        ElseIf InStr(sTxtPat_Sort, "実用新案公報（Ｙ２）") > 0 Then
            sPtn = LIST_COL_SHUNO
        ElseIf InStr(sTxtPat_Sort, "公開実用新案公報（Ｕ）") > 0 Then
            sPtn = LIST_COL_SHUDAY
        ElseIf InStr(sTxtPat_Sort, "公表実用新案公報（Ｕ）") > 0 Then
            sPtn = LIST_COL_SHUDAY
        ElseIf InStr(sTxtPat_Sort, "再公表特許（Ａ") > 0 Then
            sPtn = STATE20_Watch
        Else
            sPtn = 1
            MsgBox("エラーがあります:公報種別が指定外となっている SgmlToXml" & vbCrLf & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal Or MsgBoxStyle.MsgBoxSetForeground)
        End If

        '出願番号
        If sPtn <> STATE20_Watch Then
            ' Re-publications carry the international application number and date instead of the
            ' domestic ones.
            sTmp = fc_GetElement(sKouhou, "(21)【出願番号】")
        Else
            sTmp = fc_GetElement(sKouhou, "(21)【国際出願番号】")
        End If
        sTmp = fc_GetOuterString(sTmp, "（", "）")
        ' StrConv with vbNarrow turns full-width digits and letters into half-width ones before
        ' formatting.
        sTmp = StrConv(sTmp, vbNarrow) ' 半角化
        sTxtPat_NumAp = fc_FormatNum(sTmp)
        '出願日
        If sPtn <> STATE20_Watch Then
            sTmp = fc_GetElement(sKouhou, "(22)【出願日】")
        Else
            sTmp = fc_GetElement(sKouhou, "(22)【国際出願日】")
        End If
        sTmp = fc_GetOuterString(sTmp, "（", "）")
        sTmp = StrConv(sTmp, vbNarrow) ' 半角化
        sTxtPat_DateAp = fc_ConvDate(sTmp)
        '出願人
        If sPtn = 0 Then
            ' Registered kinds (codes 0 and 10) name the right holder; every other kind uses the
            ' applicant heading.
            sName = "(73)【特許権者】"
        ElseIf sPtn = 1 Or sPtn = 2 Then
            sName = "(71)【出願人】"
        ElseIf sPtn = 10 Then
            sName = "(73)【実用新案権者】"
        ElseIf sPtn = LIST_COL_SHUDAY Or sPtn = LIST_COL_SHUNO Then
            sName = "(71)【出願人】"
        ElseIf sPtn = STATE20_Watch Then
            sName = "(71)【出願人】"
        Else
            sName = "(71)【出願人】"
            MsgBox("エラーがあります:公報種別が指定外に設定されている" & vbCrLf & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal Or MsgBoxStyle.MsgBoxSetForeground)
        End If

        ' Collects all applicant blocks. Each pass reads the next block, then cuts sRest with Mid
        ' from fc_GetInnerStringStart() plus the heading length, so the following pass searches
        ' the remaining text. The loop stops when a name comes back empty. Example: names A, B,
        ' then "" give "A / B".
        sRest = sKouhou
        sTmp = ""
        Do
            sElem = fc_GetElement(sRest, sName)
            sRest = Mid(sRest, fc_GetInnerStringStart() + Len(sName))
            TxtData = fc_GetInnerString(sElem, "【氏名又は名称】", vbCrLf)
            If TxtData <> "" And sTmp <> "" Then
                sTmp = sTmp & " / " & TxtData
            Else
                sTmp = sTmp & TxtData
            End If
        Loop While TxtData <> ""
        sTxtPat_PersonAp = sTmp

        '名称
        sTxtPat_Title = fc_GetElement(sKouhou, "(54)【発明の名称】")
        ' Utility models use the device-name heading instead of the invention-name heading.
        If sTxtPat_Title = "" Then
            sTxtPat_Title = fc_GetElement(sKouhou, "(54)【考案の名称】")
        End If
        '特許の場合
        If sPtn = 0 Then
            '登録日
            sTxtPat_RegDay = fc_GetElement(sKouhou, "(24)【登録日】")
            sTxtPat_RegDay = fc_GetOuterString(sTxtPat_RegDay, "（", "）")
            sTxtPat_RegDay = StrConv(sTxtPat_RegDay, vbNarrow) ' 半角化
            sTxtPat_RegDay = fc_ConvDate(sTxtPat_RegDay)
            '特許番号
            sTxtPat_RegNo = fc_GetElement(sKouhou, "(11)【特許番号】")
            sTxtPat_RegNo = fc_GetOuterString(sTxtPat_RegNo, "（", "）")
            sTxtPat_RegNo = StrConv(sTxtPat_RegNo, vbNarrow) ' 半角化
            ' Mid(s, 2, Len - 2) drops the first and last characters. Example: "第1234567号" (9
            ' characters) gives Mid(s, 2, 7) = "1234567", stored as "特許1234567". The "特許第" form
            ' drops three leading characters and one trailing character the same way.
            If Mid(sTxtPat_RegNo, 1, 1) = "第" Then
                sTxtPat_RegNo = "特許" & Mid(sTxtPat_RegNo, 2, Len(sTxtPat_RegNo) - 2)
            ElseIf Mid(sTxtPat_RegNo, 1, 3) = "特許第" Then
                sTxtPat_RegNo = "特許" & Mid(sTxtPat_RegNo, 4, Len(sTxtPat_RegNo) - 4)
            End If
            sTxtPat_RegNo = fc_FormatNum(sTxtPat_RegNo)
        ElseIf sPtn = 1 Or sPtn = 2 Then
            '登録日
            sTxtPat_RegDay = ""
            '特許番号
            sTxtPat_RegNo = ""
        ElseIf sPtn = 10 Then
            '登録日
            sTxtPat_RegDay = fc_GetElement(sKouhou, "(24)【登録日】")
            sTxtPat_RegDay = fc_GetOuterString(sTxtPat_RegDay, "（", "）")
            sTxtPat_RegDay = StrConv(sTxtPat_RegDay, vbNarrow) ' 半角化
            sTxtPat_RegDay = fc_ConvDate(sTxtPat_RegDay)
            '特許番号
            sTxtPat_RegNo = fc_GetElement(sKouhou, "(11)【登録番号】")
            sTxtPat_RegNo = fc_GetOuterString(sTxtPat_RegNo, "（", "）")
            sTxtPat_RegNo = StrConv(sTxtPat_RegNo, vbNarrow) ' 半角化
            ' Same trimming as for patents, but the result is prefixed with "実用"; both prefix
            ' forms are checked here too.
            If Mid(sTxtPat_RegNo, 1, 1) = "第" Then
                sTxtPat_RegNo = "実用" & Mid(sTxtPat_RegNo, 2, Len(sTxtPat_RegNo) - 2)
            ElseIf Mid(sTxtPat_RegNo, 1, 3) = "特許第" Then
                sTxtPat_RegNo = "実用" & Mid(sTxtPat_RegNo, 4, Len(sTxtPat_RegNo) - 4)
            End If
            sTxtPat_RegNo = fc_FormatNum(sTxtPat_RegNo)
        '2005.04.07 公開実用、公表実用（登録がないのですが）は、登録日、番号はでない
        ElseIf sPtn = LIST_COL_SHUDAY Or sPtn = LIST_COL_SHUNO Then
            '登録日
            sTxtPat_RegDay = ""
            '特許番号
            sTxtPat_RegNo = ""
        '再公表特許
        ElseIf sPtn = STATE20_Watch Then
            sTxtPat_RegDay = ""
            sTxtPat_RegNo = ""
        Else
            sTxtPat_RegDay = ""
            sTxtPat_RegNo = ""
        End If

        '公開公表日
        sTxtPat_KouDay = ""
        sTxtPat_KouNo = ""
        ' Codes 0, 10, 2 and SHUNO read the publication date under heading (43) and the number
        ' under (65). If no (43) date exists, they fall back to the international publication pair
        ' under (87).
        If sPtn = 0 Or sPtn = 10 Or sPtn = 2 Or sPtn = LIST_COL_SHUNO Then
            'B発行の公開番号は　0：65、他は11
            sTmp = fc_GetElement(sKouhou, "(43)【公開日】")
            If sTmp <> "" Then
                sTmp = fc_GetOuterString(sTmp, "（", "）")
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化

                ' Keeps text only up to and including the first line feed, so any continuation
                ' lines do not reach the date conversion.
                i1 = InStr(sTmp, vbLf)
                If i1 <> 0 Then
                    sTmp = Mid(sTmp, 1, i1)
                End If
                sTxtPat_KouDay = fc_ConvDate(sTmp)

                sTmp = fc_GetElement(sKouhou, "(65)【公開番号】")
                sTmp = fc_GetOuterString(sTmp, "（", "）")
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                sTxtPat_KouNo = fc_FormatNum(sTmp)
            Else
                sTmp = fc_GetElement(sKouhou, "(87)【国際公開日】")
                If sTmp <> "" Then
                    sTmp = fc_GetOuterString(sTmp, "（", "）")
                    sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                    sTxtPat_KouDay = fc_ConvDate(sTmp)

                    ' The number is taken up to the line end with fc_GetInnerString, without the
                    ' bracket step used for the date.
                    sTmp = fc_GetInnerString(sKouhou, "(87)【国際公開番号】", vbCrLf)
                    sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                    sTxtPat_KouNo = fc_FormatNum(sTmp)
                End If
            End If
        ElseIf sPtn = 1 Or sPtn = LIST_COL_SHUDAY Then
            'B発行の公開番号は　0：65、他は11
            sTmp = fc_GetElement(sKouhou, "(43)【公開日】")
            ' Codes 1 and SHUDAY try the published date first and the announced date second. The
            ' number is then tried under four headings in turn; if all are empty, a warning is
            ' shown and KouNo is formatted from an empty string.
            If sTmp = "" Then
                sTmp = fc_GetElement(sKouhou, "(43)【公表日】")
            End If
            If sTmp <> "" Then
                sTmp = fc_GetOuterString(sTmp, "（", "）")
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                sTxtPat_KouDay = fc_ConvDate(sTmp)

                sTmp = fc_GetElement(sKouhou, "(11)【公開番号】")
                If sTmp = "" Then
                    sTmp = fc_GetElement(sKouhou, "(65)【公開番号】")
                End If
                If sTmp = "" Then
                    sTmp = fc_GetElement(sKouhou, "(11)【公表番号】")
                End If
                If sTmp = "" Then
                    sTmp = fc_GetElement(sKouhou, "(65)【公表番号】")
                End If
                If sTmp = "" Then
                    MsgBox("エラーがあります:公開番号がありません" & vbCrLf & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal Or MsgBoxStyle.MsgBoxSetForeground)
                End If
                sTmp = fc_GetOuterString(sTmp, "（", "）")
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                sTxtPat_KouNo = fc_FormatNum(sTmp)
            End If
        '再公表特許
        ElseIf sPtn = STATE20_Watch Then
            sTmp = fc_GetElement(sKouhou, "(43)【国際公開日】")
            If sTmp <> "" Then
                sTmp = fc_GetOuterString(sTmp, "（", "）")
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                sTxtPat_KouDay = fc_ConvDate(sTmp)

                ' For re-publications both the date and the number come from the international
                ' publication headings.
                sTmp = fc_GetInnerString(sKouhou, "(11)【国際公開番号】", vbCrLf)
                sTmp = StrConv(sTmp, vbNarrow) ' 半角化
                sTxtPat_KouNo = fc_FormatNum(sTmp)
            End If
        Else
            ' This branch clears only the registration fields; the publication fields keep the
            ' empty values set before the If.
            sTxtPat_RegDay = ""
            sTxtPat_RegNo = ""
        End If

        '国際分類
        sTmp = fc_GetInnerString(sKouhou, "(51)【国際特許分類第", "【")
        ' Takes the text between the IPC heading and the next "【", drops its first three
        ' characters, then joins the lines so the codes read as one line.
        sTmp = Mid(sTmp, 4)
        sTmp = Replace(sTmp, vbLf, "")
        sTxtPat_IPC = Trim$(sTmp)
        'ＦＩ
        sTmp = fc_GetInnerString(sKouhou, "【ＦＩ】", "【")
        ' FI and F-term codes are read the same way, without the leading cut.
        sTmp = Replace(sTmp, vbLf, "")
        sTxtPat_FI = Trim$(sTmp)
        'Ｆターム
        sTmp = fc_GetInnerString(sKouhou, "【Ｆターム（参考）】", "【")
        sTmp = Replace(sTmp, vbLf, "")
        sTxtPat_FTerm = Trim$(sTmp)

        'レンズファミリー
        sTxtPat_FamAll = ""
        ' The family fields are always left empty here.
        sTxtPat_FamJp = ""
        sTxtPat_FamElse = ""
    End Sub


    ' XMLタグを削除する
    Public Function fc_DelXml(ByVal aData As String) As String
        ' Removes every <...> tag, whatever its name.
        Return System.Text.RegularExpressions.Regex.Replace(aData, "<[^>]*>", "")
    End Function
    ' SGMLタグを削除する
    Public Function fc_DelSgmlTag(ByVal aData As String) As String
        ' Nothing passes through unchanged.
        If aData Is Nothing Then
        Else  'タグをカットする
            Dim i As Int32 'ひとつのタグの文字数
            ' Each entry is a tag prefix, and the regex removes from that prefix to the next ">".
            ' Prefixes without a trailing space also match longer names, so "<U" removes any tag
            ' starting with "<U". Tags whose names match no entry stay in the text.
            Dim sWord() As String = {"<SDO", "</SDO", _
            "<DP ", "<TXF ", "<EMI ", "<RTI ", "<GAI ", "<HAN", "</HAN", "<SB", "</SB", "<SP", "</SP", "<U", "</U", "<BAI", "</BAI", "</RTI"}
            For i = 0 To sWord.Count - 1
                aData = System.Text.RegularExpressions.Regex.Replace(aData, sWord(i) & "[^>]*>", "")
            Next
        End If
        Return aData
    End Function

    '注意:この関数はSGMLデータでタグが１行化しているものにのみ対応できる
    '     TXT以外のSGMLデータの改行は行わない
    ' SGMLの改行を2つにする
    Public Function fc_SgmlDel2Line(ByVal aData As String) As String
        ' CRLFs are parked as "<br>" so that only bare LFs become CRLF; the parked breaks are then
        ' restored. A literal "<br>" already in the input also becomes a CRLF.
        aData = Replace(aData, vbCrLf, "<br>")
        aData = Replace(aData, vbLf, vbCrLf)
        aData = Replace(aData, "<br>", vbCrLf)
        ' Each Replace halves non-overlapping CRLF pairs, so two passes reduce runs of up to four
        ' breaks to one. Example: four become two, then one; five become three, then two.
        aData = Replace(aData, vbCrLf & vbCrLf, vbCrLf)
        aData = Replace(aData, vbCrLf & vbCrLf, vbCrLf)
        Return aData
    End Function

    'XMLから文献番号を得る
    Public Function fc_GetElement(ByVal aData As String, ByVal aKeyWord As String) As String
        ' The end marker is CRLF followed by "(", so an element runs until the next line that
        ' opens with a parenthesis, as numbered headings such as "(21)" do.
        Return fc_GetInnerString(aData, aKeyWord, vbCrLf & "(")
    End Function
End Class
