' Converts one patent gazette file, read as EUC-JP text, into a .gxml file. The file name is the
' patent number, and it is written under the shared folder field sGazDirTxt. The text passes
' through fcTxt_SgmlToXml and is parsed as XML, and its description, drawings text, amendment,
' abstract and claims are copied into a StPatDat record. That record is then handed to
' subCntr_CopyGaz1_XmlToGxml, which escapes every value and writes it as UTF-8. If conversion
' fails, an .err file with the same base name replaces the output. Other helpers build number and
' date strings from XML nodes, color DataGridView1 rows from their type and link columns, and
' check for existing .gxml or PDF files; the foreign PDF check can copy a similarly numbered PDF
' into sGazDirPdf.
Imports System.Threading.Thread
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aDirIn is joined directly to aTpFileXml, so it must end with a path separator. aOrgPatNo
    ''' becomes the gazette number and the base name of both the .gxml and the .err file. Returns
    ''' False only when an exception reaches the catch blocks below. The writer catches its own
    ''' exceptions and shows a message box, so a failed write does not reach those blocks.
    ''' </summary>
    Public Function bFcCntr_CopyGaz3_JpoCD_Gxml(ByRef aOrgPatNo As String, _
                                   ByVal aDirIn As String, _
                                   ByVal aTpFileXml As String, _
                                   ByRef aErrMsg As String) As Boolean
        Dim xDoc As System.Xml.XmlDocument
        Dim xNode As System.Xml.XmlNode
        Dim xNodeList As System.Xml.XmlNodeList

        Dim DatDocXml As StPatDat

        Dim i1 As Integer

        Dim srReadFile As System.IO.StreamReader
        Dim strWk As String
        Dim strDoc As String

        Try

            '■読込み
            srReadFile = New System.IO.StreamReader( _
                                aDirIn & aTpFileXml, _
                                System.Text.Encoding.GetEncoding("EUC-JP") _
                                )
            ' The inner Try closes the reader even if ReadToEnd throws; that exception then goes
            ' to the outer handlers.
            Try
                strWk = srReadFile.ReadToEnd()
            Finally
                srReadFile.Close()
            End Try

            '--------------------------------------------------------------------
            ' SGML全体をXML加工
            '--------------------------------------------------------------------
            strWk = fcTxt_SgmlToXml(strWk)
            ' LoadXml throws if the converted text is not well-formed XML. The general handler
            ' below catches it and writes it to the .err file.
            xDoc = New System.Xml.XmlDocument
            xDoc.LoadXml(strWk)

            '--------------------------------------------------------------------
            ' 基本フラグ
            '--------------------------------------------------------------------
            i1 = 0
            ' i1 is set to zero for the constructor and reused later as the claim loop index.
            DatDocXml = New StPatDat(i1)

            '--------------------------------------------------------------------
            ' ファイル情報
            '--------------------------------------------------------------------
            DatDocXml.FileInfo.GxmlType = "JP_SGML"

            DatDocXml.FileInfo.SiteName = "JPO"
            ' The collection date is today's local date as a four-digit year, two-digit month and
            ' two-digit day, joined by slashes.
            DatDocXml.FileInfo.MakeDate = DateTime.Today.ToString("yyyy/MM/dd")
            DatDocXml.FileInfo.SiteDate = ""
            '--------------------------------------------------------------------
            ' 書誌 公報番号
            '--------------------------------------------------------------------
            DatDocXml.Shosi.GazNo = aOrgPatNo
            ' Only the file name is stored here, without the input directory.
            DatDocXml.FileInfo.Http = aTpFileXml

            '--------------------------------------------------------------------
            ' 書誌 発明の名称
            '--------------------------------------------------------------------
            DatDocXml.Shosi.TitleOne = ""
            DatDocXml.Shosi.TitleAll = ""

            '--------------------------------------------------------------------
            ' 本文 明細書
            '--------------------------------------------------------------------
            strDoc = ""
            ' The XPath paths are relative to the document node, so the root element must be
            ' jp-tr. With any other root, every selection finds nothing, all text fields stay
            ' empty and the claim count is zero.
            xNode = xDoc.SelectSingleNode("jp-tr/description")
            If xNode Is Nothing Then
            Else
                ' InnerXml keeps the description's child markup as text. The drawings text and the
                ' amendment below use InnerText, which drops their tags.
                strDoc = xNode.InnerXml
            End If

            xNode = xDoc.SelectSingleNode("jp-tr/drawings-text")
            If xNode Is Nothing Then
            Else
                ' If there is no description, the detail text starts with this line break.
                strDoc &= vbCrLf
                strDoc &= xNode.InnerText
            End If

            '補正書
            xNode = xDoc.SelectSingleNode("jp-tr/jp_written-amendment-group")
            If xNode Is Nothing Then
            Else
                ' The amendment follows eight line breaks and a three-line banner, and is kept as
                ' plain text only.
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= vbCrLf
                strDoc &= "■■■■■■" & vbCrLf
                strDoc &= "■【補正書】■" & vbCrLf
                strDoc &= "■■■■■■　　※簡易的な表記になります" & vbCrLf
                strDoc &= vbCrLf
                strDoc &= xNode.InnerText
            End If

            ' Detail holds description, drawings text and amendment joined in that order; it is an
            ' empty string if none of the three exists.
            DatDocXml.Doc.Detail = strDoc

            '--------------------------------------------------------------------
            ' 本文 要約
            '--------------------------------------------------------------------
            xNode = xDoc.SelectSingleNode("jp-tr/abstract")
            ' A missing abstract gives an empty string rather than leaving an earlier value.
            If xNode Is Nothing Then
                strDoc = ""
            Else
                strDoc = xNode.InnerXml
            End If
            DatDocXml.Doc.Abs = strDoc

            ' These bibliographic fields are cleared because the source gives no values for them.
            ' Fields not set here, such as PatDay or the priority and citation counts, are written
            ' by the writer with whatever StPatDat already holds.
            DatDocXml.Shosi.Owner = ""
            DatDocXml.Shosi.Sort = ""
            DatDocXml.Shosi.DayShu = ""
            DatDocXml.Shosi.DayKou = ""
            DatDocXml.Shosi.DayTou = ""
            DatDocXml.Shosi.NoTou = ""
            DatDocXml.Shosi.NoKou = ""
            DatDocXml.Shosi.NoShu = ""
            DatDocXml.Shosi.IPC = ""
            DatDocXml.Shosi.CPC = ""

            '--------------------------------------------------------------------
            ' 本文 請求の範囲(複数行)
            '--------------------------------------------------------------------
            strWk = ""
            ' SelectNodes returns an empty list, not Nothing, when there are no claim elements, so
            ' the loop below then runs zero times.
            xNodeList = xDoc.SelectNodes("jp-tr/claims-text/claim")
            ' The count is set before the loop fills indexes 0 to Count-1. The writer later reads
            ' the same indexes ClaimCount times.
            DatDocXml.Doc.SetClaimCount(xNodeList.Count)
            For i1 = 0 To xNodeList.Count - 1
                DatDocXml.Doc.Claim(i1) = xNodeList(i1).InnerXml
                ' Claims are numbered by position from 1, not by any number in the source. For
                ' example, the third claim node gets "3".
                DatDocXml.Doc.ClaimNum(i1) = (i1 + 1).ToString
            Next i1

            '--------------------------------------------------------------------
            ' 加工
            '--------------------------------------------------------------------
            Me.subCntr_CopyGaz1_XmlToGxml(sGazDirTxt & aOrgPatNo & ".gxml", DatDocXml)

            '--------------------------------------------------------------------
            ' 終わり
            '--------------------------------------------------------------------
            bFcCntr_CopyGaz3_JpoCD_Gxml = True

        Catch outOfMemMgr As System.OutOfMemoryException
            ' Out-of-memory shows a system-modal message and also writes the .err file.
            ' subCntr_WriteFile deletes any older .err first.
            MsgBox("エラーが発生しました:メモリ不足(書誌データ収集)", _
                MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground)
            subCntr_WriteFile(sGazDirTxt & aOrgPatNo & ".err", "エラー内容：メモリ不足。" & vbCrLf & outOfMemMgr.ToString)
            bFcCntr_CopyGaz3_JpoCD_Gxml = False
        Catch outExc As Exception '通知
            ' Any other failure, including malformed XML from LoadXml, is recorded only in the
            ' .err file, with no message box.
            subCntr_WriteFile(sGazDirTxt & aOrgPatNo & ".err", "エラー内容：その他。たぶん<DIV>エラー" & vbCrLf & outExc.ToString)
            bFcCntr_CopyGaz3_JpoCD_Gxml = False
        End Try

    End Function

    ''' <summary>
    ''' Joins the country, doc-number and kind children in that order. Any missing child is skipped,
    ''' and the result is empty if all three are missing. For example, country "JP", doc-number
    ''' "2001123456" and kind "A" give "JP2001123456A".
    ''' </summary>
    Public Function fXml_NodeToPNum(ByRef nodeArg As System.Xml.XmlNode _
                                ) As String

        Dim xNode As System.Xml.XmlNode

        Dim str1Country As String
        Dim str1No As String
        Dim str1Pn As String

        '--------------------------------------------------------------------
        ' 指定されたノードから番号[種別]と種別を作成
        ' nodeArg:country,doc-number,kind
        '--------------------------------------------------------------------
        str1Pn = ""
        str1Country = ""
        str1No = ""

        xNode = nodeArg.SelectSingleNode("country")
        If xNode IsNot Nothing Then
            str1Country = xNode.InnerText
            str1Pn = str1Pn & str1Country
        End If

        xNode = nodeArg.SelectSingleNode("doc-number")
        If xNode IsNot Nothing Then
            ' If doc-number already starts with the country text, the result restarts from
            ' doc-number so the prefix appears once: "JP2001123456" with country "JP" stays
            ' "JP2001123456" rather than "JPJP...". With no country node, the empty prefix always
            ' matches, and the result is doc-number alone.
            str1No = xNode.InnerText
            '[numにcountry文字列が入る場合]
            If str1Country <> Mid(str1No, 1, Len(str1Country)) Then
                str1Pn = str1Pn & str1No
            Else
                str1Pn = str1No
            End If
        End If

        xNode = nodeArg.SelectSingleNode("kind")
        If xNode IsNot Nothing Then
            str1Pn = str1Pn & xNode.InnerText
        End If

        Return str1Pn

    End Function

    ''' <summary>
    ''' Returns an empty string when the node has no date child.
    ''' </summary>
    Public Function fXml_NodeToPDay(ByRef nodeArg As System.Xml.XmlNode _
                                ) As String

        Dim xNode As System.Xml.XmlNode

        Dim str1Day As String

        '--------------------------------------------------------------------
        ' 指定されたノードから日付を作成
        ' nodeArg:date
        '--------------------------------------------------------------------
        str1Day = ""

        xNode = nodeArg.SelectSingleNode("date")
        If xNode IsNot Nothing Then
            str1Day = xNode.InnerText
            ' Inserts slashes after characters 4 and 6 of an eight-character value. Mid returns
            ' empty text past the end, so a six-character value gives four characters, a slash,
            ' two characters and a trailing slash.
            str1Day = Mid(str1Day, 1, 4) & "/" & Mid(str1Day, 5, 2) & "/" & Mid(str1Day, 7, 2)
        End If

        Return str1Day

    End Function

    ''' <summary>
    ''' Writes the record as a fixed sequence of elements in a fixed order. Every text value goes
    ''' through fXml_TextToXml, so callers pass raw text. Any exception is shown in a message box
    ''' and not passed to the caller.
    ''' </summary>
    Public Sub subCntr_CopyGaz1_XmlToGxml(ByRef aOutFile As String, _
                                            ByRef aOutDat As StPatDat _
                                            )

        Dim i1 As Integer
        Dim srWrite As System.IO.StreamWriter = Nothing

        Try
            ' Any existing output is deleted before a new file is created, so a failed write can
            ' leave no file or a partial one.
            If System.IO.File.Exists(aOutFile) Then System.IO.File.Delete(aOutFile)
            srWrite = New System.IO.StreamWriter(aOutFile, False, System.Text.Encoding.GetEncoding("UTF-8"))

            ' The declaration says UTF-8 to match the encoding of the writer opened above.
            srWrite.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            srWrite.WriteLine("<?xml-stylesheet type=""text/xsl"" ?>")
            srWrite.WriteLine("<JalnoRel-gazette version=""1.0"">")
            srWrite.WriteLine("  <ファイル情報>")
            srWrite.WriteLine("    <Version>4</Version>")
            srWrite.WriteLine("    <表示項目>" & fXml_TextToXml(aOutDat.FileInfo.GxmlType) & "</表示項目>")
            srWrite.WriteLine("    <サイト名>" & fXml_TextToXml(aOutDat.FileInfo.SiteName) & "</サイト名>")
            srWrite.WriteLine("    <Http>" & fXml_TextToXml(aOutDat.FileInfo.Http) & "</Http>")
            srWrite.WriteLine("    <収集日>" & fXml_TextToXml(aOutDat.FileInfo.MakeDate) & "</収集日>")
            srWrite.WriteLine("    <源作成日>" & fXml_TextToXml(aOutDat.FileInfo.SiteDate) & "</源作成日>")
            srWrite.WriteLine("    <収集者>" & fXml_TextToXml(aOutDat.FileInfo.Producer) & "</収集者>")
            srWrite.WriteLine("  </ファイル情報>")
            srWrite.WriteLine("  <書誌>")
            srWrite.WriteLine("    <公報番号>" & fXml_TextToXml(aOutDat.Shosi.GazNo) & "</公報番号>")
            srWrite.WriteLine("    <発行日>" & fXml_TextToXml(aOutDat.Shosi.PatDay) & "</発行日>")


            srWrite.WriteLine("    <発明の名称>" & fXml_TextToXml(aOutDat.Shosi.TitleOne) & "</発明の名称>")
            srWrite.WriteLine("    <発明の名称全部>" & fXml_TextToXml(aOutDat.Shosi.TitleAll) & "</発明の名称全部>")
            srWrite.WriteLine("    <公報種別>" & fXml_TextToXml(aOutDat.Shosi.Sort) & "</公報種別>")
            srWrite.WriteLine("    <言語>" & fXml_TextToXml(aOutDat.Shosi.Lang) & "</言語>")
            srWrite.WriteLine("    <権利者>" & fXml_TextToXml(aOutDat.Shosi.Owner) & "</権利者>")
            srWrite.WriteLine("    <権利住所等>" & fXml_TextToXml(aOutDat.Shosi.Own2) & "</権利住所等>")
            srWrite.WriteLine("    <発明者>" & fXml_TextToXml(aOutDat.Shosi.Inventor) & "</発明者>")
            srWrite.WriteLine("    <ファミリーID>" & fXml_TextToXml(aOutDat.Shosi.FamilyID) & "</ファミリーID>")
            srWrite.WriteLine("    <ファミリー公報>" & fXml_TextToXml(aOutDat.Shosi.FamilyPN) & "</ファミリー公報>")


            '優先権情報
            srWrite.WriteLine("    <優先権数>" & fXml_TextToXml(aOutDat.Shosi.PriPriCnt.ToString) & "</優先権数>")
            ' Counts are 1-based loop bounds over 0-based arrays. The num attribute carries the
            ' 1-based position, and the array element read is i1 - 1.
            For i1 = 1 To aOutDat.Shosi.PriPriCnt
                srWrite.WriteLine("    <優先権番号 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.PriPriPN(i1 - 1)) & "</優先権番号>")
            Next

            srWrite.WriteLine("    <仮出願数>" & fXml_TextToXml(aOutDat.Shosi.PriUsPreApCnt.ToString) & "</仮出願数>")
            ' Each provisional application writes a number element and a date element that share
            ' the same num value.
            For i1 = 1 To aOutDat.Shosi.PriUsPreApCnt
                srWrite.WriteLine("    <仮出願番号 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.PriUsPreApPN(i1 - 1)) & "</仮出願番号>")
                srWrite.WriteLine("    <仮出願日 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.PriUsPreApPD(i1 - 1)) & "</仮出願日>")
            Next

            srWrite.WriteLine("    <継続出願番号親>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont1ParentPN) & "</継続出願番号親>")
            srWrite.WriteLine("    <継続出願日親>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont1ParentPD) & "</継続出願日親>")
            srWrite.WriteLine("    <継続出願番号子>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont1ChildPN) & "</継続出願番号子>")
            srWrite.WriteLine("    <継続出願日子>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont1ChildPD) & "</継続出願日子>")

            srWrite.WriteLine("    <一部継続出願番号親>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont2ParentPN) & "</一部継続出願番号親>")
            srWrite.WriteLine("    <一部継続出願日親>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont2ParentPD) & "</一部継続出願日親>")
            srWrite.WriteLine("    <一部継続出願番号子>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont2ChildPN) & "</一部継続出願番号子>")
            srWrite.WriteLine("    <一部継続出願日子>" & fXml_TextToXml(aOutDat.Shosi.PriUsCont2ChildPD) & "</一部継続出願日子>")

            srWrite.WriteLine("    <分割番号親>" & fXml_TextToXml(aOutDat.Shosi.PriDivParentPN) & "</分割番号親>")
            srWrite.WriteLine("    <分割日親>" & fXml_TextToXml(aOutDat.Shosi.PriDivParentPD) & "</分割日親>")
            srWrite.WriteLine("    <分割番号子>" & fXml_TextToXml(aOutDat.Shosi.PriDivChildPN) & "</分割番号子>")
            srWrite.WriteLine("    <分割日子>" & fXml_TextToXml(aOutDat.Shosi.PriDivChildPD) & "</分割日子>")


            srWrite.WriteLine("    <出願番号>" & fXml_TextToXml(aOutDat.Shosi.NoShu) & "</出願番号>")
            srWrite.WriteLine("    <出願日>" & fXml_TextToXml(aOutDat.Shosi.DayShu) & "</出願日>")
            srWrite.WriteLine("    <公開番号>" & fXml_TextToXml(aOutDat.Shosi.NoKou) & "</公開番号>")
            srWrite.WriteLine("    <公開日>" & fXml_TextToXml(aOutDat.Shosi.DayKou) & "</公開日>")
            srWrite.WriteLine("    <関連公開番号>" & fXml_TextToXml(aOutDat.Shosi.NoKKou) & "</関連公開番号>")
            srWrite.WriteLine("    <関連公開日>" & fXml_TextToXml(aOutDat.Shosi.DayKKou) & "</関連公開日>")
            srWrite.WriteLine("    <登録番号>" & fXml_TextToXml(aOutDat.Shosi.NoTou) & "</登録番号>")
            srWrite.WriteLine("    <登録日>" & fXml_TextToXml(aOutDat.Shosi.DayTou) & "</登録日>")
            srWrite.WriteLine("    <国際出願番号>" & fXml_TextToXml(aOutDat.Shosi.NoWShu) & "</国際出願番号>")
            srWrite.WriteLine("    <国際出願日>" & fXml_TextToXml(aOutDat.Shosi.DayWShu) & "</国際出願日>")
            srWrite.WriteLine("    <国際公開番号>" & fXml_TextToXml(aOutDat.Shosi.NoWKou) & "</国際公開番号>")
            srWrite.WriteLine("    <国際公開日>" & fXml_TextToXml(aOutDat.Shosi.DayWKou) & "</国際公開日>")
            srWrite.WriteLine("    <IPC>" & fXml_TextToXml(aOutDat.Shosi.IPC) & "</IPC>")
            srWrite.WriteLine("    <CPC>" & fXml_TextToXml(aOutDat.Shosi.CPC) & "</CPC>")
            srWrite.WriteLine("    <FI分類名>" & fXml_TextToXml(aOutDat.Shosi.FI_Name) & "</FI分類名>")
            srWrite.WriteLine("    <FIコード>" & fXml_TextToXml(aOutDat.Shosi.FI_Code) & "</FIコード>")
            srWrite.WriteLine("    <主審査官>" & fXml_TextToXml(aOutDat.Shosi.Examiner1) & "</主審査官>")
            srWrite.WriteLine("    <副審査官>" & fXml_TextToXml(aOutDat.Shosi.Examiner2) & "</副審査官>")
            srWrite.WriteLine("    <代理人>" & fXml_TextToXml(aOutDat.Shosi.Agent) & "</代理人>")
            srWrite.WriteLine("    <延長日数>" & fXml_TextToXml(aOutDat.Shosi.TermExtent) & "</延長日数>")


            '番号データ
            srWrite.WriteLine("    <引用文献数特許>" & fXml_TextToXml(aOutDat.Shosi.RefCitePCnt.ToString) & "</引用文献数特許>")
            For i1 = 1 To aOutDat.Shosi.RefCitePCnt
                srWrite.WriteLine("    <引用文献特許番号 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.RefCitePPN(i1 - 1)) & "</引用文献特許番号>")
                ' The spaces between the tag name and num are ordinary XML whitespace inside a
                ' start tag, so the element name is still 引用文献発行日.
                srWrite.WriteLine("    <引用文献発行日   num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.RefCitePPD(i1 - 1)) & "</引用文献発行日>")
            Next

            '非特許数
            srWrite.WriteLine("    <引用文献数非特許>" & fXml_TextToXml(aOutDat.Shosi.RefCiteDCnt.ToString) & "</引用文献数非特許>")
            For i1 = 1 To aOutDat.Shosi.RefCiteDCnt
                srWrite.WriteLine("    <引用文献非特許 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.RefCiteDoc(i1 - 1)) & "</引用文献非特許>")
            Next

            '被特許数
            srWrite.WriteLine("    <被引用文献数>" & fXml_TextToXml(aOutDat.Shosi.RefCitingCnt.ToString) & "</被引用文献数>")
            For i1 = 1 To aOutDat.Shosi.RefCitingCnt
                srWrite.WriteLine("    <被引用文献特許番号 num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.RefCitingPN(i1 - 1)) & "</被引用文献特許番号>")
                srWrite.WriteLine("    <被引用文献発行日   num=""" & i1.ToString & """>" & fXml_TextToXml(aOutDat.Shosi.RefCitingPD(i1 - 1)) & "</被引用文献発行日>")
            Next

            srWrite.WriteLine("  </書誌>")

            '-----------------------------------------------
            '-----------------------------------------------
            ' 本文
            '-----------------------------------------------
            '-----------------------------------------------
            srWrite.WriteLine("  <本文>")
            ' The abstract text is escaped like every other value, so a null or empty abstract
            ' yields an empty element.
            srWrite.WriteLine("    <要約>" & fXml_TextToXml(aOutDat.Doc.Abs) & "</要約>")
            ' Abstract, description and claims were taken with InnerXml, so any markup they hold
            ' is escaped here. It lands in the file as literal text such as "&lt;p&gt;", not as
            ' child elements.
            srWrite.WriteLine("    <明細書>" & fXml_TextToXml(aOutDat.Doc.Detail) & "</明細書>")
            srWrite.WriteLine("    <請求項開始文>" & fXml_TextToXml(aOutDat.Doc.ClaimUsIntro) & "</請求項開始文>")
            ' Here num comes from the stored ClaimNum strings, not from the loop counter as in the
            ' lists above. It is not passed through fXml_TextToXml.
            srWrite.WriteLine("    <請求項数>" & fXml_TextToXml(aOutDat.Doc.ClaimCount.ToString) & "</請求項数>")
            For i1 = 1 To aOutDat.Doc.ClaimCount

                srWrite.WriteLine("    <請求項 num=""" & aOutDat.Doc.ClaimNum(i1 - 1) & """>" & fXml_TextToXml(aOutDat.Doc.Claim(i1 - 1)) & "</請求項>")
            Next
            srWrite.WriteLine("  </本文>")
            srWrite.WriteLine("</JalnoRel-gazette>")
            srWrite.Close()

        Catch outOfMemMgr As System.OutOfMemoryException
            MsgBox("メモリ不足になりました。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        Catch outExc As Exception
            MsgBox("エラーが発生しました。ファイル使用中[" & aOutFile & "]と思われます。" & vbCrLf & outExc.ToString)
        Finally
            ' Closes the writer when an exception stops writing partway. After the normal Close
            ' above, this second Close has no further effect.
            If srWrite IsNot Nothing Then srWrite.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Escapes the four characters that matter in element content and in double-quoted attributes;
    ''' the apostrophe is left as is. For example, a&lt;b &amp; "c" becomes a&amp;lt;b &amp;amp;
    ''' &amp;quot;c&amp;quot;.
    ''' </summary>
    Public Function fXml_TextToXml(ByVal aText As String) As String
        ''----------------------------------------------------
        ' XML文字を > も < も &も "も元に戻して渡す。
        '----------------------------------------------------
        Dim str1Wk As String

        str1Wk = aText
        ' The ampersand must be escaped first. Done after "<", it would turn "&lt;" into
        ' "&amp;lt;".
        str1Wk = Replace(str1Wk, "&", "&amp;")
        str1Wk = Replace(str1Wk, """", "&quot;")
        str1Wk = Replace(str1Wk, "<", "&lt;")
        str1Wk = Replace(str1Wk, ">", "&gt;")
        fXml_TextToXml = str1Wk
    End Function

    ''' <summary>
    ''' Replaces the whole file with aData in UTF-8. The Using block closes the writer even if Write
    ''' throws, and errors are shown in a message box rather than returned.
    ''' </summary>
    Public Sub subCntr_WriteFile(ByRef aFileName As String, _
                                 ByRef aData As String)

        Try
            '----------------------------------------------------
            ' 通知
            '----------------------------------------------------
            If System.IO.File.Exists(aFileName) Then System.IO.File.Delete(aFileName)
            Using sw As New System.IO.StreamWriter(aFileName, False, _
                                    System.Text.Encoding.GetEncoding("UTF-8"))
                sw.Write(aData)
            End Using
        Catch outOfMemMgr As System.OutOfMemoryException
            MsgBox("メモリ不足になりました。", _
                   MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        Catch outExc As Exception '通知
            MsgBox("エラー発生しました。ファイル使用中[" & aFileName & "]と思われます。" & vbCrLf & outExc.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Works on rows iDataStart to iDataStart + iDataCount - 1; for example, start 10 and count 3
    ''' covers rows 10, 11 and 12. Column 3 holds a type mark and column 5 a link. Under VB string
    ''' comparison, a cell holding Nothing counts as equal to "".
    ''' </summary>
    Public Sub fCntr_PnBackColor(ByVal iDataStart As Long, _
                                ByVal iDataCount As Long)
        '-----------------------------------------------------------------------
        'パーマリンク背景色設定
        '-----------------------------------------------------------------------
        Dim i1 As Integer
        Dim str1Mark As String
        Dim str1Url As String
        Dim str1Pn As String

        '-----------------------------------------------------------------------
        For i1 = iDataStart To iDataStart + iDataCount - 1
            If DataGridView1.Rows(i1).Cells(3).Value = "" Then

                str1Mark = ""
                str1Url = DataGridView1.Rows(i1).Cells(5).Value
                ' A row with neither a type mark nor a link gets "-" in columns 2 and 5, "xxx" in
                ' column 3, and a red link cell. A row with a link but no mark gets a
                ' lemon-chiffon link cell.
                If str1Url = "" Then
                    str1Url = "-"
                    str1Mark = "xxx"
                    DataGridView1.Rows(i1).Cells(2).Value = str1Url
                    DataGridView1.Rows(i1).Cells(5).Value = str1Url
                    DataGridView1.Rows(i1).Cells(3).Value = str1Mark
                End If
                If str1Mark = "xxx" Then
                    DataGridView1.Rows(i1).Cells(5).Style.BackColor = Color.Red
                Else
                    DataGridView1.Rows(i1).Cells(5).Style.BackColor = Color.LemonChiffon
                End If
            Else
                str1Pn = DataGridView1.Rows(i1).cells(3).Value
                ' A row whose mark is neither "txt" nor "xml" gets a misty-rose link cell, and
                ' "txt" or "xml" leaves its color as it was. A row marked "xxx" by an earlier call
                ' therefore turns misty rose on the next call.
                If str1Pn = "txt" Or _
                    str1Pn = "xml" Then
                Else
                    DataGridView1.Rows(i1).Cells(5).Style.BackColor = Color.MistyRose
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' aGazDir is joined directly to the number, so it must end with a path separator.
    ''' </summary>
    Public Function bFcExistPdf_Design(ByVal aPatNo As String, _
                                ByVal aGazDir As String) As Boolean

        Dim bFlgRtn As Boolean = False

        bFlgRtn = IO.File.Exists(aGazDir & aPatNo & ".pdf")

        Return bFlgRtn
    End Function


    ''' <summary>
    ''' Looks for aGazDir plus the number plus ".pdf". If that file is absent, it derives a shorter
    ''' similar number and copies the best matching file into sGazDirPdf under the requested name.
    ''' sArgPdfOrg returns the name of the file actually found, and a non-empty value passed in is
    ''' kept when the exact file exists.
    ''' </summary>
    Public Function bFcExistPdf_Foreign(ByVal sArgPatNo As String, _
                                         ByVal sArgGazDir As String, _
                                         ByVal bArgSaver As Boolean, _
                                         ByRef sArgPdfOrg As String, _
                                         ByRef sArgMsgError As String) As Boolean
        'sArgPdfOrg:PDF名(実ファイル)表示用のデータ、戻す

        Dim saFilePdf() As String
        Dim sPatWk As String = ""
        Dim bFlgRtn As Boolean = False
        Dim sPdfNoSim As String = ""
        Dim bFlgpErr As Boolean = False

        Try
            bFlgRtn = IO.File.Exists(sArgGazDir & sArgPatNo & ".pdf")

            If bFlgRtn And sArgPdfOrg = "" Then
                sArgPdfOrg = sArgPatNo & ".pdf"
            End If

            If Not bFlgRtn Then

                '---類似番号[sPdfNoSim]作成---------------------
                If Mid(sArgPatNo, 1, 2) = "US" Or _
                   Mid(sArgPatNo, 1, 2) = "WO" Then
                    ' The last two characters decide how much of the kind suffix to remove for US
                    ' and WO numbers. US1234567A loses one character and US1234567B2 loses two,
                    ' both giving US1234567. A number ending in two digits is kept whole.
                    If IsNumeric(Mid(sArgPatNo, Len(sArgPatNo) - 1)) Then
                        sPdfNoSim = sArgPatNo
                    ElseIf IsNumeric(Mid(sArgPatNo, Len(sArgPatNo) - 1, 1)) Then
                        sPdfNoSim = Mid(sArgPatNo, 1, Len(sArgPatNo) - 1)
                    Else
                        sPdfNoSim = Mid(sArgPatNo, 1, Len(sArgPatNo) - 2)
                    End If
                Else
                    ' For other prefixes, at most one character is removed, and only when neither
                    ' of the last two characters is numeric. For example, EP1234567B1 becomes
                    ' EP1234567B, while EP1234567A is kept whole.
                    If IsNumeric(Mid(sArgPatNo, Len(sArgPatNo) - 1)) Then
                        sPdfNoSim = sArgPatNo
                    ElseIf IsNumeric(Mid(sArgPatNo, Len(sArgPatNo) - 1, 1)) Then
                        sPdfNoSim = sArgPatNo
                    Else
                        sPdfNoSim = Mid(sArgPatNo, 1, Len(sArgPatNo) - 1)
                    End If
                End If

                '-----------------------------------------------------
                saFilePdf = IO.Directory.GetFiles(sArgGazDir, sArgPatNo & ".pdf")
                If saFilePdf.Count = 0 Then
                    '類似番号を探る
                    saFilePdf = IO.Directory.GetFiles(sArgGazDir, sPdfNoSim & "*.pdf")
                    saFilePdf = saFcSortFileSize(saFilePdf)
                    saFilePdf = saFilterSimPn(saFilePdf, sPdfNoSim)
                    saFilePdf = saFilterKd(saFilePdf)

                    If saFilePdf.Count > 0 Then

                        Try
                            ' Takes the path from where the similar number appears. The length,
                            ' the whole path length minus 4, runs past the end, so the ".pdf"
                            ' extension stays. For example, D:\g\US1234567B2.pdf (20 characters)
                            ' finds the number at 6, asks for 16 characters and gets
                            ' US1234567B2.pdf.
                            sArgPdfOrg = Mid(saFilePdf(0), InStr(saFilePdf(0), sPdfNoSim), Len(saFilePdf(0)) - Len(".pdf"))
                            ' File.Copy does not overwrite, so an existing target or an unreadable
                            ' source lands in the inner catch. The function then returns False.
                            System.IO.File.Copy(saFilePdf(0), sGazDirPdf & sArgPatNo & ".pdf")
                            bFlgRtn = True
                        Catch pError As System.Exception
                            MsgBox("ファイルコピーができません。" & vbCrLf & _
                                   "・特許番号:(" & sArgPatNo & ")", _
                               MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                            bFlgpErr = True
                        End Try

                    End If
                Else
                    ' When the exact-name search finds a file here, sArgPdfOrg is cleared and the
                    ' result stays False.
                    sArgPdfOrg = ""
                End If

            End If

        Catch pError As System.Exception
            If Not bFlgpErr Then
                ' This handles failures outside the copy block. Examples are Mid given a start
                ' below 1 for a number shorter than two characters, or GetFiles on a missing
                ' directory.
                MsgBox("ファイルコピーができません。" & vbCrLf & _
                       "・文献番号:(" & sArgPatNo & ".pdf)" & vbCrLf & vbCrLf & _
                       "原因推定" & vbCrLf & _
                       "・コピー元/先ファイルに異常がある" & vbCrLf & _
                       "・文献番号に特殊文字がある" & vbCrLf & _
                       "  {bFcExistPdf_Foreign}", _
                   MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                bFlgpErr = True
            End If
        End Try

        Return bFlgRtn

    End Function

    ''' <summary>
    ''' Checks the same sGazDirTxt path and .gxml name that the converter writes.
    ''' </summary>
    Public Function bFcExistXml_Foreign(ByVal aPatNo As String) As Boolean

        Dim bFlgRtn As Boolean = False

        bFlgRtn = IO.File.Exists(sGazDirTxt & aPatNo & ".gxml")

        Return bFlgRtn
    End Function

End Class
