' Converts the bracketed section labels of patent text between Japanese and English, and reads one
' Japanese patent gazette XML document into the form's sTxtPat_ fields. The two translate
' functions are plain chains of string replacements, so the order of the replacements decides how
' overlapping labels resolve. subTxt_XmlToEco loads the XML and works out the gazette kind (iSort)
' from the kind element, or from a "WO" document number when kind is missing. That kind then
' chooses which nodes supply the registration, publication and application numbers, and which
' format they get. The fields are assigned in sequence, so a failure part way through leaves the
' earlier fields updated and the later ones unchanged.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Xml


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '============================================================================
    '特許公報XML用の変数
    '============================================================================

    '------------------------------------------------------------
    ' 英語和訳モジュール
    '------------------------------------------------------------
    Function fTxt_EnglishTranslate(ByVal sText As String)

        ' Each Replace works on the result of the one before, so a label is replaced wherever it
        ' occurs in the text, and text that has no labels comes back unchanged.
        sText = Replace(sText, "【公報番号】", "【PN】")
        sText = Replace(sText, "【発明等の名称】", "【Title】")
        sText = Replace(sText, "【出願人・権利者】", "【Applicant】")
        sText = Replace(sText, "【請求の範囲】", "【Claims】")
        sText = Replace(sText, "【請求項数】", "【Number of claims】")
        ' This prefix replacement must come after 【請求項数】, or that label would become 【Claim 数】.
        ' Numbered claims keep their number: 【請求項3】 becomes 【Claim 3】.
        sText = Replace(sText, "【請求項", "【Claim ")
        sText = Replace(sText, "【要約】", "【Abstract】")
        sText = Replace(sText, "【発明者】", "【Inventor】")
        sText = Replace(sText, "【発明の詳細な説明】", "【Description】")

        sText = Replace(sText, "【出願番号】", "【Appl. No.】")
        ' 【公開番号】 becomes 【Prior Publication data】, which fTxt_JapaneseTranslate maps back to
        ' 【関連公開番号】. For this label the two functions are therefore not exact inverses.
        sText = Replace(sText, "【公開番号】", "【Prior Publication data】")
        sText = Replace(sText, "【国際公開番号】", "【Pct Pub. No.】")
        sText = Replace(sText, "【登録番号】", "【Pat. No.】")
        sText = Replace(sText, "【優先権】", "【Priority data】")
        sText = Replace(sText, "【国際出願番号】", "【Pct Appl. No.】")
        sText = Replace(sText, "【仮出願】", "【Provisional Appl. No.】")
        sText = Replace(sText, "【継続出願】", "【Continuation】")
        sText = Replace(sText, "【一部継続出願】", "【Continuation in part】")
        sText = Replace(sText, "【分割出願】", "【Division】")

        sText = Replace(sText, "【国際特許分類】", "【Int.Cl.】")
        sText = Replace(sText, "【引用】", "【Citation】")
        sText = Replace(sText, "【被引用】", "【Foward Citation】")

        sText = Replace(sText, "【主審査官】", "【Primary Examiner】")
        sText = Replace(sText, "【副審査官】", "【Assistant Examiner】")
        sText = Replace(sText, "【代理人】", "【Agent】")
        sText = Replace(sText, "【延長日数】", "【Term Extension】") '2012.06.30

        Return (sText)

    End Function

    '------------------------------------------------------------
    ' 日本語和訳モジュール
    '
    ' 入力:ByVal sText As String  ..英語一般文字列
    '
    ' 出力:Return (sText)  .....日本語一般文字列
    '
    '------------------------------------------------------------
    Function fTxt_JapaneseTranslate(ByVal sText As String)
        ' This is the reverse of fTxt_EnglishTranslate, again as an ordered chain of literal
        ' replacements. Each English label includes its closing bracket, so 【Claims】 and
        ' 【Continuation】 cannot match inside 【Claim 1】 or 【Continuation in part】.
        sText = Replace(sText, "【PN】", "【公報番号】")
        sText = Replace(sText, "【Title】", "【発明等の名称】")
        sText = Replace(sText, "【Applicant】", "【出願人・権利者】")
        sText = Replace(sText, "【Claims】", "【請求の範囲】")
        sText = Replace(sText, "【Number of claims】", "【請求項数】") '2012.06.30
        ' The trailing space is part of the match, so 【Claim 12】 becomes 【請求項12】 and the earlier
        ' 【Claims】 label is not touched.
        sText = Replace(sText, "【Claim ", "【請求項")
        sText = Replace(sText, "【Abstract】", "【要約】")
        sText = Replace(sText, "【Inventor】", "【発明者】")
        sText = Replace(sText, "【Description】", "【発明の詳細な説明】")

        sText = Replace(sText, "【Appl. No.】", "【出願番号】")
        ' 【Pub. No.】 has no source in fTxt_EnglishTranslate, so it is converted only when it
        ' appears in text produced elsewhere.
        sText = Replace(sText, "【Pub. No.】", "【公開番号】")
        sText = Replace(sText, "【Prior Publication data】", "【関連公開番号】")
        sText = Replace(sText, "【Pct Pub. No.】", "【国際公開番号】")
        sText = Replace(sText, "【Pat. No.】", "【登録番号】")
        sText = Replace(sText, "【Priority data】", "【優先権】")
        sText = Replace(sText, "【Pct Appl. No.】", "【国際出願番号】")
        sText = Replace(sText, "【Provisional Appl. No.】", "【仮出願】")
        sText = Replace(sText, "【Continuation】", "【継続出願】")
        sText = Replace(sText, "【Continuation in part】", "【一部継続出願】")
        sText = Replace(sText, "【Division】", "【分割出願】")

        sText = Replace(sText, "【Int.Cl.】", "【国際特許分類】")
        sText = Replace(sText, "【Citation】", "【引用】")
        sText = Replace(sText, "【Foward Citation】", "【被引用】")

        sText = Replace(sText, "【Primary Examiner】", "【主審査官】")
        sText = Replace(sText, "【Assistant Examiner】", "【副審査官】")
        sText = Replace(sText, "【Agent】", "【代理人】")
        sText = Replace(sText, "【Term Extension】", "【延長日数】") '2012.06.30
        Return (sText)
    End Function


    '--------------------------------------------
    '【機能】'公報XMLから公報の情報を取り出して格納するルーチン
    '【引数】'aDat      : 公報のXMLデータ
    '        'aPN       : 格納する公報の番号
    '【戻値】'なし
    '----(Start)------------------------------------------------------
    ' 命名規則
    '
    'iTxtPat_ClaimCount = 請求項の数
    'sTxtPat_Claim(X)   = 請求項
    'sTxtPat_Abstract   = 要約
    'sTxtPat_Sort       = 公報種別(kind)
    'sTxtPat_Title      = 発明の名称
    'sTxtPat_PersonAp   = 出願人
    'sTxtPat_DateAp     = 出願日
    'sTxtPat_NumAp      = 出願番号
    'sTxtPat_RegDay     = 登録日
    'sTxtPat_RegNo      = 登録番号
    'sTxtPat_KouDay     = 公知日
    'sTxtPat_KouNo      = 公知番号
    'sTxtPat_IPC        = IPC情報
    'sTxtPat_FI         = FI情報
    'sTxtPat_FTerm      = Fターム情報
    '----(End)--------------------------------------------------------
    '------------------------------------------------------
    'subTxt_XmlToEco: XMLからPN必要情報を入手する
    '
    '入力:ByRef aDat As String  ロード、セーブしたXMLデータ
    '     ByRef aPN As String   パテントナンバーデータ
    '
    '出力: フォームの変数
    '
    '        sTxtPat_Abstract : 要約
    '        sTxtPat_Sort     : 公開 公表 登録 の種別
    '        sTxtPat_RegNo    : 登録番号　特許0000000
    '        sTxtPat_FI       : FI情報　G06F3/041;601
    '------------------------------------------------------
    Private Sub subTxt_XmlToEco(ByRef aDat As String, ByRef aPN As String)
        Dim Factory As XmlDocument
        Dim xmlP As System.Xml.XmlNode
        Dim i, m, n, p, iSort, iKouKoku As Integer   '汎用変数(For文用　他）
        Dim xmlNodes As XmlNodeList '汎用ノード変数(XPathにより同じ階層のノードをリストにする）

        Dim sSort As String '公報種別(判定用)
        Dim xmlChild As System.Xml.XmlNode
        Try
            Factory = New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities that the gazette
            ' XML may reference.
            Factory.XmlResolver = Nothing
            ' aDat is prepared by subTxt_XmlDel before parsing. It is passed ByRef, so whatever
            ' that call leaves in aDat is what gets loaded.
            subTxt_XmlDel(aDat)
            Factory.LoadXml(aDat)
            xmlP = Factory.SelectSingleNode("/jp-official-gazette")
            ' If the root is not jp-official-gazette, nothing is assigned and every sTxtPat_ field
            ' keeps its value from the previous document.
            If xmlP Is Nothing Then
                MsgBox("指定外形式のXMLファイルがあります。" & vbCrLf & "PN:" & aPN, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, )
                Exit Sub
            End If


            'ここで請求項（クレーム）の個数の取得
            iTxtPat_ClaimCount = Factory.SelectNodes("/jp-official-gazette/claims/claim").Count
            ' ReDim with the count as upper bound gives count+1 slots (0..count). Only 0..count-1
            ' are filled, so with 3 claims sTxtPat_Claim(3) stays Nothing.
            ReDim sTxtPat_Claim(iTxtPat_ClaimCount)
            '請求項を配列に格納する
            For i = 0 To iTxtPat_ClaimCount - 1
                ' XPath positions start at 1, so array slot i holds claim[i+1]. InnerText drops
                ' all markup inside the claim.
                sTxtPat_Claim(i) = Factory.SelectSingleNode("/jp-official-gazette/claims/claim" & "[" & (i + 1) & "]").InnerText

            Next

            '要約文
            xmlP = Factory.SelectSingleNode("/jp-official-gazette/abstract")
            If Not xmlP Is Nothing Then
                sTxtPat_Abstract = xmlP.InnerText
            Else
                sTxtPat_Abstract = "" '要約が無い場合
            End If


            '公開　公表　登録の判定(国際公開 わからない）
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind")
            ' Count is used as a Boolean, and any non-zero count reads as True. Only the first
            ' kind node's text is stored; "※不明" marks its absence for display.
            If xmlNodes.Count Then
                sTxtPat_Sort = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind").InnerText
            Else
                sTxtPat_Sort = "※不明"
            End If

            '発明の名称
            sTxtPat_Title = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/invention-title").InnerText

            '出願人とその情報
            sTxtPat_PersonAp = ""
            ' Every applicant name is concatenated with a trailing space, so two names give "A B "
            ' and no applicants give "".
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/parties/jp_applicants-agents-article/jp_applicants-agents/applicant/addressbook/name")
            For Each xmlP In xmlNodes
                sTxtPat_PersonAp = sTxtPat_PersonAp & xmlP.InnerText & " "
            Next

            '公報種別と種別判定の開始
            'kind要素が無い場合は、公報番号の先頭2文字が"WO"かどうかで再公表と判定する

            xmlP = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind")
            If Not xmlP Is Nothing Then
                'kind要素がある場合
                sSort = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind").InnerText
            Else
                xmlP = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number")
                ' If doc-number is also missing, xmlP is Nothing and the InnerText call throws,
                ' which sends control to the Catch block.
                If Mid(xmlP.InnerText, 1, 2) = "WO" Then
                    sSort = "再公表"
                Else
                    MsgBox("公報種別のデータがありません" & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, )
                    sSort = ""
                End If

            End If

            '種別判定 0=特許 1=公開・公表特許 10=登録実用 11=公開実用 20=再公表
            'この判定によって　データ処理の１部が変わる

            If Mid(sSort, 1, Len("特許公報")) = "特許公報" Then
                ' Kinds are matched by prefix, so any kind text that begins with one of these
                ' labels is accepted. Mid returns the whole shorter string when the kind is
                ' shorter than the label, so a short kind simply fails the comparison.
                iSort = 0 '特許公報
            ElseIf Mid(sSort, 1, Len("公開特許公報")) = "公開特許公報" Then
                iSort = 1 '公開・公表特許
                ' iKouKoku is read only when iSort is 1, to choose between the 特開 and 特表 prefixes.
                ' For other kinds it keeps its default of 0.
                iKouKoku = 1 '特開
            ElseIf Mid(sSort, 1, Len("公表特許公報")) = "公表特許公報" Then
                iSort = 1 '公開・公表特許
                iKouKoku = 2 '特表
            ElseIf Mid(sSort, 1, Len("登録実用新案公報")) = "登録実用新案公報" Then
                iSort = 10
            ElseIf Mid(sSort, 1, Len("公開実用新案公報")) = "公開実用新案公報" Then
                iSort = 11
            ElseIf sSort = "再公表" Then
                iSort = 20
            Else
                ' An unknown or empty kind matches none of the kind branches below, so
                ' RegNo and KouNo stay "" and the application number is kept as is.
                MsgBox("エラーがあります:公報種別が判定できません" & vbCrLf & "公報番号:" & aPN, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, )
                iSort = -1
            End If
            '--以下登録・公開などデータの初期化

            sTxtPat_RegNo = "" '変数初期化
            sTxtPat_RegDay = "" '変数初期化
            If iSort = 0 Or iSort = 10 Then
                sTxtPat_RegNo = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number").InnerText
                If iSort = 0 Then
                    ' The custom numeric format copies the kanji literally and pads the number to
                    ' 7 digits, so 123 becomes 特許0000123 and 1234567 becomes 特許1234567. Text that
                    ' is not numeric makes CInt throw.
                    sTxtPat_RegNo = CInt(sTxtPat_RegNo).ToString("特許0000000")
                Else
                    sTxtPat_RegNo = CInt(sTxtPat_RegNo).ToString("実用0000000")
                End If
                sTxtPat_RegDay = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/date").InnerText
                ' A date of 20120630 becomes 2012/06/30, because "/" is a literal in numeric
                ' format strings.
                sTxtPat_RegDay = CInt(sTxtPat_RegDay).ToString("0000/00/00")

            ElseIf iSort = 1 Or iSort = 11 Then
                ' For published applications, a registration number exists only if the XML has a
                ' printed-with-grant entry. Without one, RegNo and RegDay stay "".
                xmlChild = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/dates-of-public-availability/printed-with-grant/document-id/doc-number")
                If Not xmlChild Is Nothing Then
                    If iSort = 1 Then
                        sTxtPat_RegNo = CInt(xmlChild.InnerText).ToString("特許0000000")
                    Else
                        sTxtPat_RegNo = CInt(xmlChild.InnerText).ToString("実用0000000")

                    End If
                    sTxtPat_RegDay = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/dates-of-public-availability/printed-with-grant/document-id/date").InnerText
                    sTxtPat_RegDay = CInt(sTxtPat_RegDay).ToString("0000/00/00")
                End If
            End If

            sTxtPat_KouNo = ""
            sTxtPat_KouDay = ""
            ' Publication number and date come from the document's own publication-reference for
            ' 特開/特表 (1), 実開 (11) and 再公表 (20) documents. For granted patents (0) they come from
            ' the earlier publication recorded in the XML instead.
            If iSort = 1 Or iSort = 1 Or iSort = 20 Or iSort = 11 Then
                sTxtPat_KouNo = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number").InnerText
                If iSort = 1 Then
                    If iKouKoku = 1 Then
                        sTxtPat_KouNo = subTxt_FormatPN("特開", sTxtPat_KouNo)
                    Else
                        sTxtPat_KouNo = subTxt_FormatPN("特表", sTxtPat_KouNo)
                    End If
                ElseIf iSort = 20 Then
                    ' For a 再公表 document the doc-number text is kept unformatted.
                    sTxtPat_KouNo = sTxtPat_KouNo '再公表
                Else
                    sTxtPat_KouNo = subTxt_FormatPN("実開", sTxtPat_KouNo)
                End If
                sTxtPat_KouDay = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/date").InnerText
                sTxtPat_KouDay = CInt(sTxtPat_KouDay).ToString("0000/00/00")

            ElseIf iSort = 0 Then
                '先行文献(公開)データがあるか
                If Not Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id/doc-number") Is Nothing Then
                    sTxtPat_KouNo = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id/doc-number").InnerText
                    ' The value is read as year×1000000 + serial. Serials below 500000 are treated
                    ' as 特開 and those from 500000 up as 特表. For example, 2005123456 has serial
                    ' 123456, so it goes to subTxt_FormatPN with 特開.
                    If Val(sTxtPat_KouNo) > 2000000000 Then
                        If Val(sTxtPat_KouNo) Mod 1000000 < 500000 Then
                            sTxtPat_KouNo = subTxt_FormatPN("特開", sTxtPat_KouNo)
                        Else
                            sTxtPat_KouNo = subTxt_FormatPN("特表", sTxtPat_KouNo)
                        End If
                    ElseIf Val(sTxtPat_KouNo) > 1989000000 Then
                        If Val(sTxtPat_KouNo) Mod 1000000 < 500000 Then
                            ' The Heisei year is the Gregorian year minus 1988. For example,
                            ' 1995012345 gives year 7 and serial 012345, formatted as
                            ' 特開平07-012345.
                            sTxtPat_KouNo = CInt(Int(Val(sTxtPat_KouNo) / 1000000) - 1988).ToString("特開平00-") & CInt(Val(sTxtPat_KouNo) Mod 1000000).ToString("000000")
                        Else
                            sTxtPat_KouNo = CInt(Int(Val(sTxtPat_KouNo) / 1000000) - 1988).ToString("特表平00-") & CInt(Val(sTxtPat_KouNo) Mod 1000000).ToString("000000")
                        End If
                    Else
                        If Val(sTxtPat_KouNo) Mod 1000000 < 500000 Then
                            ' The Showa year is the Gregorian year minus 1925, so 1985123456 gives
                            ' 特開昭60-123456. Values up to 1989000000 fall into this branch.
                            sTxtPat_KouNo = CInt(Int(Val(sTxtPat_KouNo) / 1000000) - 1925).ToString("特開昭00-") & CInt(Val(sTxtPat_KouNo) Mod 1000000).ToString("000000")
                        Else
                            sTxtPat_KouNo = CInt(Int(Val(sTxtPat_KouNo) / 1000000) - 1925).ToString("特表昭00-") & CInt(Val(sTxtPat_KouNo) Mod 1000000).ToString("000000")
                        End If
                    End If
                    sTxtPat_KouDay = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id/date").InnerText
                    sTxtPat_KouDay = CInt(sTxtPat_KouDay).ToString("0000/00/00")

                ElseIf Not Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-publishing-data/document-id/doc-number") Is Nothing Then
                    sTxtPat_KouNo = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-publishing-data/document-id/doc-number").InnerText
                    ' A hyphen is inserted after the first six characters, so a doc-number of
                    ' 2004123456 becomes 200412-3456.
                    sTxtPat_KouNo = Mid(sTxtPat_KouNo, 1, 6) & "-" & Mid(sTxtPat_KouNo, 7)
                    sTxtPat_KouDay = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-publishing-data/document-id/date").InnerText
                    sTxtPat_KouDay = CInt(sTxtPat_KouDay).ToString("0000/00/00")

                End If
            ElseIf iSort = 10 Then
                sTxtPat_KouNo = ""
                sTxtPat_KouDay = ""
            Else
                sTxtPat_KouNo = ""
                sTxtPat_KouDay = ""
            End If

            'IPC情報
            sTxtPat_IPC = ""
            ' Main IPC entries are joined with " ; ". Each further entry is then appended with its
            ' own leading " ; ".
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/classification-ipc/main-clsf")
            For Each xmlP In xmlNodes
                If sTxtPat_IPC = "" Then
                    sTxtPat_IPC = sTxtPat_IPC & xmlP.InnerText
                Else
                    sTxtPat_IPC = sTxtPat_IPC & " ; " & xmlP.InnerText
                End If
            Next
            ' If there are further-clsf entries but no main-clsf entry, the result begins with " ;
            ' ".
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/classification-ipc/further-clsf")

            For Each xmlP In xmlNodes
                sTxtPat_IPC = sTxtPat_IPC & " ; " & xmlP.InnerText
            Next

            sTxtPat_FI = ""
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/classification-national/main-clsf")
            For Each xmlP In xmlNodes
                If sTxtPat_FI = "" Then
                    sTxtPat_FI = sTxtPat_FI & xmlP.InnerText
                Else
                    sTxtPat_FI = sTxtPat_FI & " ; " & xmlP.InnerText
                End If
            Next
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/classification-national/further-clsf")
            For Each xmlP In xmlNodes
                sTxtPat_FI = sTxtPat_FI & " ; " & xmlP.InnerText
            Next

            '20120522 ここからがFターム要素
            xmlNodes = Factory.SelectNodes("/jp-official-gazette/bibliographic-data/jp_f-term-info/jp_f-term")

            sTxtPat_FTerm = ""

            For Each xmlP In xmlNodes
                If sTxtPat_FTerm = "" Then
                    sTxtPat_FTerm = sTxtPat_FTerm & xmlP.InnerText
                Else
                    sTxtPat_FTerm = sTxtPat_FTerm & " ; " & xmlP.InnerText
                End If
            Next


            '出願番号・出願日
            Dim j As String
            Dim s As Integer
            ' A missing application doc-number throws here, and control goes to the Catch block
            ' with all earlier fields already updated.
            j = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/application-reference/document-id/doc-number").InnerText
            If iSort = 1 Or iSort = 0 Then '特許 -> 特願
                ' CInt works here because Int32 can hold ten-digit numbers up to 2147483647. For
                ' example, 2012123456 is formatted as 特願2012-123456 through literal digits and a
                ' hyphen.
                If CInt(j) > 2000000000 Then
                    sTxtPat_NumAp = CInt(j).ToString("特願0000-000000")
                ElseIf CInt(j) > 1989000000 Then
                    ' Subtracting 1988000000 turns the year into a Heisei year while keeping the
                    ' serial, so 1995012345 becomes 7012345 and then 特願平07-012345.
                    s = CInt(j) - 1988000000
                    sTxtPat_NumAp = CInt(s).ToString("特願平00-000000")
                Else
                    ' Subtracting 1925000000 turns the year into a Showa year, so 1985123456
                    ' becomes 60123456 and then 特願昭60-123456.
                    m = CInt(j) - 1925000000
                    sTxtPat_NumAp = CInt(m).ToString("特願昭00-000000")
                End If
            ElseIf iSort = 11 Or iSort = 10 Then '実用 -> 実願
                If CInt(j) > 2000000000 Then
                    sTxtPat_NumAp = CInt(j).ToString("実願0000-000000")

                ElseIf CInt(j) > 1989000000 Then
                    n = CInt(j) - 1988000000
                    sTxtPat_NumAp = CInt(n).ToString("実願平00-000000")
                Else
                    p = CInt(j) - 1925000000
                    sTxtPat_NumAp = CInt(p).ToString("実願昭00-000000")
                End If
            ElseIf iSort = 20 Then '再公表
                ' 再公表 documents and unrecognised kinds keep the raw doc-number text as their
                ' application number.
                sTxtPat_NumAp = j

            Else
                sTxtPat_NumAp = j
            End If
            sTxtPat_DateAp = Factory.SelectSingleNode("/jp-official-gazette/bibliographic-data/application-reference/document-id/date").InnerText
            ' Val turns the date into a Double before formatting, so 20120630 becomes 2012/06/30.
            ' Non-numeric text becomes 0 instead of throwing.
            sTxtPat_DateAp = Val(sTxtPat_DateAp).ToString("0000/00/00")

            ' The family fields are only reset here. They are not filled from this XML.
            sTxtPat_FamAll = ""
            sTxtPat_FamJp = ""
            sTxtPat_FamElse = ""

        Catch ex As Exception
            ' Any exception, such as a missing required node or non-numeric text in CInt, ends the
            ' routine with this message. Fields assigned before the failure keep their new values,
            ' and the rest keep their old ones.
            MsgBox("エラーが発生しました(ファイルの異常)" & vbCrLf & "PN:" & aPN & " の情報が取得できません。(subTxt_XmlToEco)", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
            Exit Sub
        End Try
    End Sub



End Class
