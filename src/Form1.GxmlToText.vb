' Converts a gazette XML document held in a string into three plain-text views: full text with
' claims and description in RichTextBox1, a summary with abstract and claims in RichTextBox3, and
' a bibliographic sheet in RichTextBox2. The Version and 表示項目 elements select one of three
' layouts: STD, JP_SGML, or a fallback that shows only the description under the caller's
' publication number. Claim texts are also kept in sTxtPat_Claim, with their count in
' iTxtPat_ClaimCount, and the claims block built for the first box is reused for the summary. Each
' box's text is wrapped in TEXT_START/TEXT_FINAL markers that become hidden RTF text, and
' subTxt_Tuki and subTxt_LineSpace then run on the filled boxes. A progress form appears for large
' inputs or many claims and is disposed before any box is filled.
Imports System.Text
Imports System.Xml
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Version text of the last converted document. It is kept as a string and always compared
    ''' through Val, so "3" and "3.0" both count as version 3, and non-numeric text counts as 0.
    ''' </summary>
    Public sGxmlVer As String

    'Gxmlから、テキストに変換する
    Private Sub subTxt_GxmlToText(ByRef aDat As String, ByVal aPatNo As String)

        Dim clmEl, xmlEl As Xml.XmlElement
        Dim xmlN As XmlNode
        Dim xmlDoc, xmlDoc2 As XmlDocument
        Dim EventTitle As String
        Dim EventText As String
        Dim EventAP As String

        Dim fi As FormInfo = Nothing

        ' Every path read below without a Nothing check must exist in the document.
        ' SelectSingleNode returns Nothing for a missing node, and reading InnerText from it
        ' throws.
        xmlDoc = New Xml.XmlDocument
        ' With no resolver, external DTDs or entities named in the input are not fetched while
        ' parsing.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(aDat)

        Dim lDatLen As Integer 'データのサイズ
        Dim i As Integer
        ' The size is measured in EUC-JP bytes, not characters. For example, 600000 bytes passes
        ' the 512000 threshold, and the label shows Int(600000/1024) = 585KB because Int truncates
        ' 585.9.
        lDatLen = System.Text.Encoding.GetEncoding("EUC-JP").GetByteCount(aDat)

        If lDatLen > 512000 Then
            'ちょっと時間がかかるので、「処理中」メッセージを
            fi = New FormInfo
            fi.Text = "処理中"
            fi.Label1.Text = vbCrLf & "ファイルが大きいため、時間がかかります。" & vbCrLf & vbCrLf & "ファイルサイズ : " & Int(lDatLen / 1024).ToString & "KB"
            fi.Show()
            ' Lets the progress form paint before the long conversion below blocks the UI thread.
            Application.DoEvents()
        End If

        NoRichTextChange(RichTextBox1)
        NoRichTextChange(RichTextBox2)
        NoRichTextChange(RichTextBox3)

        Dim sDat As String = ""

        ' Documents below version 2 have no 表示項目 element, so they are always treated as STD.
        sGxmlVer = xmlDoc.SelectSingleNode("/JalnoRel-gazette/ファイル情報/Version").InnerText
        If Val(sGxmlVer) >= 2 Then
            sGxmlType = xmlDoc.SelectSingleNode("/JalnoRel-gazette/ファイル情報/表示項目").InnerText
        Else
            sGxmlType = "STD"
        End If

        Dim sPN As String = ""
        Dim sTitle As String = ""
        Dim sApp As String = ""
        Dim sCla As String = ""

        If sGxmlType = "STD" Then


            ' From version 3 the publication number carries its issue date, as "number (date)".
            ' Both branches read the title the same way.
            If Val(sGxmlVer) >= 3 Then
                sPN = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公報番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発行日").InnerText & ")"
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            Else
                sPN = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公報番号").InnerText
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            End If
            sApp = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/権利者").InnerText)
            sDat = ""
            sDat = sDat & "【PN】" & sPN & vbCrLf
            sDat = sDat & "【Title】" & sTitle & vbCrLf
            sDat = sDat & "【Applicant】" & sApp & vbCrLf
            sDat = sDat & vbCrLf

            sCla = ""
            sCla = sCla & "【Claims】" & vbCrLf
            ' The count comes from the 請求項数 element, not from counting nodes. The loop fetches
            ' that many 請求項 elements by position, so the count must not exceed the elements
            ' present. Empty text gives Val 0 and no claims.
            iTxtPat_ClaimCount = Val(xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/請求項数").InnerText)
            sCla = sCla & "【Number of claims】" & iTxtPat_ClaimCount & vbCrLf
            ' The opening sentence before the claims is optional. This node is one of the few that
            ' are checked for Nothing.
            xmlN = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/請求項開始文")
            If Not xmlN Is Nothing Then
                If xmlN.InnerText <> "" Then
                    sCla = sCla & xmlN.InnerText & vbCrLf
                End If
            End If

            ' Above 500 claims, a progress form already opened for the file size is reused and
            ' only its label changes.
            If iTxtPat_ClaimCount > 500 Then
                'ちょっと時間がかかるので、「処理中」メッセージを
                Dim sMsg5 As String = vbCrLf & "請求項が多いので、時間がかかります。" & vbCrLf & vbCrLf & "請求項数 : " & iTxtPat_ClaimCount.ToString
                If fi Is Nothing Then
                    fi = New FormInfo
                    fi.Text = "処理中"
                    fi.Label1.Text = sMsg5
                    fi.Show()
                Else
                    fi.Label1.Text = sMsg5
                End If
            End If

            ' ReDim with the count as upper bound gives count+1 slots. Slots 0 to count-1 hold
            ' claims and the last stays Nothing, so zero claims leaves a single empty slot.
            ReDim sTxtPat_Claim(iTxtPat_ClaimCount)

            For i = 0 To iTxtPat_ClaimCount - 1
                ' XPath positions are 1-based, so loop index i maps to position i+1.
                clmEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/請求項[" & (i + 1) & "]")
                EventText = clmEl.InnerXml
                EventTitle = clmEl.SelectSingleNode("@num").Value
                ' Both spellings of the self-closing break tag become line breaks before the
                ' XML-to-text conversion.
                EventText = Replace(EventText, "<br/>", vbCrLf)
                EventText = Replace(EventText, "<br />", vbCrLf)
                EventText = fc_ConvXmlToText(EventText, 0)
                EventText = fc_ConvGxmlToText(EventText)
                ' The text, already passed through fc_ConvGxmlToText on the line above, goes
                ' through it once more. The stored claim is also what gets appended to the claims
                ' block under its num heading.
                sTxtPat_Claim(i) = fc_ConvGxmlToText(EventText)
                sCla = sCla & "【Claim " & EventTitle & "】" & vbCrLf & sTxtPat_Claim(i) & vbCrLf
                Try
                    ' DoEvents runs at i = 255, 511, and so on, once per 256 claims, to keep the
                    ' window responsive. Any exception it raises is swallowed so the loop goes on.
                    If i Mod 256 = 255 Then Application.DoEvents()
                Catch ex As Exception
                End Try
            Next
            sDat = sDat & sCla
            sDat = sDat & vbCrLf
            sDat = sDat & "【Description】" & vbCrLf

            xmlDoc2 = New XmlDocument
            EventText = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/明細書").InnerXml
            EventText = fc_ConvXmlToText(EventText, 0)
            ' The dummy root gives the converted fragment a single root element, so LoadXml
            ' accepts several top-level nodes or bare text. InnerText then drops any remaining
            ' tags. The converted text must still be well-formed.
            EventText = "<dummy>" & EventText & "</dummy>"
            xmlDoc2.LoadXml(EventText)
            sDat = sDat & fc_ConvGxmlToText(xmlDoc2.InnerText)
            sDat = sDat & vbCrLf
            xmlDoc2.RemoveAll()
            ' Collapses blank lines directly under the Description heading. The longer pattern,
            ' with a line holding one space, must be replaced first. Otherwise the second Replace
            ' would take the two line breaks and leave " " plus a line break behind.
            sDat = Replace(sDat, "【Description】" & vbCrLf & vbCrLf & " " & vbCrLf, "【Description】" & vbCrLf)
            sDat = Replace(sDat, "【Description】" & vbCrLf & vbCrLf, "【Description】" & vbCrLf)

            ' STD disposes the form here. The later check on IsDisposed keeps it from being hidden
            ' again.
            If Not fi Is Nothing Then
                fi.Hide()
                fi.Dispose()
            End If

        ElseIf sGxmlType = "JP_SGML" Then

            sDat = ""
            sDat = sDat & "【公報番号】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公報番号").InnerText & vbCrLf
            sDat = sDat & vbCrLf & vbCrLf

            ' JP_SGML counts the claim nodes actually present. Claim texts are joined with no
            ' heading or separator between them.
            iTxtPat_ClaimCount = xmlDoc.SelectNodes("/JalnoRel-gazette/本文/請求項").Count
            ReDim sTxtPat_Claim(iTxtPat_ClaimCount)
            For i = 0 To iTxtPat_ClaimCount - 1
                clmEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/請求項[" & (i + 1) & "]")
                EventText = clmEl.InnerXml
                EventTitle = clmEl.SelectSingleNode("@num").Value
                EventText = Replace(EventText, "<br/>", vbCrLf)
                EventText = Replace(EventText, "<br />", vbCrLf)
                If bSubscript Then
                    sDat = Replace(sDat, "<sub>", "＠㊦〔")
                    sDat = Replace(sDat, "</sub>", "〕＠㊦")
                    sDat = Replace(sDat, "<sup>", "＠㊤〔")
                    sDat = Replace(sDat, "</sup>", "〕＠㊤")
                Else
                    sDat = Replace(sDat, "<sub>", "")
                    sDat = Replace(sDat, "</sub>", "")
                    sDat = Replace(sDat, "<sup>", "")
                    sDat = Replace(sDat, "</sup>", "")
                End If
                EventText = fc_ConvXmlToText(EventText, 0)
                EventText = fc_ConvGxmlToText(EventText)
                sTxtPat_Claim(i) = fc_ConvGxmlToText(EventText)
                sDat = sDat & sTxtPat_Claim(i)
            Next

            sDat = sDat & vbCrLf
            sDat = sDat & vbCrLf

            xmlDoc2 = New XmlDocument
            EventText = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/明細書").InnerXml
            EventText = fc_ConvXmlToText(EventText, 0)
            EventText = "<dummy>" & EventText & "</dummy>"
            xmlDoc2.LoadXml(EventText)
            sDat = sDat & fc_ConvGxmlToText(xmlDoc2.InnerText)
            sDat = sDat & vbCrLf
            xmlDoc2.RemoveAll()

        Else

            sDat = ""
            ' The fallback layout has no claims. The number shown comes from the caller rather
            ' than the document, followed by a notice that the text is OCR output.
            sDat = sDat & "【公報番号】" & aPatNo & vbCrLf
            sDat = sDat & "≪OCR[特許庁]のため、誤字がある場合もあります≫" & vbCrLf
            sDat = sDat & vbCrLf & vbCrLf

            xmlDoc2 = New XmlDocument
            EventText = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/明細書").InnerXml
            EventText = fc_ConvXmlToText(EventText, 0)
            EventText = "<dummy>" & EventText & "</dummy>"
            xmlDoc2.LoadXml(EventText)
            sDat = sDat & fc_ConvGxmlToText(xmlDoc2.InnerText)
            sDat = sDat & vbCrLf
            xmlDoc2.RemoveAll()

            ' Resets the claim state so nothing from a previous document remains.
            iTxtPat_ClaimCount = 0
            ReDim sTxtPat_Claim(0)

        End If

        If Not fi Is Nothing AndAlso Not fi.IsDisposed Then
            fi.Hide()
            fi.Dispose()
        End If

        ' Sub/sup tags that survive conversion are turned into the marker sequences shown when
        ' bSubscript is set, and dropped otherwise. The same rule is applied to each of the three
        ' views.
        If bSubscript Then
            sDat = Replace(sDat, "<sub>", "＠㊦〔")
            sDat = Replace(sDat, "</sub>", "〕＠㊦")
            sDat = Replace(sDat, "<sup>", "＠㊤〔")
            sDat = Replace(sDat, "</sup>", "〕＠㊤")
        Else
            sDat = Replace(sDat, "<sub>", "")
            sDat = Replace(sDat, "</sub>", "")
            sDat = Replace(sDat, "<sup>", "")
            sDat = Replace(sDat, "</sup>", "")
        End If

        ' The Rtf is read back after assigning Text, and each marker is replaced by a hidden-text
        ' group (\v ... \v0). The delimiters stay in the RTF but are not displayed. The markers
        ' must be text that RTF encodes unchanged, or Replace will not find them.
        RichTextBox1.Text = TEXT_START & sDat & TEXT_FINAL
        RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_START, "\v ....____####@####____....\v0")
        RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

        sDat = ""

        ' The summary view exists only for STD. It reuses sPN, sApp and the claims block sCla from
        ' the first view.
        If sGxmlType = "STD" Then

            sDat = ""
            sDat = sDat & "【PN】" & sPN & vbCrLf

            If Val(sGxmlVer) >= 3 Then
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            Else
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            End If
            sDat = sDat & "【Title】" & sTitle & vbCrLf
            sDat = sDat & "【Applicant】" & sApp & vbCrLf
            sDat = sDat & vbCrLf

            ' The abstract is optional. Without it, the summary goes straight from the header to
            ' the claims.
            xmlN = xmlDoc.SelectSingleNode("/JalnoRel-gazette/本文/要約")
            If Not xmlN Is Nothing Then
                sDat = sDat & "【Abstract】" & fc_ConvGxmlToText(xmlN.InnerText) & vbCrLf
                sDat = sDat & vbCrLf
            End If

            sDat = sDat & sCla & vbCrLf

        Else
            ' sDat was cleared above, so non-STD layouts show just the number and a no-data
            ' notice.
            sDat = sDat & "【公報番号】" & aPatNo & vbCrLf
            sDat = sDat & "≪データはありません≫"
        End If

        If bSubscript Then
            sDat = Replace(sDat, "<sub>", "＠㊦〔")
            sDat = Replace(sDat, "</sub>", "〕＠㊦")
            sDat = Replace(sDat, "<sup>", "＠㊤〔")
            sDat = Replace(sDat, "</sup>", "〕＠㊤")
        Else
            sDat = Replace(sDat, "<sub>", "")
            sDat = Replace(sDat, "</sub>", "")
            sDat = Replace(sDat, "<sup>", "")
            sDat = Replace(sDat, "</sup>", "")
        End If

        RichTextBox3.Text = TEXT_START & sDat & TEXT_FINAL
        RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_START, "\v ....____####@####____....\v0")
        RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

        sDat = ""
        ' The bibliographic view, again only for STD.
        If sGxmlType = "STD" Then

            sDat = ""
            sDat = sDat & "【PN】" & sPN & vbCrLf
            ' Version 3 uses the full title and the applicant address element. A dated field
            ' appears only when its date is non-empty, as "number (date)". The application number
            ' is always shown.
            If Val(sGxmlVer) >= 3 Then
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称全部").InnerText)
                sDat = sDat & "【Title】" & vbCrLf & sTitle & vbCrLf
                sDat = sDat & "【Applicant】" & vbCrLf & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/権利住所等").InnerText & vbCrLf
                sDat = sDat & "【Inventor】" & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明者").InnerText) & vbCrLf

                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際出願日").InnerText <> "" Then
                    sDat = sDat & "【Pct Appl. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際出願番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際出願日").InnerText & ")" & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際公開日").InnerText <> "" Then
                    sDat = sDat & "【Pct Pub. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際公開番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/国際公開日").InnerText & ")" & vbCrLf
                End If
                sDat = sDat & "【Appl. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/出願番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/出願日").InnerText & ")" & vbCrLf
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開日").InnerText <> "" Then
                    sDat = sDat & "【Pub. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開日").InnerText & ")" & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/関連公開日").InnerText <> "" Then
                    sDat = sDat & "【Prior Publication data】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/関連公開番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/関連公開日").InnerText & ")" & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録日").InnerText <> "" Then
                    sDat = sDat & "【Pat. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録日").InnerText & ")" & vbCrLf
                End If
            Else
                ' Below version 3, the 公開 number is labelled 【Prior Publication data】 instead of
                ' 【Pub. No.】.
                sTitle = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
                sDat = sDat & "【Title】" & vbCrLf & sTitle & vbCrLf
                sDat = sDat & "【Applicant】" & sApp & vbCrLf
                sDat = sDat & "【Appl. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/出願番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/出願日").InnerText & ")" & vbCrLf
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開日").InnerText <> "" Then
                    sDat = sDat & "【Prior Publication data】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/公開日").InnerText & ")" & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録日").InnerText <> "" Then
                    sDat = sDat & "【Pat. No.】" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録番号").InnerText & " (" & xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/登録日").InnerText & ")" & vbCrLf
                End If
            End If

            If Val(sGxmlVer) >= 3 Then
                Dim CiteNum As Integer
                ' The count text is converted implicitly to Integer, so empty or non-numeric text
                ' throws. The heading is written once, at i = 0, so a count of 0 produces no
                ' heading.
                CiteNum = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/優先権数").InnerText
                For i = 0 To CiteNum - 1
                    If i = 0 Then
                        sDat = sDat & "【Priority data】" & vbCrLf
                    End If
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/優先権番号[" & (i + 1) & "]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & EventText & vbCrLf
                Next

                CiteNum = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/仮出願数").InnerText
                For i = 0 To CiteNum - 1
                    If i = 0 Then
                        sDat = sDat & "【Provisional Appl. No.】" & vbCrLf
                    End If
                    ' Provisional numbers and dates are paired by position: the n-th number goes
                    ' with the n-th date.
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/仮出願番号[" & (i + 1) & "]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & EventText
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/仮出願日[" & (i + 1) & "]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & " (" & EventText & ")" & vbCrLf
                Next

                ' Each relation block is written only when the parent number is present. It prints
                ' a parent line and then a child line, each followed by its date in parentheses
                ' when the date is non-empty.
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/継続出願番号親").InnerText <> "" Then
                    sDat = sDat & "【Continuation】" & vbCrLf & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/継続出願番号親").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/継続出願日親").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf
                    sDat = sDat & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/継続出願番号子").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/継続出願日子").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/一部継続出願番号親").InnerText <> "" Then
                    sDat = sDat & "【Continuation in part】" & vbCrLf & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/一部継続出願番号親").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/一部継続出願日親").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf
                    sDat = sDat & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/一部継続出願番号子").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/一部継続出願日子").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf
                End If

                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/分割番号親").InnerText <> "" Then
                    sDat = sDat & "【Division】" & vbCrLf & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/分割番号親").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/分割日親").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/分割番号子").InnerText)
                    EventAP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/分割日子").InnerText)
                    If EventAP <> "" Then
                        sDat = sDat & " (" & EventAP & ")"
                    End If
                    sDat = sDat & vbCrLf
                End If

            End If

            If Val(sGxmlVer) >= 3 Then
                Dim sIPC, sCPC As String
                sIPC = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/IPC").InnerText)
                If sIPC <> "" Then
                    sDat = sDat & "【Int.Cl.】" & vbCrLf & sIPC & vbCrLf
                End If
                sCPC = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/CPC").InnerText)
                If sCPC <> "" Then
                    sDat = sDat & "【CPC】" & vbCrLf & sCPC & vbCrLf
                End If
            Else
                Dim sCP As String
                sCP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/IPC").InnerText)
                If sCP <> "" Then
                    sDat = sDat & "【国際特許分類】" & vbCrLf & sCP & vbCrLf
                End If
                ' Below version 3, CPC is shown only from version 0.2. For example, "0.1" skips
                ' it. Both sub-branches end the section with a blank line.
                If Val(sGxmlVer) >= 0.2 Then
                    sCP = fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/CPC").InnerText)
                    If sCP <> "" Then
                        sDat = sDat & "【CPC】" & vbCrLf & sCP & vbCrLf
                    End If

                    sDat = sDat & vbCrLf
                Else
                    sDat = sDat & vbCrLf
                End If
            End If


            If Val(sGxmlVer) >= 3 Then
                Dim CiteNum As Integer
                Dim CiteNum2 As Integer
                CiteNum = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/引用文献数特許").InnerText
                For i = 0 To CiteNum - 1
                    If i = 0 Then
                        sDat = sDat & "【Citation】" & vbCrLf
                    End If
                    ' Citations are looked up by a num attribute equal to 1 through the count, not
                    ' by position. The elements may appear in any order, but their numbering must
                    ' run without gaps.
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/引用文献特許番号[@num=""" & (i + 1).ToString & """]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & EventText
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/引用文献発行日[@num=""" & (i + 1).ToString & """]")
                    EventText = xmlEl.InnerXml
                    If EventText <> "" Then
                        EventText = fc_ConvGxmlToText(EventText)
                        sDat = sDat & " (" & EventText & ")"
                    End If
                    sDat = sDat & vbCrLf
                Next

                CiteNum2 = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/引用文献数非特許").InnerText
                For i = 0 To CiteNum2 - 1
                    ' Non-patent citations share the 【Citation】 heading and write it only when no
                    ' patent citation did. For example, 0 patent and 2 non-patent citations put
                    ' the heading before the first non-patent line.
                    If i = 0 And CiteNum = 0 Then
                        sDat = sDat & "【Citation】" & vbCrLf
                    End If
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/引用文献非特許[@num=""" & (i + 1).ToString & """]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & "・" & EventText & vbCrLf
                Next

                ' CiteNum is reused for forward citations. Their date is always put in
                ' parentheses, even when empty, unlike backward patent citations.
                CiteNum = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/被引用文献数").InnerText
                For i = 0 To CiteNum - 1
                    If i = 0 Then
                        sDat = sDat & "【Foward Citation】" & vbCrLf
                    End If
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/被引用文献特許番号[@num=""" & (i + 1).ToString & """]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & EventText
                    xmlEl = xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/被引用文献発行日[@num=""" & (i + 1).ToString & """]")
                    EventText = xmlEl.InnerXml
                    EventText = fc_ConvGxmlToText(EventText)
                    sDat = sDat & " (" & EventText & ")" & vbCrLf
                Next

                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/主審査官").InnerText <> "" Then
                    sDat = sDat & "【Primary Examiner】" & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/主審査官").InnerText) & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/副審査官").InnerText <> "" Then
                    sDat = sDat & "【Assistant Examiner】" & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/副審査官").InnerText) & vbCrLf
                End If
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/代理人").InnerText <> "" Then
                    sDat = sDat & "【Agent】" & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/代理人").InnerText) & vbCrLf
                End If
                ' The extension value is followed by a days suffix.
                If xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/延長日数").InnerText <> "" Then
                    sDat = sDat & "【Term Extension】" & fc_ConvGxmlToText(xmlDoc.SelectSingleNode("/JalnoRel-gazette/書誌/延長日数").InnerText) & " ≪days≫" & vbCrLf
                End If

                sDat = sDat & vbCrLf
            End If

            sDat = sDat & vbCrLf
        Else
            sDat = sDat & "【公報番号】" & aPatNo & vbCrLf
            sDat = sDat & "≪データはありません≫"
        End If

        RichTextBox2.Text = TEXT_START & sDat & TEXT_FINAL
        RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_START, "\v ....____####@####____....\v0")
        RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

        ' Runs only after all three boxes hold their final text.
        subTxt_Tuki()

        '行間補正
        subTxt_LineSpace()
    End Sub

End Class
