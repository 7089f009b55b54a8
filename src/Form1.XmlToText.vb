' Turns one Japanese patent-gazette XML string into three plain-text views, and fills form-level
' arrays that describe its claims, drawings, formulas, tables and chemical figures. A single
' method parses the string, decides the gazette kind from the kind element, and uses that kind to
' pick the format of publication, application and registration numbers. It builds a full text
' (numbers, title, applicants, claims, description, drawing list, amendments) for RichTextBox1, a
' summary with abstract and claims for RichTextBox3, and a bibliographic sheet for RichTextBox2,
' reusing the header text and claim block it built first. After all three boxes are filled it runs
' the display passes chosen in the menus, and any exception ends the run with a message and
' cleared text.
Imports System.Xml.XPath

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Monitor object for the SyncLock that wraps the whole conversion, so two threads cannot run
    ''' it at once. Monitor locks are re-entrant, so a second call reached on the same UI thread
    ''' through Application.DoEvents is not held back by this lock.
    ''' </summary>
    Private oLockClickedGrid As New Object


    ''' <summary>
    ''' Parses aDat as gazette XML and writes the three text views; subTxt_XmlDel runs on aDat
    ''' before parsing. Most lookups use SelectSingleNode(...).InnerText with no null check, so a
    ''' required element that is absent raises NullReferenceException, and a number too large for
    ''' Integer raises OverflowException in CInt; both end in the Catch at the bottom, which clears
    ''' the text.
    ''' </summary>
    Private Sub subTxt_XmlToText(ByRef aDat As String)
        'XML文字列をテキスト化 (2010.08.13)
        SyncLock oLockClickedGrid
            ' Progress window; it stays Nothing unless the input is large or has many claims, and
            ' each exit path taken after it is created hides and disposes it.
            Dim fmInfo As FormInfo = Nothing
            Try

                Dim xmlDoc As New System.Xml.XmlDocument
                Dim xmlNode As System.Xml.XmlNode
                Dim bFlag_Indent As Boolean
                Dim xmlNodeList As System.Xml.XmlNodeList
                Dim i As Integer
                Dim iCnt As Integer                        '開始データ数
                Dim j As Integer
                Dim iHanteiKouhou As Integer               '判定結果(特許公報= 0, 公開特許= 1, 公表特許= 2, 登録実用= 10, 公開実用= 11, 再公表=20)
                Dim iHanteiKouhou2 As Integer              '判定結果(公開特許= 1, 公表特許= 2)
                Dim strHanteiKouhou As String
                Dim strTxtPat As String
                Dim strTxtPat_Disc As String

                'ファイルサイズ
                Dim iFileSize_byte As Integer

                Dim itmNodeList As XPathNodeIterator
                Dim itmNodeList_Sub As XPathNodeIterator
                Dim xmlNodes_app As System.Xml.XmlNodeList
                Dim strApp As String                        '出願人情報
                Dim Children2 As String                     '請求項・数（テキスト）
                Dim BiblioNode As System.Xml.XmlNode

                Dim strXmlDatKei As String
                Dim strClaimText As String
                Dim strBukkenNo As String
                Dim strAppNo As String                      '出願No

                Dim strTemp As String                        '分類対象の文字列

                Dim XmlNodesImage As System.Xml.XmlNodeList
                Dim strImgText As String                      '図面名称

                Dim strTyuken_FullText As String
                Dim strProsess_loading As String
                Dim bFlag_skipFigur As Boolean

                Dim Children3 As String, Children5 As String, Children As String
                Dim strGazno As String


                'xml対象データ以外なら処理せず
                subTxt_XmlDel(aDat)
                ' LoadXml throws XmlException on input that is not well-formed, and the Catch
                ' below turns that into the file-error message.
                xmlDoc.LoadXml(aDat)
                ' Root check: a document with any other root element is rejected with a message
                ' before any text box is written, so the boxes keep what they showed before.
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette")
                If BiblioNode Is Nothing Then
                    MsgBox("指定外形式のXMLファイルです。" & vbCrLf & _
                           "関連ファイル(xml,tifなど)を一旦削除しリスト再更新してください", MsgBoxStyle.Critical Or _
                                                                        MsgBoxStyle.MsgBoxSetForeground)
                    Exit Sub
                End If


                '入力ファイルのバイト数確認
                iFileSize_byte = System.Text.Encoding.GetEncoding("EUC-JP").GetByteCount(aDat)

                ' Size is measured as the EUC-JP byte count of the string, not its character
                ' count; above 512000 bytes the progress window appears. Example: 600000 bytes
                ' shows Int(600000 / 1024) = 585 KB.
                If iFileSize_byte > 512000 Then                             '500KBを超えるなら、ローディングを表示
                    fmInfo = New FormInfo
                    fmInfo.Text = "処理中"
                    fmInfo.Label1.Text = "" & vbCrLf & _
                                        "ファイルが大きいため、時間がかかります。" & vbCrLf & vbCrLf & _
                                        "ファイルサイズ : " & Int(iFileSize_byte / 1024).ToString & "KB"
                    fmInfo.Show()
                    ' DoEvents lets the new window paint before the long work, which blocks the UI
                    ' thread, begins.
                    Application.DoEvents()
                End If

                'テキスト作成開始位置
                strTxtPat = ""


                '公報種別の判定
                xmlNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind")
                ' The kind text decides every number format below. When the kind element is
                ' absent, a doc-number starting with WO is treated as a re-publication of an
                ' international application; otherwise the kind is left empty, which later falls
                ' into the unknown-kind branch and shows a second message.
                If xmlNode IsNot Nothing Then
                    strHanteiKouhou = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/kind").InnerText
                Else
                    xmlNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number")
                    If xmlNode IsNot Nothing AndAlso Mid$(xmlNode.InnerText, 1, 2) = "WO" Then
                        '国際出願の公開公報（再公表）の場合は再公表としておく
                        strHanteiKouhou = "再公表"
                    Else
                        MsgBox("公報種別のデータがありません", MsgBoxStyle.Critical Or _
                                                               MsgBoxStyle.MsgBoxSetForeground)
                        strHanteiKouhou = ""
                    End If
                End If
                'xml内容からの公報種別の取得
                If Mid$(strHanteiKouhou, 1, Len("特許公報")) = "特許公報" Then
                    ' These tests are prefix matches on the kind text, so a kind with trailing
                    ' characters after the gazette name still matches. 公開 and 公表 applications
                    ' share code 1 and are told apart by iHanteiKouhou2, which is set only on
                    ' those two branches and read only when the code is 1.
                    iHanteiKouhou = 0
                ElseIf Mid$(strHanteiKouhou, 1, Len("公開特許公報")) = "公開特許公報" Then
                    iHanteiKouhou = 1
                    iHanteiKouhou2 = 1
                ElseIf Mid$(strHanteiKouhou, 1, Len("公表特許公報")) = "公表特許公報" Then
                    iHanteiKouhou = 1
                    iHanteiKouhou2 = 2
                ElseIf Mid$(strHanteiKouhou, 1, Len("登録実用新案公報")) = "登録実用新案公報" Then
                    iHanteiKouhou = 10
                ElseIf Mid$(strHanteiKouhou, 1, Len("公開実用新案公報")) = "公開実用新案公報" Then
                    iHanteiKouhou = 11
                ElseIf strHanteiKouhou = "再公表" Then
                    iHanteiKouhou = 20
                Else
                    ' An unknown kind matches none of the kind branches below, so the numbers
                    ' are shown as plain numbers.
                    MsgBox("エラーがあります:公報種別が判定できません", MsgBoxStyle.Critical Or _
                           MsgBoxStyle.MsgBoxSetForeground)
                    iHanteiKouhou = -1
                End If

                '公開番号 2007/04/24
                strBukkenNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number").InnerText
                ' Publication-number line. Codes 1 and 11 go through subTxt_FormatPN with the
                ' prefix 特開, 特表 or 実開; codes 0 and 10 use a custom numeric format whose leading
                ' characters are copied literally, so 4567890 gives 特許4567890 and 123 gives
                ' 特許0000123. A re-publication keeps the raw WO number. CInt throws on a
                ' non-numeric number, which ends the run in the Catch.
                If iHanteiKouhou = 1 Then
                    If iHanteiKouhou2 = 1 Then
                        strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & subTxt_FormatPN("特開", strBukkenNo)       '代入・書き込み
                    Else
                        strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & subTxt_FormatPN("特表", strBukkenNo)       '代入・書き込み
                    End If
                ElseIf iHanteiKouhou = 11 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & subTxt_FormatPN("実開", strBukkenNo)       '代入・書き込み
                ElseIf iHanteiKouhou = 0 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & CInt(strBukkenNo).ToString("特許0000000")
                ElseIf iHanteiKouhou = 10 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & CInt(strBukkenNo).ToString("実用0000000")
                ElseIf iHanteiKouhou = 20 Then          '再公表
                    ' The WO number is not numeric, so it is appended as text without CInt.
                    strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & strBukkenNo
                Else
                    strTxtPat = strTxtPat & ChrW(12304) & "公報番号" & ChrW(12305) & CInt(strBukkenNo).ToString         '代入・書き込み
                End If

                '特許公報と登録実用新案公報は公開日を見ずに登録日を見る
                If iHanteiKouhou = 0 Or iHanteiKouhou = 10 Then
                    strTemp = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/dates-of-public-availability/printed-with-grant/document-id/date").InnerText
                Else
                    strTemp = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/date").InnerText
                End If
                ' An 8-digit date such as 20100813 becomes 2010/08/13. Mid from position 7 takes
                ' all that is left, so a longer value keeps its extra characters after the day. An
                ' empty date adds no bracket at all.
                If Len(strTemp) > 0 Then
                    strTemp = Mid$(strTemp, 1, 4) & "/" & Mid$(strTemp, 5, 2) & "/" & Mid$(strTemp, 7)
                    '公告日を追加しておく 4/24
                    strTxtPat = strTxtPat & " （" & strTemp & "）"
                End If
                strTxtPat = strTxtPat & vbCrLf

                '発明の名称を取得
                strTxtPat = strTxtPat & ChrW(12304) & "発明等の名称" & ChrW(12305) & xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/invention-title").InnerText & vbCrLf

                '出願人の取得
                strXmlDatKei = strTxtPat
                ' strXmlDatKei, copied just before this, holds only the number/date line and the
                ' title; it is the shared header that the RichTextBox3 and RichTextBox2 texts
                ' start from later.
                strApp = ""
                xmlNodes_app = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/parties/jp_applicants-agents-article/jp_applicants-agents/applicant/addressbook/name")
                For j = 0 To xmlNodes_app.Count - 1
                    If j < xmlNodes_app.Count - 1 Then
                        ' InnerText drops markup and unescapes entities inside a name, so an
                        ' ampersand shows as itself. Names are joined with " ; ", and no
                        ' applicant gives an empty list.
                        strApp = strApp & xmlNodes_app(j).InnerText & " ; "
                    Else
                        strApp = strApp & xmlNodes_app(j).InnerText
                    End If
                Next
                strTxtPat = strTxtPat & ChrW(12304) & "出願人・権利者" & ChrW(12305) & strApp & vbCrLf

                '請求項の取得
                Children2 = ""
                ' iTxtPat_ClaimCount is not a local, so the count outlives this call; it is the
                ' number of claim elements found, not any count written in the document.
                iTxtPat_ClaimCount = xmlDoc.SelectNodes("/jp-official-gazette/claims/claim").Count        '請求項数
                Children2 = Children2 & ChrW(12304) & "請求の範囲" & ChrW(12305) & vbCrLf
                ' Children2 collects the whole claim block once and is reused: appended to the
                ' full text here and again to the summary for RichTextBox3.
                Children2 = Children2 & ChrW(12304) & "請求項数" & ChrW(12305) & CType(iTxtPat_ClaimCount, String) & vbCrLf & vbCrLf


                'Force Indent 2011.01.01
                bFlag_Indent = True
                ' Over 500 claims a notice is shown. If dependent-claim indenting is on in the
                ' menu, bFlag_Indent is cleared so the indent pass at the end is skipped for this
                ' document, and the notice says so. When the size notice from above already
                ' exists, its label is replaced only in that indent-off case.
                If iTxtPat_ClaimCount > 500 Then
                    strProsess_loading = ""
                    If MenuT_Juuzoku_ToolStripMenuItem1.Checked = True Then
                        bFlag_Indent = False
                        strProsess_loading = "請求項が多いので、時間がかかります。" & vbCrLf & vbCrLf & _
                                         "【従属項をインデント：なし】状態" & vbCrLf & _
                                         "で表示します。" & vbCrLf & vbCrLf & _
                                         "請求項数 : " & iTxtPat_ClaimCount.ToString
                    Else
                        strProsess_loading = "" & vbCrLf & _
                                             "請求項が多いので、時間がかかります。" & vbCrLf & vbCrLf & _
                                             "請求項数 : " & iTxtPat_ClaimCount.ToString
                    End If

                    If fmInfo Is Nothing Then
                        fmInfo = New FormInfo
                        fmInfo.Text = "処理中"
                        fmInfo.Label1.Text = strProsess_loading
                        fmInfo.Show()
                    Else
                        If bFlag_Indent = False Then
                            fmInfo.Label1.Text = strProsess_loading
                        End If
                    End If
                End If

                ' ReDim sets the upper bound to the claim count, and the loop fills indices 0 to
                ' count-1.
                ReDim sTxtPat_Claim(iTxtPat_ClaimCount)
                For i = 0 To iTxtPat_ClaimCount - 1
                    ' Claims are fetched by 1-based XPath position, so claim[1] lands in
                    ' sTxtPat_Claim(0); each fetch searches the document again from the root.
                    strClaimText = xmlDoc.SelectSingleNode("/jp-official-gazette/claims/claim[" & CType((i + 1), String) & "]").InnerXml

                    ' Source line feeds are dropped first, so only explicit <br/> or <br /> tags,
                    ' in either spelling, become CRLF breaks in the output.
                    strClaimText = Replace(strClaimText, vbLf, "")
                    strClaimText = Replace(strClaimText, "<br/>", vbNewLine)            '改行する場合XMLは<br/>を入れる
                    strClaimText = Replace(strClaimText, "<br />", vbNewLine)

                    ' Utility-model kinds (10 and 11) pass mode 1 to fc_ConvXmlToText and every
                    ' other kind passes 0; the description below is split the same way.
                    If iHanteiKouhou = 10 Or iHanteiKouhou = 11 Then
                        strClaimText = fc_ConvXmlToText(strClaimText, 1)
                    Else
                        strClaimText = fc_ConvXmlToText(strClaimText, 0)
                    End If
                    strClaimText = fc_ConvGxmlToText(strClaimText)


                    '請求項更新
                    sTxtPat_Claim(i) = strClaimText
                    ' Each claim gets the heading 【請求項n】 with n counted from 1, then its text on
                    ' the next line.
                    Children2 = Children2 & ChrW(12304) & "請求項" & CType((i + 1), String) & ChrW(12305) & vbCrLf & sTxtPat_Claim(i) & vbCrLf
                    ' Yields to the message loop once per 256 claims, after claims 256, 512 and so
                    ' on, so the window keeps responding during long lists.
                    If i Mod 256 = 255 Then
                        Application.DoEvents()
                    End If
                Next
                strTxtPat = strTxtPat & vbCrLf & Children2
                strTxtPat = strTxtPat & vbCrLf

                '詳細な説明見出し
                strTxtPat = strTxtPat & ChrW(12304) & "詳細な説明" & ChrW(12305) & vbCrLf

                'Xmlからテキスト生成(説明本文)
                Dim xmlDoc2 As New System.Xml.XmlDocument
                ' The description is converted from its inner markup rather than its InnerText, so
                ' fc_ConvXmlToText still sees the tags.
                strTyuken_FullText = xmlDoc.SelectSingleNode("/jp-official-gazette/description").InnerXml
                If (strTyuken_FullText <> "") Then
                    If iHanteiKouhou = 10 Or iHanteiKouhou = 11 Then
                        strTyuken_FullText = fc_ConvXmlToText(strTyuken_FullText, 1)
                    Else
                        strTyuken_FullText = fc_ConvXmlToText(strTyuken_FullText, 0)
                    End If


                    ' The converted fragment can hold several top-level nodes or bare text, which
                    ' LoadXml rejects, so it is wrapped in a single dummy root; InnerText then
                    ' drops any tags left. A fragment that is not well-formed throws here and ends
                    ' the run in the Catch.
                    strTyuken_FullText = "<dummy>" & strTyuken_FullText & "</dummy>"
                    xmlDoc2.LoadXml(strTyuken_FullText)

                    strTxtPat = strTxtPat & xmlDoc2.InnerText
                Else
                    ' An empty description is shown as an omission notice between blank lines
                    ' instead of text.
                    strTxtPat = strTxtPat & vbCrLf
                    strTxtPat = strTxtPat & "※※※長文による省略※※※" & vbCrLf
                    strTxtPat = strTxtPat & vbCrLf
                End If


                ' Id of the representative drawing, or 0 when the document names none; CInt throws
                ' on an id that is not numeric.
                xmlNode = xmlDoc.SelectSingleNode("/jp-official-gazette/jp_image-of-chosen-drawing/img/@id")
                If xmlNode Is Nothing Then
                    iTxtPic_PicChosen = 0
                Else
                    iTxtPic_PicChosen = CInt(xmlNode.InnerText)
                End If


                ' Formulas, tables and chemical structures are handled alike: count the num
                ' attributes anywhere in the document, build a label such as 【式１】 from the
                ' full-width form of num, and look up the img id of the first element with that
                ' num, using 0 when it has no img.
                Dim xmlNavi As XPathNavigator = xmlDoc.CreateNavigator()
                'maths使用の数
                itmNodeList = xmlNavi.Evaluate("//maths/@num")
                ' The arrays are re-dimensioned to this document's count, so entries from any
                ' earlier document are dropped even when this one has none.
                iTxtPic_MathCount = itmNodeList.Count
                ReDim sTxtPic_MathName(iTxtPic_MathCount)
                ReDim iTxtPic_MathNo(iTxtPic_MathCount)
                'maths 名称
                For i = 0 To iTxtPic_MathCount - 1
                    itmNodeList.MoveNext()
                    strTemp = itmNodeList.Current.InnerXml
                    sTxtPic_MathName(i) = ChrW(12304) & "式" & StrConv(strTemp, VbStrConv.Wide) & ChrW(12305)
                    ' The lookup goes by num, so two maths elements with the same num both get the
                    ' img id of the first one in document order.
                    itmNodeList_Sub = xmlNavi.Evaluate("//maths[@num=""" & strTemp & """]/img/@id")
                    If itmNodeList_Sub.Count <> 0 Then
                        itmNodeList_Sub.MoveNext()
                        iTxtPic_MathNo(i) = CType(itmNodeList_Sub.Current.InnerXml, Integer)
                    Else
                        iTxtPic_MathNo(i) = 0
                    End If
                Next

                'tables使用の数
                itmNodeList = xmlNavi.Evaluate("//tables/@num")
                ' Same steps as formulas, with labels such as 【表２】.
                iTxtPic_ChartCount = itmNodeList.Count
                ReDim sTxtPic_ChartName(iTxtPic_ChartCount)
                ReDim iTxtPic_ChartNo(iTxtPic_ChartCount)
                'tables 名称
                For i = 0 To iTxtPic_ChartCount - 1
                    itmNodeList.MoveNext()
                    strTemp = itmNodeList.Current.InnerXml
                    sTxtPic_ChartName(i) = ChrW(12304) & "表" & StrConv(strTemp, VbStrConv.Wide) & ChrW(12305)
                    itmNodeList_Sub = xmlNavi.Evaluate("//tables[@num=""" & strTemp & """]/img/@id")
                    If itmNodeList_Sub.Count <> 0 Then
                        itmNodeList_Sub.MoveNext()
                        iTxtPic_ChartNo(i) = CType(itmNodeList_Sub.Current.InnerXml, Integer)
                    Else
                        iTxtPic_ChartNo(i) = 0
                    End If

                Next

                'chemistry使用の数
                itmNodeList = xmlNavi.Evaluate("//chemistry/@num")
                ' Same steps as formulas, with labels such as 【化３】.
                iTxtPic_ChemiCount = itmNodeList.Count
                ReDim sTxtPic_ChemiName(iTxtPic_ChemiCount)
                ReDim iTxtPic_ChemiNo(iTxtPic_ChemiCount)
                'chemistry 名称
                For i = 0 To iTxtPic_ChemiCount - 1
                    itmNodeList.MoveNext()
                    strTemp = itmNodeList.Current.InnerXml
                    sTxtPic_ChemiName(i) = ChrW(12304) & "化" & StrConv(strTemp, VbStrConv.Wide) & ChrW(12305)
                    itmNodeList_Sub = xmlNavi.Evaluate("//chemistry[@num=""" & strTemp & """]/img/@id")
                    If itmNodeList_Sub.Count <> 0 Then
                        itmNodeList_Sub.MoveNext()
                        iTxtPic_ChemiNo(i) = CType(itmNodeList_Sub.Current.InnerXml, Integer)
                    Else
                        iTxtPic_ChemiNo(i) = 0
                    End If
                Next

                ' Drawing list: each figure is written as " No.NN【図n】" and a tab, two per line.
                ' Example: img id 3 and num 1 give " No.03【図１】". A figure whose num is empty adds
                ' two tabs instead and keeps an empty label.
                iTxtPic_PicCount = xmlDoc.SelectNodes("/jp-official-gazette/drawings/figure").Count
                strTxtPat = strTxtPat & ChrW(12304) & "図面の数" & ChrW(12305) & CType(iTxtPic_PicCount, String) & vbCrLf
                XmlNodesImage = xmlDoc.SelectNodes("/jp-official-gazette/drawings/figure/@num")
                ReDim sTxtPic_PicName(iTxtPic_PicCount)
                ReDim iTxtPic_PicNo(iTxtPic_PicCount)
                ReDim sTxtPic_PicInfo(iTxtPic_PicCount)

                For i = 0 To iTxtPic_PicCount - 1
                    strImgText = StrConv(XmlNodesImage(i).InnerXml, VbStrConv.Wide)
                    If strImgText <> "" Then
                        sTxtPic_PicName(i) = ChrW(12304) & "図" & strImgText & ChrW(12305)
                        ' Val reads the leading number of the img id text and returns 0 for text
                        ' with no number rather than throwing; ToString("00") then pads to two
                        ' digits.
                        iTxtPic_PicNo(i) = Val(xmlDoc.SelectSingleNode("/jp-official-gazette/drawings/figure[@num=""" & XmlNodesImage(i).InnerXml & """]/img/@id").InnerXml)

                        strTxtPat = strTxtPat & " No." & iTxtPic_PicNo(i).ToString("00") & sTxtPic_PicName(i) & "" & vbTab
                    Else
                        sTxtPic_PicName(i) = ""
                        strTxtPat = strTxtPat & vbTab & vbTab
                    End If
                    ' A line ends after every odd index, so entries 0 and 1 share the first line,
                    ' 2 and 3 the second.
                    If (i Mod 2) = 1 Then
                        strTxtPat = strTxtPat & vbCrLf
                    End If

                    ' Esc is polled on entries 0, 10, 20 and so on. When Check_EscKey returns 1
                    ' the loop index jumps to the last entry so the loop ends after this pass, and
                    ' a banner goes in front of the text built so far; the rest of the conversion
                    ' still runs.
                    If i Mod 10 = 0 Then
                        '↓プログレスバー
                        If Check_EscKey("強制終了しました。", 0) = 1 Then
                            i = iTxtPic_PicCount - 1
                            strTxtPat = "■■■中断しました■■■" & vbCrLf & vbCrLf & vbCrLf & strTxtPat
                        End If
                    End If
                Next


                '図面説明の項目を拾う
                bFlag_skipFigur = False
                ' Figure captions are first sought in the description text: for each label such as
                ' 【図１】, fc_GetInnerString gets the label and, as end marker, a CRLF followed by 【.
                ' One non-empty result for any figure is enough to skip the element-based pass
                ' below.
                If bFlag_skipFigur = False Then
                    '初期値を設定
                    strTxtPat_Disc = xmlDoc.SelectSingleNode("/jp-official-gazette/description").InnerText
                    For i = 0 To iTxtPic_PicCount - 1
                        sTxtPic_PicInfo(i) = fc_GetInnerString(strTxtPat_Disc, sTxtPic_PicName(i), vbCrLf & ChrW(12304))       '2011/11/6
                        If sTxtPic_PicInfo(i) <> "" Then
                            bFlag_skipFigur = True
                        End If
                    Next
                End If

                ' Element-based pass: captions come from figref elements searched under drawings
                ' and, only when drawings has none, under description; the figure list is found
                ' the same way. When drawings is absent both lists stay Nothing and no caption is
                ' filled.
                If bFlag_skipFigur = False Then
                    Dim xmlels_Description As System.Xml.XmlElement = Nothing
                    Dim xmlels_Figure As System.Xml.XmlElement = Nothing
                    Dim xmlnodeList_ret As System.Xml.XmlNodeList = Nothing
                    Dim xmlnodeList_ref As System.Xml.XmlNodeList = Nothing
                    Dim k2 As Integer
                    Dim iLastNo As Integer
                    Dim y As Integer
                    Dim iKey As Integer
                    'figure 用の説明文に変更
                    xmlels_Figure = xmlDoc.SelectSingleNode("/jp-official-gazette/drawings")
                    xmlels_Description = xmlDoc.SelectSingleNode("/jp-official-gazette/description")
                    If xmlels_Figure IsNot Nothing Then xmlnodeList_ref = xmlels_Figure.GetElementsByTagName("figref")
                    If xmlnodeList_ref IsNot Nothing AndAlso xmlnodeList_ref.Count = 0 Then
                        If xmlels_Description IsNot Nothing Then
                            xmlnodeList_ref = xmlels_Description.GetElementsByTagName("figref")
                        End If
                    End If
                    If xmlels_Figure IsNot Nothing Then xmlnodeList_ret = xmlels_Figure.GetElementsByTagName("figure")
                    If xmlnodeList_ret IsNot Nothing AndAlso xmlnodeList_ret.Count = 0 Then
                        If xmlels_Description IsNot Nothing Then
                            xmlnodeList_ret = xmlels_Description.GetElementsByTagName("figure")
                        End If
                    End If

                    '実際に取得
                    If xmlnodeList_ret IsNot Nothing Then
                        '数は合致する場合のみ取得
                        If xmlnodeList_ret.Count > sTxtPic_PicInfo.Length Then
                            ' More figure elements than caption slots shows this warning and
                            ' leaves the captions empty; the conversion itself carries on.
                            MsgBox("エラーがあります:記載されている図面の数より、図面説明文の数が多い。" & _
                                   "この公報の図面説明文は表示できません。", MsgBoxStyle.Exclamation)
                        Else
                            ' k2 is the index where the next figref is expected. Each figure is
                            ' matched by num against figref k2, then k2+1, then a scan of all
                            ' figrefs; a match copies that figref's text and moves k2 past it.
                            ' Example: figures 1, 2, 3 and figrefs 1, 3: figure 1 matches ref 0
                            ' (k2 becomes 1), figure 2 finds nothing and stays blank, figure 3
                            ' matches ref 1.
                            k2 = 0      'Ref用ノード
                            iLastNo = xmlnodeList_ret.Count
                            For i = 0 To iLastNo - 1
                                iKey = -1
                                ' A figure or figref without a num attribute makes Attributes.Item
                                ' return Nothing, so .Value throws and the run ends in the Catch.
                                If (k2 <= xmlnodeList_ref.Count - 1) AndAlso ((xmlnodeList_ret(i).Attributes.Item("num").Value) = (xmlnodeList_ref(k2).Attributes.Item("num").Value)) Then
                                    iKey = k2
                                ElseIf (k2 + 1 <= xmlnodeList_ref.Count - 1) AndAlso ((xmlnodeList_ret(i).Attributes.Item("num").Value) = (xmlnodeList_ref(k2 + 1).Attributes.Item("num").Value)) Then
                                    iKey = k2 + 1
                                Else
                                    For y = 0 To xmlnodeList_ref.Count - 1
                                        If (xmlnodeList_ret(i).Attributes.Item("num").Value) = (xmlnodeList_ref(y).Attributes.Item("num").Value) Then
                                            iKey = y
                                            ' Setting y to the last index stops the scan at the
                                            ' first match.
                                            y = xmlnodeList_ref.Count - 1
                                        End If
                                    Next
                                End If
                                If iKey >= 0 Then
                                    sTxtPic_PicInfo(i) = xmlnodeList_ref(iKey).InnerText
                                    k2 = iKey + 1
                                End If
                            Next
                        End If
                    End If

                End If

                strTxtPat = strTxtPat & vbCrLf & vbCrLf

                '補正書
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/jp_written-amendment-group")
                ' Amendments are appended after eight blank lines and a banner, as the flat
                ' InnerText of the whole group with no structure kept.
                If BiblioNode IsNot Nothing Then
                    strTxtPat = strTxtPat & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                    strTxtPat = strTxtPat & "■■■■■■" & vbCrLf
                    strTxtPat = strTxtPat & "■【補正書】■" & vbCrLf
                    strTxtPat = strTxtPat & "■■■■■■" & ChrW(&H3000) & ChrW(&H3000) & "※簡易的な表記になります" & vbCrLf
                    strTxtPat = strTxtPat & vbCrLf
                    strTxtPat = strTxtPat & BiblioNode.InnerText
                    strTxtPat = strTxtPat & vbCrLf & vbCrLf
                End If

                ' TEXT_START and TEXT_FINAL are put around the text and then, in the RTF of the
                ' box, replaced by marker strings inside \v ... \v0, the RTF hidden-text switch,
                ' so the markers stay in the content but are not shown. The same three steps fill
                ' each of the three boxes.
                RichTextBox1.Text = TEXT_START & strTxtPat & TEXT_FINAL
                RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_START, "\v ....____####@####____....\v0")
                RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")


                'テキスト作成開始　2010.02.14
                strTxtPat = ""

                '出願人・権利者
                strTxtPat = strXmlDatKei
                ' Summary view for RichTextBox3: shared header, the one-line applicant list, the
                ' abstract when present, then the claim block built earlier.
                strTxtPat = strTxtPat & ChrW(12304) & "出願人・権利者" & ChrW(12305) & strApp & vbCrLf
                strTxtPat = strTxtPat & vbCrLf

                '要約
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/abstract")
                If BiblioNode IsNot Nothing Then
                    strTxtPat = strTxtPat & ChrW(12304) & "要約" & ChrW(12305) & vbCrLf & BiblioNode.InnerText & vbCrLf
                    strTxtPat = strTxtPat & vbCrLf & vbCrLf
                End If

                '請求項の取得
                strTxtPat = strTxtPat & Children2

                RichTextBox3.Text = TEXT_START & strTxtPat & TEXT_FINAL
                RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_START, "\v ....____####@####____....\v0")
                RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")
                strTxtPat = ""

                '出願人・権利者の取得
                strTxtPat = strXmlDatKei
                ' Bibliographic view for RichTextBox2 starts again from the shared header. Each
                ' applicant takes two lines, name and then address indented by a full-width space;
                ' an applicant lacking a name or address text throws and ends the run in the
                ' Catch.
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/parties/jp_applicants-agents-article/jp_applicants-agents/applicant")
                strTxtPat = strTxtPat & ChrW(12304) & "出願人・権利者" & ChrW(12305) & vbCrLf
                For i = 0 To xmlNodeList.Count - 1
                    BiblioNode = xmlNodeList(i).SelectSingleNode("addressbook/name")
                    strTxtPat = strTxtPat & BiblioNode.InnerText & vbCrLf
                    BiblioNode = xmlNodeList(i).SelectSingleNode("addressbook/address/text")
                    strTxtPat = strTxtPat & ChrW(&H3000) & BiblioNode.InnerText & vbCrLf
                Next

                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/parties/inventors/inventor")
                ' Inventors go on one line joined by " ; "; with no inventors only the label and a
                ' line break are written.
                strTxtPat = strTxtPat & ChrW(12304) & "発明者・考案者" & ChrW(12305)
                For i = 0 To xmlNodeList.Count - 1
                    BiblioNode = xmlNodeList(i).SelectSingleNode("addressbook/name")
                    strTxtPat = strTxtPat & BiblioNode.InnerText
                    If i < xmlNodeList.Count - 1 Then
                        strTxtPat = strTxtPat & " ; "
                    End If
                Next
                strTxtPat = strTxtPat & vbCrLf

                ' International filing and publication numbers appear only when present. Their
                ' dates go through Integer and the format 0000/00/00, whose slashes are literal in
                ' a numeric format, so 20100813 becomes 2010/08/13.
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-filing-data/document-id/doc-number")
                If BiblioNode IsNot Nothing Then
                    strBukkenNo = BiblioNode.InnerText

                    Children2 = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-filing-data/document-id/date").InnerText
                    iCnt = CType(Children2, Integer)
                    Children2 = iCnt.ToString("0000/00/00")

                    strTxtPat = strTxtPat & ChrW(12304) & "国際出願番号" & ChrW(12305) & strBukkenNo & " （" & Children2 & "）" & vbCrLf
                End If

                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-publishing-data/document-id/doc-number")
                If BiblioNode IsNot Nothing Then
                    strBukkenNo = BiblioNode.InnerText

                    Children2 = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/pct-or-regional-publishing-data/document-id/date").InnerText
                    iCnt = CType(Children2, Integer)
                    Children2 = iCnt.ToString("0000/00/00")

                    strTxtPat = strTxtPat & ChrW(12304) & "国際公開番号" & ChrW(12305) & strBukkenNo & " （" & Children2 & "）" & vbCrLf
                End If

                '出願番号
                strBukkenNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/application-reference/document-id/doc-number").InnerText


                ' Application number by era, for codes 0/1 (特願) and 10/11 (実願). Above 2000000000 a
                ' four-digit year is kept: 2009123456 gives 特願2009-123456. Above 1989000000 it
                ' subtracts 1988000000: 1995012345 gives 7012345, padded to 特願平07-012345, and
                ' exactly 2000000000 gives 平12-000000. Anything lower subtracts 1925000000:
                ' 1985012345 gives 特願昭60-012345, and exactly 1989000000 gives 昭64-000000.
                If iHanteiKouhou = 1 Or iHanteiKouhou = 0 Then                        '特許
                    If CInt(strBukkenNo) > 2000000000 Then
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & CInt(strBukkenNo).ToString("特願0000-000000")
                    ElseIf CInt(strBukkenNo) > 1989000000 Then
                        iCnt = CInt(strBukkenNo) - 1988000000
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & iCnt.ToString("特願平00-000000")
                    Else                                                      '1925年10月1日以降
                        iCnt = CInt(strBukkenNo) - 1925000000
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & iCnt.ToString("特願昭00-000000")
                    End If
                ElseIf iHanteiKouhou = 11 Or iHanteiKouhou = 10 Then                    '実用新案
                    ' Same era rules and boundaries as above, with the 実願 prefix.
                    If CInt(strBukkenNo) > 2000000000 Then
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & CInt(strBukkenNo).ToString("実願0000-000000")
                    ElseIf CInt(strBukkenNo) > 1989000000 Then
                        iCnt = CInt(strBukkenNo) - 1988000000
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & iCnt.ToString("実願平00-000000")
                    Else                                                      '1925年10月1日以降
                        iCnt = CInt(strBukkenNo) - 1925000000
                        strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & iCnt.ToString("実願昭00-000000")
                    End If
                ElseIf iHanteiKouhou = 20 Then          '再公表
                    strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & strBukkenNo
                Else
                    strTxtPat = strTxtPat & ChrW(12304) & "出願番号" & ChrW(12305) & CInt(strBukkenNo).ToString
                End If


                ' The application date is shown for every kind, after a full-width space, in the
                ' same 0000/00/00 form.
                iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/application-reference/document-id/date").InnerText, Integer)
                strTxtPat = strTxtPat & ChrW(&H3000) & "（" & iCnt.ToString("0000/00/00") & "）" & vbCrLf

                '公開・公表番号
                '過去公報
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id")
                ' Earlier publication: kind unexamined shows 特開 and translation shows 特表, with the
                ' date cut by position into yyyy/mm/dd; any other kind only raises a message and
                ' adds no line.
                If BiblioNode IsNot Nothing Then
                    strAppNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/@kind").InnerXml
                    strBukkenNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id/doc-number").InnerText
                    Children = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_previously-published-document/document-id/date").InnerText
                    If strAppNo = "unexamined" Then
                        strTxtPat = strTxtPat & ChrW(12304) & "公開・公表番号" & ChrW(12305) & subTxt_FormatPN("特開", strBukkenNo)
                        strTxtPat = strTxtPat & " （" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                    ElseIf strAppNo = "translation" Then
                        strTxtPat = strTxtPat & ChrW(12304) & "公開・公表番号" & ChrW(12305) & subTxt_FormatPN("特表", strBukkenNo)
                        strTxtPat = strTxtPat & " （" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                    Else
                        MsgBox("公開・公表番号の種別不明データがあります", MsgBoxStyle.Critical)
                    End If
                End If

                '登録番号
                If iHanteiKouhou = 10 Then
                    ' Registration number: for grant gazettes (codes 0 and 10) it comes from the
                    ' publication reference; for code 1 applications it appears only when a
                    ' printed-with-grant number exists. Other kinds get no registration line.
                    iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number").InnerText, Integer)
                    strTxtPat = strTxtPat & ChrW(12304) & "登録番号" & ChrW(12305) & iCnt.ToString("実用0000000")
                    iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/date").InnerText, Integer)
                    strTxtPat = strTxtPat & " （" & iCnt.ToString("0000/00/00") & "）" & vbCrLf
                ElseIf iHanteiKouhou = 0 Then
                    iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/doc-number").InnerText, Integer)
                    strTxtPat = strTxtPat & ChrW(12304) & "登録番号" & ChrW(12305) & iCnt.ToString("特許0000000")
                    iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/publication-reference/document-id/date").InnerText, Integer)
                    strTxtPat = strTxtPat & " （" & iCnt.ToString("0000/00/00") & "）" & vbCrLf
                ElseIf iHanteiKouhou = 1 Then
                    BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/dates-of-public-availability/printed-with-grant/document-id/doc-number")
                    If BiblioNode IsNot Nothing Then
                        strTxtPat = strTxtPat & ChrW(12304) & "登録番号" & ChrW(12305) & CType(BiblioNode.InnerText, Integer).ToString("特許0000000")
                        iCnt = CType(xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/dates-of-public-availability/printed-with-grant/document-id/date").InnerText, Integer)
                        strTxtPat = strTxtPat & " （" & iCnt.ToString("0000/00/00") & "）" & vbCrLf
                    End If
                End If


                '優先権の取得 2011/01/28
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/priority-claims")
                ' Priority claims are read by their sequence attribute from 1 up to the number of
                ' priority-claim elements, so a sequence outside 1..n throws. International claims
                ' show country-number; patent, utility and design claims split the number after
                ' four characters, so 2009123456 gives 特願2009-123456. Any other jp_kind shows a
                ' message and that claim is skipped.
                If BiblioNode IsNot Nothing Then
                    j = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/priority-claims/priority-claim").Count
                    For i = 1 To j
                        Children3 = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/priority-claims/priority-claim[@sequence=""" & i.ToString & """]/@jp_kind").InnerXml
                        Children5 = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/priority-claims/priority-claim[@sequence=""" & i.ToString & """]/country").InnerText
                        strGazno = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/priority-claims/priority-claim[@sequence=""" & i.ToString & """]/doc-number").InnerText
                        Children = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/priority-claims/priority-claim[@sequence=""" & i.ToString & """]/date").InnerText
                        If Children3 = "international" Then     'international
                            strTxtPat = strTxtPat & ChrW(12304) & "優先権主張番号" & ChrW(12305) & Children5 & "-" & strGazno & ChrW(&H3000) & "（" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                        ElseIf Children3 = "patent" Then
                            strTxtPat = strTxtPat & ChrW(12304) & "優先権主張番号" & ChrW(12305) & "特願" & Mid$(strGazno, 1, 4) & "-" & Mid$(strGazno, 5) & ChrW(&H3000) & "（" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                        ElseIf Children3 = "utility" Then
                            strTxtPat = strTxtPat & ChrW(12304) & "優先権主張番号" & ChrW(12305) & "実願" & Mid$(strGazno, 1, 4) & "-" & Mid$(strGazno, 5) & ChrW(&H3000) & "（" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                        ElseIf Children3 = "design" Then
                            strTxtPat = strTxtPat & ChrW(12304) & "優先権主張番号" & ChrW(12305) & "意願" & Mid$(strGazno, 1, 4) & "-" & Mid$(strGazno, 5) & ChrW(&H3000) & "（" & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & "）" & vbCrLf
                        Else
                            MsgBox("優先権で、分類不明(国内/パリ条約)のデータです", MsgBoxStyle.Critical)
                        End If
                    Next
                End If

                '分割・変更 2011/01/28
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/division")
                ' Divisional parent: the number is split after four characters as 特願yyyy-rest,
                ' then the original filing date is shown on its own line.
                If BiblioNode IsNot Nothing Then
                    strBukkenNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/division/relation/parent-doc/document-id/doc-number").InnerText
                    Children = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/division/relation/parent-doc/document-id/date").InnerText
                    strTxtPat = strTxtPat & ChrW(12304) & "分割の表示" & ChrW(12305) & "特願" & Mid$(strBukkenNo, 1, 4) & "-" & Mid$(strBukkenNo, 5) & "の分割" & vbCrLf
                    strTxtPat = strTxtPat & ChrW(12304) & "原出願日" & ChrW(12305) & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & vbCrLf
                End If

                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/jp_change-of-application")
                ' Change of application: the kind attribute picks 実願, 特願 or 意願 for the parent
                ' number; any other kind only raises a message and adds nothing.
                If BiblioNode IsNot Nothing Then
                    strAppNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/jp_change-of-application/@kind").InnerText
                    strBukkenNo = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/jp_change-of-application/relation/parent-doc/document-id/doc-number").InnerText
                    Children = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/related-documents/jp_change-of-application/relation/parent-doc/document-id/date").InnerText
                    If strAppNo = "utility" Then
                        strTxtPat = strTxtPat & ChrW(12304) & "出願変更の表示" & ChrW(12305) & "実願" & Mid$(strBukkenNo, 1, 4) & "-" & Mid$(strBukkenNo, 5) & " の変更" & vbCrLf
                        strTxtPat = strTxtPat & ChrW(12304) & "原出願日" & ChrW(12305) & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & vbCrLf
                    ElseIf strAppNo = "patent" Then
                        strTxtPat = strTxtPat & ChrW(12304) & "出願変更の表示" & ChrW(12305) & "特願" & Mid$(strBukkenNo, 1, 4) & "-" & Mid$(strBukkenNo, 5) & " の変更" & vbCrLf
                        strTxtPat = strTxtPat & ChrW(12304) & "原出願日" & ChrW(12305) & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & vbCrLf
                    ElseIf strAppNo = "design" Then
                        strTxtPat = strTxtPat & ChrW(12304) & "出願変更の表示" & ChrW(12305) & "意願" & Mid$(strBukkenNo, 1, 4) & "-" & Mid$(strBukkenNo, 5) & " の変更" & vbCrLf
                        strTxtPat = strTxtPat & ChrW(12304) & "原出願日" & ChrW(12305) & Mid$(Children, 1, 4) & "/" & Mid$(Children, 5, 2) & "/" & Mid$(Children, 7, 2) & vbCrLf
                    Else
                        MsgBox("出願の変更で、想定外のデータがあります", MsgBoxStyle.Critical)
                    End If
                End If

                '分類(IPC)
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/classification-ipc")
                ' IPC list: main then further classifications, each cut to LIST_COL_FT characters
                ' and trimmed, one per line. The list is kept in sTxtPat_IPC, which is not a
                ' local; when the document has no classification-ipc, that value is not reset
                ' here.
                If BiblioNode IsNot Nothing Then
                    sTxtPat_IPC = ""
                    xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/classification-ipc/main-clsf")
                    For Each BiblioNode In xmlNodeList
                        If sTxtPat_IPC = "" Then
                            sTxtPat_IPC = sTxtPat_IPC & Trim(Mid(BiblioNode.InnerText, 1, LIST_COL_FT))
                        Else
                            sTxtPat_IPC = sTxtPat_IPC & vbCrLf & Trim(Mid(BiblioNode.InnerText, 1, LIST_COL_FT))
                        End If
                    Next
                    xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/classification-ipc/further-clsf")
                    For Each BiblioNode In xmlNodeList
                        sTxtPat_IPC = sTxtPat_IPC & vbCrLf & Trim(Mid(BiblioNode.InnerText, 1, LIST_COL_FT))
                    Next
                    strTxtPat = strTxtPat & ChrW(12304) & "Int.Cl." & ChrW(12305) & vbCrLf & sTxtPat_IPC & vbCrLf
                Else
                    strTxtPat = strTxtPat & ChrW(12304) & "Int.Cl." & ChrW(12305) & "≪なし≫" & vbCrLf
                End If

                '分類(FI)
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/classification-national")
                ' FI list: same layout as IPC but with no length cut, kept in sTxtPat_FI under the
                ' same rule.
                If BiblioNode IsNot Nothing Then
                    sTxtPat_FI = ""
                    xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/classification-national/main-clsf")
                    For Each BiblioNode In xmlNodeList
                        If sTxtPat_FI = "" Then
                            sTxtPat_FI = sTxtPat_FI & BiblioNode.InnerText
                        Else
                            sTxtPat_FI = sTxtPat_FI & vbCrLf & BiblioNode.InnerText
                        End If
                    Next
                    xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/classification-national/further-clsf")
                    For Each BiblioNode In xmlNodeList
                        sTxtPat_FI = sTxtPat_FI & vbCrLf & BiblioNode.InnerText
                    Next
                    strTxtPat = strTxtPat & ChrW(12304) & "ＦＩ" & ChrW(12305) & vbCrLf & sTxtPat_FI & vbCrLf
                Else
                    strTxtPat = strTxtPat & ChrW(12304) & "ＦＩ" & ChrW(12305) & "≪なし≫" & vbCrLf
                End If

                '分類(テーマコード)
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/jp_theme-code-info/jp_theme-code")
                ' Theme codes and F-terms each go on one line separated by spaces, and the heading
                ' is left out entirely when there are none.
                If xmlNodeList.Count > 0 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "テーマコード" & ChrW(12305) & vbCrLf
                    For Each BiblioNode In xmlNodeList
                        strTxtPat = strTxtPat & BiblioNode.InnerText & " "
                    Next
                    strTxtPat = strTxtPat & vbCrLf
                End If

                'Fターム
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/jp_f-term-info/jp_f-term")
                If xmlNodeList.Count > 0 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "Ｆターム" & ChrW(12305) & vbCrLf
                    For Each BiblioNode In xmlNodeList
                        strTxtPat = strTxtPat & BiblioNode.InnerText & " "
                    Next
                    strTxtPat = strTxtPat & vbCrLf
                End If

                '参考文献
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/references-cited")
                ' The heading appears when references-cited exists; patent citations follow one
                ' per line, and non-patent ones are wrapped in 『』.
                If xmlNodeList.Count > 0 Then
                    strTxtPat = strTxtPat & ChrW(12304) & "参考文献" & ChrW(12305) & vbCrLf
                End If
                '参考文献(特許文献)
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/references-cited/cited-patents/patcit")
                If xmlNodeList.Count > 0 Then
                    For Each BiblioNode In xmlNodeList
                        strTxtPat = strTxtPat & BiblioNode.InnerText & vbCrLf
                    Next
                End If
                '参考文献(非特許文献)
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/references-cited/cited-others/nplcit")
                If xmlNodeList.Count > 0 Then
                    For Each BiblioNode In xmlNodeList
                        strTxtPat = strTxtPat & ChrW(12302) & BiblioNode.InnerText & ChrW(12303) & vbCrLf
                    Next
                End If

                '代理人の取得
                xmlNodeList = xmlDoc.SelectNodes("/jp-official-gazette/bibliographic-data/parties/jp_applicants-agents-article/jp_applicants-agents/agent")
                ' Agents get a heading before the first one; a jp_attorney child adds the 弁理士 tag.
                ' The registered number supplies the line break, so an agent without one runs on
                ' the same line as the next.
                For i = 0 To xmlNodeList.Count - 1
                    If i = 0 Then strTxtPat = strTxtPat & ChrW(12304) & "代理人" & ChrW(12305) & vbCrLf
                    BiblioNode = xmlNodeList(i).SelectSingleNode("jp_attorney")
                    If BiblioNode IsNot Nothing Then
                        strTxtPat = strTxtPat & "（弁理士）"
                    End If
                    BiblioNode = xmlNodeList(i).SelectSingleNode("addressbook/name")          '代理人
                    strTxtPat = strTxtPat & BiblioNode.InnerText & " "
                    BiblioNode = xmlNodeList(i).SelectSingleNode("addressbook/registered-number")
                    If BiblioNode IsNot Nothing Then
                        strTxtPat = strTxtPat & BiblioNode.InnerText & vbCrLf
                    End If
                Next

                ' The exception to lack of novelty is added only when its text element exists.
                BiblioNode = xmlDoc.SelectSingleNode("/jp-official-gazette/bibliographic-data/jp_article-of-lack-of-novelty/lack-of-novelty/dtext")
                If BiblioNode IsNot Nothing Then
                    strTxtPat = strTxtPat & ChrW(12304) & "新規性喪失の例外" & ChrW(12305) & BiblioNode.InnerText & vbCrLf
                End If


                RichTextBox2.Text = TEXT_START & strTxtPat & TEXT_FINAL
                RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_START, "\v ....____####@####____....\v0")
                RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")


                'TEXT下ボタン処理 2010.02.16
                If MenuT_Zenki_ToolStripMenuItem1.Checked = True Then
                    ' Runs only when the matching menu item is checked, after all three boxes hold
                    ' their text.
                    subTxtF_Zenki_On()
                End If

                ' The dependent-claim indent runs only when its menu item is on and the
                ' many-claims check above did not clear bFlag_Indent for this document.
                If bFlag_Indent = True And MenuT_Juuzoku_ToolStripMenuItem1.Checked = True Then
                    subTxtF_Indent_Jyuuzoku(30)
                End If

                'Shuudaiの転記
                subTxt_Tuki()

                subTxt_LineSpace()

                If fmInfo IsNot Nothing Then
                    fmInfo.Hide()
                    fmInfo.Dispose()
                End If


                Exit Sub

            Catch ex As Exception
                ' Any exception inside the Try ends here: a system-modal message, subTxt_ClearText
                ' clears the views, and the progress window is closed if it was opened.
                MsgBox("エラーが発生しました(ファイルの異常)", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
                subTxt_ClearText()
                If fmInfo IsNot Nothing Then
                    fmInfo.Hide()
                    fmInfo.Dispose()
                    fmInfo = Nothing
                End If
                Exit Sub
            End Try
        End SyncLock
    End Sub


End Class
