' Saves the form's filter list oFilter to an XML file and restores it, and handles the filter menu
' and the filter settings form that edit the same list. Saving builds the XML text by hand in a
' StringBuilder, parses it with LoadXml and then saves the document. Loading reads each Filter
' element back by its id, maps stored column names onto visible grid columns and drops filters
' whose column cannot be found. Every handler that changes oFilter then calls FilterMain,
' SortColumn and DataGridView1.Invalidate in that order. While the settings form is open, twelve
' toolbar buttons stay disabled until FilterSettingForm8_Closed turns them back on.
Option Explicit On

Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "＜＜＜＜＜PUBLIC変数定義＞＞＞＞＞"

    'FILEバージョン
    Public Const D_FILTER_VER As String = "1.4"

#End Region

#Region "＜＜＜＜＜フォーム変数定義＞＞＞＞"

    '★フォーム毎変数★

    Public iFilter_SelectingMode As I_TARGET       'メニューからのFilter設定対象 （全体・選択列）
    ''' <summary>
    ''' Filter number for the settings form; FilterSettingForm8_Show copies it from its second
    ''' argument and stores the mode beside it in iFilter_SelectingMode.
    ''' </summary>
    Public iFilter_SelectingABC As Integer      'カレント（SELECT）全文列No 1->A ....

    'コメントアウトAFilterCol型の配列だった(ABCバラバラに管理していた)ため順番にマージ）()

#End Region

#Region "コントロール"
#End Region

#Region "PUBLIC SUB : XMLフィルタ記録"
    '===========================================================
    'PUBLIC SUB : XMLフィルタ記録
    '===========================================================
    Public Sub sub_SaveXmlFilter(ByVal sFileSave As String)
        ' Writes each entry of oFilter as one Filter element under a GAZ root, after the Name,
        ' Version and FilterCount elements. sub_ReadXmlFilter matches these element names and the
        ' Japanese label texts word for word, so a label changed here must change there too. No
        ' exception reaches the caller, because every error ends in a message box.
        Dim xmlDoc As Xml.XmlDocument               'XML
        Dim MSB_XML As System.Text.StringBuilder    'XML用文字列
        Dim iCnt As Integer                         'フィルタ数Loop用
        Dim iCnt2 As Integer                        'Key数Loop用
        ' UnauthorizedAccessException gets its own message. Any other exception, including a parse
        ' error from LoadXml on badly formed text, gets the general message.
        Try
            '・変数セット
            xmlDoc = New Xml.XmlDocument()
            ' The whole document is built as text and only parsed at the end, so inserted text
            ' must keep the XML well-formed; column names and keywords pass through fXml_TextToXml
            ' before they are appended.
            MSB_XML = New System.Text.StringBuilder()
            '・XML経路　Name：Filter Version：1.4 を設定
            MSB_XML.Append("<?xml version=""1.0"" encoding=""SJIS""?>" + ControlChars.CrLf)
            ' GAZ is the root; every path the reader uses starts with /GAZ/.
            MSB_XML.Append("<GAZ>" + ControlChars.CrLf)
            MSB_XML.Append(" <Name>Filter</Name>" + ControlChars.CrLf)
            ' The reader accepts a stored version up to D_FILTER_VER plus 0.05, so this constant
            ' also decides which saved files can be loaded back.
            MSB_XML.Append(" <Version>" + D_FILTER_VER + "</Version>" + ControlChars.CrLf)
            'フィルタ数を設定
            MSB_XML.Append(" <FilterCount>" + Trim(Str(oFilter.Count)) + "</FilterCount>" + ControlChars.CrLf)

            ' With no filters, only the header elements and FilterCount 0 are written; the reader
            ' turns that 0 into an empty array.
            If oFilter.Count > 0 Then
                'フィルタが存在する場合
                For iCnt = 0 To oFilter.Count - 1
                    'フィルタLoop始め<Filter id=Loop数>
                    MSB_XML.Append(" <Filter id=" + """" + Str(iCnt) + """" + ">" + ControlChars.CrLf)
                    'フィルタ項目：項目名　（存在する項目のみ）
                    If oFilter(iCnt).iCol <= 0 Then
                        '全文フィルタ　列を記録(項目なし)
                        MSB_XML.Append("   <Col></Col>" + ControlChars.CrLf)
                        'テキスト列
                        MSB_XML.Append("   <TextFilterNo>" + Str(oFilter(iCnt).iTxN) + "</TextFilterNo>" + ControlChars.CrLf)
                    Else
                        'VIEW列・フィルタ対象　列を記録
                        MSB_XML.Append("   <Col>" + fXml_TextToXml(DataGridView1.Columns.Item(oFilter(iCnt).iCol).Name) + "</Col>" + ControlChars.CrLf)
                        'VIEW列・フィルタ対象
                        MSB_XML.Append("   <TextFilterNo></TextFilterNo>" + ControlChars.CrLf)
                    End If


                    'フィルタ項目：種別 列データ/チェック項目
                    If oFilter(iCnt).iDatType = I_TYPE.テキスト列 Then
                        ' Each handled I_TYPE value maps to one fixed label that the reader
                        ' compares exactly.
                        MSB_XML.Append("   <Kind>列データ</Kind>" + ControlChars.CrLf)
                    ElseIf oFilter(iCnt).iDatType = I_TYPE.チェック列 Then
                        MSB_XML.Append("   <Kind>チェック項目</Kind>" + ControlChars.CrLf)
                    ElseIf oFilter(iCnt).iDatType = I_TYPE.公報データ Then
                        MSB_XML.Append("   <Kind>公報データ</Kind>" + ControlChars.CrLf)
                    ElseIf oFilter(iCnt).iDatType = I_TYPE.アイテム列 Then
                        MSB_XML.Append("   <Kind>アイテム</Kind>" + ControlChars.CrLf)
                    Else
                        ' Any unhandled iDatType is stored as 列データ and comes back as I_TYPE.テキスト列.
                        MSB_XML.Append("   <Kind>列データ</Kind>" + ControlChars.CrLf)
                    End If

                    'フィルタ項目：範囲
                    If oFilter(iCnt).iDatType = I_TYPE.公報データ Then
                        ' Only 公報データ filters store a real scope; the other types write なし, which
                        ' the reader maps to I_SCOPE.NON. NON itself is written as 全文.
                        If oFilter(iCnt).iScope = I_SCOPE.NON Then
                            MSB_XML.Append("   <Scope>全文</Scope>" + ControlChars.CrLf)
                        ElseIf oFilter(iCnt).iScope = I_SCOPE.書誌 Then
                            MSB_XML.Append("   <Scope>書誌</Scope>" + ControlChars.CrLf)
                        ElseIf oFilter(iCnt).iScope = I_SCOPE.要約 Then
                            MSB_XML.Append("   <Scope>要約</Scope>" + ControlChars.CrLf)
                        Else
                            ' Scope values other than NON, 書誌 and 要約 also go out as なし and return
                            ' as NON.
                            MSB_XML.Append("   <Scope>なし</Scope>" + ControlChars.CrLf)
                        End If
                    Else
                        MSB_XML.Append("   <Scope>なし</Scope>" + ControlChars.CrLf)
                    End If

                    'フィルタ項目：検索語1　 名前は"Text1"
                    MSB_XML.Append("   <Text1>")
                    ' Each keyword becomes its own keyword child in array order. An empty sWord1
                    ' writes an empty Text1 element, which the reader turns back into an empty
                    ' array.
                    For iCnt2 = 0 To oFilter(iCnt).sWord1.Count - 1
                        MSB_XML.Append("<keyword>" + fXml_TextToXml(oFilter(iCnt).sWord1(iCnt2)) + "</keyword>")
                    Next
                    MSB_XML.Append("</Text1>" + ControlChars.CrLf)
                    're．フィルタ項目：検索語1条件　名前は"Limit1"
                    If oFilter(iCnt).iLimit1 = 1 Then
                        ' Only iLimit1 = 1 is written as を含む. Every other value, including 0, is
                        ' written as を含まない and reads back as 2.
                        MSB_XML.Append("   <Limit1>を含む</Limit1>" + ControlChars.CrLf)
                    Else
                        MSB_XML.Append("   <Limit1>を含まない</Limit1>" + ControlChars.CrLf)
                    End If

                    're．フィルタ項目：除外語1　 名前は"Except1"
                    MSB_XML.Append("   <Except1>")
                    ' Except1, Text2 and Except2 use the same keyword layout as Text1.
                    For iCnt2 = 0 To oFilter(iCnt).sExcept1.Count - 1
                        MSB_XML.Append("<keyword>" + fXml_TextToXml(oFilter(iCnt).sExcept1(iCnt2)) + "</keyword>")
                    Next
                    MSB_XML.Append("</Except1>" + ControlChars.CrLf)

                    're．フィルタ項目：検索語2　 名前は"Text2"
                    MSB_XML.Append("   <Text2>")
                    For iCnt2 = 0 To oFilter(iCnt).sWord2.Count - 1
                        MSB_XML.Append("<keyword>" + fXml_TextToXml(oFilter(iCnt).sWord2(iCnt2)) + "</keyword>")
                    Next
                    MSB_XML.Append("</Text2>" + ControlChars.CrLf)
                    're．フィルタ項目：検索語条件　名前は"Limit2"
                    If oFilter(iCnt).iLimit2 = 1 Then
                        ' Same mapping as Limit1: only 1 is stored as を含む.
                        MSB_XML.Append("   <Limit2>を含む</Limit2>" + ControlChars.CrLf)
                    Else
                        MSB_XML.Append("   <Limit2>を含まない</Limit2>" + ControlChars.CrLf)
                    End If

                    're．フィルタ項目：除外語2　 名前は"Except2"
                    MSB_XML.Append("   <Except2>")
                    For iCnt2 = 0 To oFilter(iCnt).sExcept2.Count - 1
                        MSB_XML.Append("<keyword>" + fXml_TextToXml(oFilter(iCnt).sExcept2(iCnt2)) + "</keyword>")
                    Next
                    MSB_XML.Append("</Except2>" + ControlChars.CrLf)

                    're．フィルタ項目：空欄時（N/A）
                    If oFilter(iCnt).iNoData = 0 Then
                        ' iNoData 0 is stored as 含む擬制 and any other value as 含まない擬制. The reader
                        ' maps these back to 0 and 1, so a value of 5 becomes 1 after a round
                        ' trip.
                        MSB_XML.Append("   <Mode2>含む擬制</Mode2>" + ControlChars.CrLf)
                    Else
                        MSB_XML.Append("   <Mode2>含まない擬制</Mode2>" + ControlChars.CrLf)
                    End If

                    're．フィルタ項目：下位列にANDかORか
                    If oFilter(iCnt).iAndOr = I_AND_OR.M_AND Then
                        ' Only I_AND_OR.M_AND is written as AND; any other value goes out as OR
                        ' and reads back as M_OR.
                        MSB_XML.Append("   <And_Or>AND</And_Or>" + ControlChars.CrLf)
                    Else
                        MSB_XML.Append("   <And_Or>OR</And_Or>" + ControlChars.CrLf)
                    End If

                    're1．フィルタLoop終わり </Filter>
                    MSB_XML.Append(" </Filter>" + ControlChars.CrLf)
                    're1．Loop終わり　フィルタ項目:Set終わり
                Next
            Else
                'フィルタがない場合
            End If
            're．XML経路：終わり  </GAZ>
            MSB_XML.Append("</GAZ>" + ControlChars.CrLf)
            're．文字列セットをxmlDocへlOADで設定し
            xmlDoc.LoadXml(MSB_XML.ToString)
            're．ファイルSAVEで終了
            xmlDoc.Save(sFileSave)

        Catch Excep As System.UnauthorizedAccessException
            '例外が発生したときに、エラー内容を表示する
            MsgBox("CD/DVD上のため、フィルタ内容記録ができませんでした")

        Catch Excep As System.Exception
            '例外が発生したときに、エラー内容を表示する
            MsgBox("異常が発生したため、フィルタ内容記録ができませんでした")

        End Try
    End Sub
#End Region

#Region "PUBLIC SUB : XMLフィルタ読込"
    '===========================================================
    'PUBLIC SUB : XMLフィルタ読込
    '===========================================================
    Public Sub sub_ReadXmlFilter(ByVal sArgFileRead As String)
        ' Rebuilds oFilter from a file written by sub_SaveXmlFilter. A missing file quietly leaves
        ' an empty list. A file whose Name is not Filter only shows a message and leaves oFilter
        ' as it was. A newer version empties the list with a warning. Any exception also shows a
        ' format message and empties the list; for example, a missing element makes .InnerText
        ' fail on Nothing.
        Dim xmlDoc As Xml.XmlDocument           'XML
        Dim sTextAlert As String
        Dim fVer As Single                      'Version
        Dim iFilterNo As Integer                'フィルタ数
        Dim sReadA As String                    '汎用
        Dim iCntDeep As Integer                 'Key数
        Dim iKeyCnt As Integer                  'Key数
        Dim xmlKeys As Xml.XmlNodeList          'Key数分
        Dim sReadCol As String                    'Col検索
        Dim iVColCount As Integer
        Dim iCntCol As Integer

        Try
            xmlDoc = New Xml.XmlDocument()
            ' Warnings from all filters are collected here so that they appear in one message box
            ' after the loop, not one box per filter.
            sTextAlert = ""

            ' If the file does not exist, the code starts with no filters and shows no message.
            If System.IO.File.Exists(sArgFileRead) = True Then
                xmlDoc.Load(sArgFileRead)

                're1．XMLの存在確認
                If xmlDoc.SelectSingleNode("/GAZ/Name").InnerText = "Filter" Then
                    're2．バージョン確認
                    fVer = CSng(xmlDoc.SelectSingleNode("/GAZ/Version").InnerText)
                    ' Accepts a stored version up to D_FILTER_VER + 0.05. With the constant at
                    ' "1.4", a file marked 1.4 or 1.3 loads and a file marked 1.5 is refused.
                    If fVer <= CSng(D_FILTER_VER) + 0.05 Then
                        're3．フィルタ数（FilterCount）を検索し
                        iFilterNo = 0
                        iFilterNo = CInt(xmlDoc.SelectSingleNode("/GAZ/FilterCount").InnerText)
                        ' FilterCount 0 gives ReDim oFilter(-1), an empty array, so the loop below
                        ' does not run. The array size comes only from FilterCount; if an id below
                        ' it has no Filter element, the lookups fail and the Catch handles it.
                        ReDim oFilter(iFilterNo - 1)        '指定数で配列リセット
                        Dim iGroupFilter As Integer

                        're2．Loop始まり「<id=0>」～フィルタ数分 Loop
                        For iGroupFilter = 0 To oFilter.Count - 1
                            're．XMLに記録されたView項目列を検索し
                            oFilter(iGroupFilter).iCol = 0
                            ' The writer puts a leading space in each id through Str, for example
                            ' id=" 0" for the first filter. The XPath test @id=0 compares as
                            ' numbers, which ignores that space, so the ids still match.
                            sReadCol = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Col").InnerText
                            ' An empty Col leaves iCol at 0. Otherwise the name is compared with
                            ' columns that are Visible now; the first match sets iCol, and the
                            ' counter is moved to its last value so the loop ends after that pass.
                            If sReadCol <> "" Then
                                'フィルタ対象列名がある場合
                                're．VIEW項目列数分検索ForNEXTLOOP
                                For iVColCount = 0 To DataGridView1.ColumnCount - 1
                                    're．XML内の列名移項目名に含まれるとき しかも、現Viewに列が存在するとき
                                    If sReadCol = DataGridView1.Columns.Item(iVColCount).Name And
                                        DataGridView1.Columns.Item(iVColCount).Visible = True Then
                                        're．下記に含まれるなら Col項目に 列Noをセット
                                        oFilter(iGroupFilter).iCol = iVColCount
                                        're．ForNEXTつなぎ終了
                                        iVColCount = DataGridView1.ColumnCount - 1
                                    End If
                                Next
                                ' A name with no visible match leaves iCol at 0. The entry is then
                                ' marked -1 and reported, and all marked entries are removed after
                                ' every filter has been read.
                                If oFilter(iGroupFilter).iCol = 0 Then
                                    sTextAlert = sTextAlert + "フィルタ対象列がありません(フィルタ削除):[" + sReadCol + "]" + ControlChars.CrLf
                                    oFilter(iGroupFilter).iCol = -1             'フィルタ対象列がありません(フィルタ削除)
                                End If
                            End If

                            're．XMLに記録された項目を検索し設定
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Kind").InnerText
                            ' Kind text that is not recognised falls back to I_TYPE.テキスト列, the
                            ' same as the writer's own fallback.
                            If sReadA = "列データ" Then
                                '列データ
                                oFilter(iGroupFilter).iDatType = I_TYPE.テキスト列
                            ElseIf sReadA = "チェック項目" Then
                                'テキストデータ
                                oFilter(iGroupFilter).iDatType = I_TYPE.チェック列
                            ElseIf sReadA = "公報データ" Then
                                'テキストデータ
                                oFilter(iGroupFilter).iDatType = I_TYPE.公報データ
                            ElseIf sReadA = "アイテム" Then
                                'テキストデータ
                                oFilter(iGroupFilter).iDatType = I_TYPE.アイテム列
                            Else
                                'Err
                                oFilter(iGroupFilter).iDatType = I_TYPE.テキスト列
                            End If

                            're．XMLに記録された項目を検索し設定
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Scope").InnerText
                            ' Both 全文 and any unrecognised text give I_SCOPE.NON.
                            If sReadA = "全文" Then
                                oFilter(iGroupFilter).iScope = I_SCOPE.NON
                            ElseIf sReadA = "書誌" Then
                                oFilter(iGroupFilter).iScope = I_SCOPE.書誌
                            ElseIf sReadA = "要約" Then
                                oFilter(iGroupFilter).iScope = I_SCOPE.要約
                            Else
                                oFilter(iGroupFilter).iScope = I_SCOPE.NON
                            End If

                            're．XMLに記録された項目を検索し設定
                            If oFilter(iGroupFilter).iDatType = I_TYPE.公報データ Then
                                ' TextFilterNo is parsed only for 公報データ; other types get 0. CInt
                                ' accepts the leading space that Str wrote, so " 2" becomes 2.
                                oFilter(iGroupFilter).iTxN = CInt(xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/TextFilterNo").InnerText)
                            Else
                                oFilter(iGroupFilter).iTxN = 0
                            End If

                            're．検索語1数を検索し
                            xmlKeys = xmlDoc.SelectNodes("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Text1/keyword")
                            ' SelectNodes returns the keyword children in document order, so
                            ' keywords come back in the order they were saved.
                            iKeyCnt = xmlKeys.Count             'Key数
                            ' With no keywords this is ReDim (-1). The array becomes empty rather
                            ' than Nothing, so later .Count calls on it return 0.
                            ReDim oFilter(iGroupFilter).sWord1(iKeyCnt - 1)
                            For iCntDeep = 0 To iKeyCnt - 1
                                oFilter(iGroupFilter).sWord1(iCntDeep) = xmlKeys.Item(iCntDeep).InnerText
                            Next
                            're．検索語1条件
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Limit1").InnerText
                            ' Only the exact text を含む gives 1; anything else, including empty
                            ' text, gives 2.
                            If sReadA = "を含む" Then
                                oFilter(iGroupFilter).iLimit1 = 1           '1:Xを含む
                            Else
                                oFilter(iGroupFilter).iLimit1 = 2           '2:Xを含まない
                            End If
                            're．除外語1数を検索し
                            xmlKeys = xmlDoc.SelectNodes("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Except1/keyword")
                            ' Except1, Text2 and Except2 follow the same count, ReDim and copy
                            ' steps as Text1.
                            iKeyCnt = xmlKeys.Count             'Key数
                            ReDim oFilter(iGroupFilter).sExcept1(iKeyCnt - 1)
                            For iCntDeep = 0 To iKeyCnt - 1
                                oFilter(iGroupFilter).sExcept1(iCntDeep) = xmlKeys.Item(iCntDeep).InnerText
                            Next
                            're．検索語2数を検索し
                            xmlKeys = xmlDoc.SelectNodes("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Text2/keyword")
                            iKeyCnt = xmlKeys.Count             'Key数
                            ReDim oFilter(iGroupFilter).sWord2(iKeyCnt - 1)
                            For iCntDeep = 0 To iKeyCnt - 1
                                oFilter(iGroupFilter).sWord2(iCntDeep) = xmlKeys.Item(iCntDeep).InnerText
                            Next
                            're．検索語2条件
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Limit2").InnerText
                            If sReadA = "を含む" Then
                                oFilter(iGroupFilter).iLimit2 = 1           '1:Xを含む
                            Else
                                oFilter(iGroupFilter).iLimit2 = 2           '2:Xを含まない
                            End If
                            're．除外語2数を検索し
                            xmlKeys = xmlDoc.SelectNodes("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Except2/keyword")
                            iKeyCnt = xmlKeys.Count             'Key数
                            ReDim oFilter(iGroupFilter).sExcept2(iKeyCnt - 1)
                            For iCntDeep = 0 To iKeyCnt - 1
                                oFilter(iGroupFilter).sExcept2(iCntDeep) = xmlKeys.Item(iCntDeep).InnerText
                            Next
                            're．空欄時（N/A）含む否か
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/Mode2").InnerText
                            ' Only the exact text 含む擬制 gives 0; anything else gives 1.
                            If sReadA = "含む擬制" Then
                                oFilter(iGroupFilter).iNoData = 0
                            Else
                                oFilter(iGroupFilter).iNoData = 1
                            End If
                            're．下位列にANDかORか
                            sReadA = xmlDoc.SelectSingleNode("/GAZ/Filter[@id=" + iGroupFilter.ToString + "]/And_Or").InnerText
                            ' Only the exact text AND gives M_AND; any other text gives M_OR.
                            If sReadA = "AND" Then
                                oFilter(iGroupFilter).iAndOr = I_AND_OR.M_AND          'AND
                            Else
                                oFilter(iGroupFilter).iAndOr = I_AND_OR.M_OR           'OR
                            End If

                        Next 'iFor終了
                    Else
                        ' A newer file discards all filters instead of loading part of it. The
                        ' assignment replaces sTextAlert, which is still empty on this path.
                        sTextAlert = "保存時のフィルタ状態にできません。" + ControlChars.CrLf +
                        "(新バージョンのデータのため)" + ControlChars.CrLf
                        'フィルタ初期化
                        ReDim oFilter(-1)
                    End If

                    ' All column warnings collected in the loop, or the version warning, are shown
                    ' together in one box.
                    If sTextAlert <> "" Then MsgBox(sTextAlert)

                    'ｐ．フィルタ忠実度チェック ＝－１を削除する
                    For iCntCol = oFilter.Count - 1 To 0 Step -1
                        ' The loop runs from the end down to 0. If FilterDel removes an entry and
                        ' closes the gap, the entries still to be checked keep their indexes.
                        ' After a refused version the array is empty and nothing happens.
                        If oFilter(iCntCol).iCol = -1 Then
                            FilterDel(iCntCol)
                        End If
                    Next

                Else
                    '指定ファイルがフィルタでない場合
                    MsgBox("指定したファイルはフィルタ設定ファイルでありません", vbOKOnly + vbInformation)
                End If
            Else
                'フィルタなしでSTART

                ReDim oFilter(-1)
            End If

        Catch Excep As System.Exception
            '例外が発生したときに、エラー内容を表示する
            MsgBox("指定したファイルは指定外形式です。" + ControlChars.CrLf +
                       "(フィルタ設定ファイルでないか、ファイルが破損しています。)", vbOKOnly + vbInformation)

            'フィルタ初期化
            ReDim oFilter(-1)
        End Try

    End Sub
#End Region


#Region "＜＜フィルタ機能項目＞＞"
#Region "メニュー： フィルタ"

#Region "SUB : フィルタ設定書出"
    '===========================================================
    'SUB : フィルタ設定書出
    '===========================================================
    Private Sub ToolStripMenuItemFilter設定ファイル書出_Click(sender As Object, e As EventArgs)
        ' Asks for a save path, starting in sCntr_DirCsvOut, and passes it to sub_SaveXmlFilter.
        ' Cancelling writes nothing.
        Dim SaveFileDialog1 As New SaveFileDialog

        SaveFileDialog1.FileName = "フィルタ設定.xml"
        If Directory.Exists(sCntr_DirCsvOut) = False Then
            ' If the stored folder is missing, its last path segment is cut off and the shared
            ' field itself is updated. The search starts one character before the end, so a
            ' trailing backslash is skipped: "C:\a\b\" and "C:\a\b" both become "C:\a\". Only one
            ' level is removed, and a string with no backslash becomes empty.
            sCntr_DirCsvOut = Mid(sCntr_DirCsvOut, 1, InStrRev(sCntr_DirCsvOut, "\", Len(sCntr_DirCsvOut) - 1))            '削除
        End If
        SaveFileDialog1.InitialDirectory = sCntr_DirCsvOut
        SaveFileDialog1.Filter = "XMLファイル(*.xml)|*.xml|すべてのファイル(*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.Title = "保存先ファイルを選択してください"
        SaveFileDialog1.RestoreDirectory = True
        ' The dialog asks before replacing an existing file; sub_SaveXmlFilter itself overwrites
        ' through XmlDocument.Save.
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.CheckPathExists = True

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim sFileSave As String = SaveFileDialog1.FileName
            sub_SaveXmlFilter(sFileSave)
        End If
    End Sub
#End Region

#Region "SUB : フィルタ設定読込"
    '===========================================================
    'SUB : フィルタ設定読込
    '===========================================================
    Private Sub ToolStripMenuItemFilter設定ファイル読込_Click(sender As Object, e As EventArgs)
        ' Lets the user pick a file, starting in sCntr_DirLstIn, and hands it to Filter_Exect,
        ' which loads and reapplies the filters.
        Dim OpenFileDialog1 As New OpenFileDialog

        If Directory.Exists(sCntr_DirLstIn) = False Then
            ' Same one-level trim as in the export handler, applied to sCntr_DirLstIn.
            sCntr_DirLstIn = Mid(sCntr_DirLstIn, 1, InStrRev(sCntr_DirLstIn, "\", Len(sCntr_DirLstIn) - 1))            '削除
        End If
        OpenFileDialog1.Title = "開くファイルを選択してください"
        ' 初期表示するディレクトリを指定する
        OpenFileDialog1.InitialDirectory = sCntr_DirLstIn
        ' [ファイルの種類]に表示するフィルタを設定する
        OpenFileDialog1.Filter =
            "XMLファイル(*.xml)|*.xml|すべてのファイル(*.*)|*.*"
        ' [ファイルの種類]の初期表示インデックスを指定する
        OpenFileDialog1.FilterIndex = 1
        ' ダイアログを閉じる前にカレントディレクトリを復元するかどうか
        OpenFileDialog1.RestoreDirectory = True
        ' No file name is preselected when the dialog opens.
        OpenFileDialog1.FileName = ""
        'OKボタンがクリックされたとき、選択されたファイル名を表示する
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Cancelling leaves the current filters unchanged.
            Filter_Exect(OpenFileDialog1.FileName)
        End If

    End Sub
#End Region

#Region "SUB : フィルタ内容一覧"
    '===========================================================
    'SUB : フィルタ内容一覧
    '===========================================================
    Private Sub ToolStripMenuItemフィルタ内容一覧_Click(sender As Object, e As EventArgs)
        ' Builds one message listing every filter. Each filter gets a type line, then keyword and
        ' exclusion set 1 with AND/OR, then set 2 with the N/A setting, and a blank line between
        ' filters.
        Dim iCnt As Integer
        Dim sMsgText As String
        Dim sGazuNo As String
        sMsgText = ""
        If oFilter.Count > 0 Then
            For iCnt = 0 To oFilter.Count - 1
                ' 公報データ filters show their scope and their TextFilterNo as a letter instead of a
                ' column.
                If oFilter(iCnt).iDatType = I_TYPE.公報データ Then
                    sMsgText = sMsgText + "全文・書誌等 "
                    If oFilter(iCnt).iScope = I_SCOPE.NON Then
                        sMsgText = sMsgText + "(全文)"
                    ElseIf oFilter(iCnt).iScope = I_SCOPE.書誌 Then
                        sMsgText = sMsgText + "(書誌)"
                    ElseIf oFilter(iCnt).iScope = I_SCOPE.要約 Then
                        sMsgText = sMsgText + "(要約etc)"
                    Else
                        sMsgText = sMsgText + "(不明)"
                    End If
                    '図番文字化
                    If oFilter(iCnt).iTxN = 1 Then
                        ' iTxN values 1, 2 and 3 show as A, B and C; any other value, including 0,
                        ' also shows A.
                        sGazuNo = "A"
                    ElseIf oFilter(iCnt).iTxN = 2 Then
                        sGazuNo = "B"
                    ElseIf oFilter(iCnt).iTxN = 3 Then
                        sGazuNo = "C"
                    Else
                        sGazuNo = "A"
                    End If
                    sMsgText = sMsgText + "[" + sGazuNo + "]" + vbCrLf

                ElseIf oFilter(iCnt).iDatType = I_TYPE.テキスト列 Then
                    ' Column-based types show the column index and its header text.
                    ' DataGridView1.Columns.Item(iCol) needs iCol to be a valid column index when
                    ' the list is shown.
                    sMsgText = sMsgText + "テキスト列 "
                    sMsgText = sMsgText + "(" + oFilter(iCnt).iCol.ToString
                    sMsgText = sMsgText + ")[" + DataGridView1.Columns.Item(oFilter(iCnt).iCol).HeaderText + "]" + vbCrLf
                ElseIf oFilter(iCnt).iDatType = I_TYPE.チェック列 Then
                    sMsgText = sMsgText + "チェック列 "

                    sMsgText = sMsgText + "(" + oFilter(iCnt).iCol.ToString
                    sMsgText = sMsgText + ")[" + DataGridView1.Columns.Item(oFilter(iCnt).iCol).HeaderText + "]" + vbCrLf
                ElseIf oFilter(iCnt).iDatType = I_TYPE.アイテム列 Then
                    sMsgText = sMsgText + "アイテム列 "

                    sMsgText = sMsgText + "(" + oFilter(iCnt).iCol.ToString
                    sMsgText = sMsgText + ")[" + DataGridView1.Columns.Item(oFilter(iCnt).iCol).HeaderText + "]" + vbCrLf
                Else
                    ' I_TYPE values outside the four handled ones are shown as 想定外データ, with no
                    ' column or scope.
                    sMsgText = sMsgText + "★想定外データ" + vbCrLf
                End If
                ' An array holding only blank entries still gives non-empty text, "(空白セル)", so it
                ' is listed. A Nothing or empty array gives the dash.
                If sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sWord1) <> "" Then
                    sMsgText = sMsgText + "　検索語1:[" + sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sWord1) + "]"
                    ' The include/exclude tag appears only when words exist: iLimit1 = 1 shows を含む
                    ' and any other value shows を含まない.
                    If oFilter(iCnt).iLimit1 = 1 Then
                        sMsgText = sMsgText + "[を含む]"
                    Else
                        sMsgText = sMsgText + "[を含まない]"
                    End If
                Else
                    sMsgText = sMsgText + "　検索語1: - "
                End If

                ' Exclusion words are listed without an include/exclude tag.
                If sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sExcept1) <> "" Then
                    sMsgText = sMsgText + "　除外語1:[" + sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sExcept1) + "]"
                Else
                    sMsgText = sMsgText + "　除外語1: - "
                End If
                sMsgText = sMsgText + "   "
                ' The AND/OR setting ends the first line of each filter.
                If oFilter(iCnt).iAndOr = I_AND_OR.M_AND Then
                    sMsgText = sMsgText + "<AND>"
                Else
                    sMsgText = sMsgText + "<OR>"
                End If
                sMsgText = sMsgText + vbCrLf

                If sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sWord2) <> "" Then
                    sMsgText = sMsgText + "　検索語2:[" + sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sWord2) + "]"
                    If oFilter(iCnt).iLimit2 = 1 Then
                        sMsgText = sMsgText + "[を含む]"
                    Else
                        sMsgText = sMsgText + "[を含まない]"
                    End If
                Else
                    sMsgText = sMsgText + "　検索語2: - "
                End If

                If sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sExcept2) <> "" Then
                    sMsgText = sMsgText + "　除外語2:[" + sFuncChgXmlToText_list_Keywords(oFilter(iCnt).sExcept2) + "]"
                Else
                    sMsgText = sMsgText + "　除外語2: - "
                End If
                sMsgText = sMsgText + "   "

                ' iNoData = 1 shows 含まない and any other value shows 含む, the same split the save
                ' routine uses.
                If oFilter(iCnt).iNoData = 1 Then
                    sMsgText = sMsgText + "<N/A:含まない>" + vbCrLf
                Else
                    sMsgText = sMsgText + "<N/A:含む>" + vbCrLf
                End If
                sMsgText = sMsgText + vbCrLf
            Next
            MsgBox(sMsgText)
        Else
            ' With no entries, a short message is shown instead of the list.
            MsgBox("フィルタなし")
        End If
    End Sub
#End Region


#Region "SUB : フィルタ単クリア"
    '===========================================================
    'SUB : フィルタ単クリア
    '===========================================================
    Public Sub ToolStripMenuItemフィルタ単クリア_Click()
        ' Deletes the filter found for the selected column iFilter_SelectingCol, then reapplies. A
        ' negative index from iFindFilterNo_Col means no match, so nothing is deleted, but the
        ' reapply steps still run.
        Dim iCnt As Integer
        iCnt = iFindFilterNo_Col(iFilter_SelectingCol)
        If iCnt >= 0 Then
            FilterDel(iCnt)
        End If

        ' Same FilterMain, SortColumn, Invalidate sequence that every handler in this file uses
        ' after oFilter changes.
        FilterMain()
        SortColumn()
        DataGridView1.Invalidate()
    End Sub
#End Region

#Region "SUB : 全文Filterクリア"
    '===========================================================
    'SUB : 全文Filterクリア
    '===========================================================
    Public Sub ToolStripMenuItemFilter_全文クリア_Click(iArgZenNo As Integer)
        ' Like the single-column clear, but the filter is found by text filter number iArgZenNo
        ' through iFindFilterNo_Text.
        Dim iCnt As Integer
        iCnt = iFindFilterNo_Text(iArgZenNo)
        If iCnt >= 0 Then
            FilterDel(iCnt)
        End If

        FilterMain()
        SortColumn()
        DataGridView1.Invalidate()
    End Sub
#End Region

#Region "SUB : フィルタハイライト On/Off"
    '===========================================================
    'SUB : フィルタハイライト On/Off
    '===========================================================
    Private Sub SubFilterHighLight_OnOff(bArgHLight As Boolean)
        ' bFilterHLight simply takes the value of the argument.
        If bArgHLight = True Then
            bFilterHLight = True
        Else
            bFilterHLight = False
        End If
    End Sub
#End Region

#Region "SUB : フィルタ全クリア"
    '===========================================================
    'SUB : フィルタ全クリア
    '===========================================================
    Private Sub ToolStripMenuItemフィルタ全クリア_Click(sender As Object, e As EventArgs)
        ' Delegates to FilterSet_Clear, which empties oFilter and reapplies.
        FilterSet_Clear()
    End Sub
#End Region

#Region "SUB : 保持フィルタ 再適用（同一絞込条件にて再抽出）"
    '===========================================================
    'SUB : 保持フィルタ 再適用（同一絞込条件にて再抽出）
    '===========================================================
    Private Sub ToolStripMenuItem再適用_Click(sender As Object, e As EventArgs)
        ' Runs the same steps again with oFilter unchanged.
        FilterMain()

        SortColumn()

        DataGridView1.Invalidate()
    End Sub
#End Region

#End Region

#Region "SUB : filter設定FORM"
    '===========================================================
    'SUB : filter設定FORM
    '===========================================================
    Public Sub FilterSettingForm8_Show(iArgMode As Integer, iArgFilNo As Integer)
        ' Disables the toolbar buttons, then opens Form8Filter at MenuPos without blocking.
        ' Show(Me) makes this form the owner and returns at once, so this method ends while the
        ' settings form is still open. CType keeps any Integer, whether or not it names an
        ' I_TARGET member.
        iFilter_SelectingMode = CType(iArgMode, I_TARGET)
        iFilter_SelectingABC = iArgFilNo

        ' FILTER_FORMの起動中、メニュー・ボタン共に機能を無効となる
        ButtonItemCol.Enabled = False
        ' These buttons, with ButtonItemCol above them, are the twelve that
        ' FilterSettingForm8_Closed enables again. A button added here must also be added there,
        ' or it stays disabled.
        ButtonFilter.Enabled = False
        ButtonDataNew.Enabled = False
        ButtonDataAdd.Enabled = False
        ButtonOnePN.Enabled = False
        ButtonReSave.Enabled = False
        ButtonDirMove.Enabled = False
        ButtonReadList.Enabled = False
        ButtonCodeTable.Enabled = False
        ButtonSort.Enabled = False
        ButtonPrintOne.Enabled = False
        ButtonPrintSome.Enabled = False


        '  show Dialog()      'Dialogは指定されたフォームが全て処理されるまで、何もできない  必ずフォーム起動元にて閉じる必要がある

        '☆show だと MODELESSで    全てのFORM処理を待たず処理を進める。 ただし処理を進めてもそのメッセージは無効①
        Dim f1 As New Form8Filter()

        '' フォーム2をフォーム1の位置に移動する
        f1.Location = New Point(MenuPos.iX, MenuPos.iY)
        '' 移動したフォーム2を表示する
        f1.Show(Me)
        '呼び出し先で、必ず形式を閉じる必要あり。（実行中にフォーム起動元でReturnを受け取る・MainForm再操作)
    End Sub
#End Region


#Region "SUB : フィルタ設定FORM CLOSE: フォームを閉じる際Form8Filter内CLOSEにて起動"
    '===========================================================
    'SUB : フィルタ設定FORM CLOSE: フォームを閉じる際Form8Filter内CLOSEにて起動
    '===========================================================
    Public Sub FilterSettingForm8_Closed()
        ' Clears bExistFilterForm and enables the same twelve buttons that FilterSettingForm8_Show
        ' disabled.
        bExistFilterForm = False
        ' FILTER_FORMの起動中、使用を停止していたメニューの機能を有効にする
        ButtonItemCol.Enabled = True
        ButtonFilter.Enabled = True
        ButtonDataNew.Enabled = True
        ButtonDataAdd.Enabled = True
        ButtonOnePN.Enabled = True
        ButtonReSave.Enabled = True
        ButtonDirMove.Enabled = True
        ButtonReadList.Enabled = True
        ButtonCodeTable.Enabled = True
        ButtonSort.Enabled = True
        ButtonPrintOne.Enabled = True
        ButtonPrintSome.Enabled = True

    End Sub
#End Region


#Region "SUB : フィルタ設定FORM　CLOSE時にデータREturn"
    '===========================================================
    'SUB : フィルタ設定FORM　CLOSE時にデータREturn
    '===========================================================
    Public Sub FilterSettingForm8_Return(bArgDoSet As Boolean, ByVal oArgGetForm8Filter As FilterColumn)
        ' Takes the settings form's result. When bArgDoSet is True, an existing filter for the
        ' same target is replaced or a new one is added; when it is False, any existing filter for
        ' that target is deleted. 公報データ results are matched by iTxN and all others by iCol. For
        ' example, a 公報データ result with iTxN 2 replaces the filter for text number 2, or is added
        ' if none exists.
        If bArgDoSet = True Then
            'フィルタ設定なされた場合(CLOSE時 中止除外)
            Dim iCnt As Integer
            If oArgGetForm8Filter.iDatType = I_TYPE.公報データ Then
                iCnt = iFindFilterNo_Text(oArgGetForm8Filter.iTxN)
            Else
                iCnt = iFindFilterNo_Col(oArgGetForm8Filter.iCol)
            End If

            ' A negative index means no filter yet exists for this target.
            If iCnt >= 0 Then
                iFilterReNew(iCnt, oArgGetForm8Filter)
            Else
                iFilterAdd(oArgGetForm8Filter)
            End If
        Else
            '全文FILTERを削除
            Dim iCnt As Integer
            If oArgGetForm8Filter.iDatType = I_TYPE.公報データ Then
                iCnt = iFindFilterNo_Text(oArgGetForm8Filter.iTxN)
            Else
                iCnt = iFindFilterNo_Col(oArgGetForm8Filter.iCol)
            End If
            ' If no filter exists for the target, nothing is deleted, but the reapply below still
            ' runs.
            If iCnt >= 0 Then
                FilterDel(iCnt)
            End If
        End If

        FilterMain()

        SortColumn()

        DataGridView1.Invalidate()

    End Sub
#End Region

#Region "SUB : フィルタ設定ファイル読込実行"
    '===========================================================
    'SUB : フィルタ設定ファイル読込実行
    '===========================================================
    Public Sub Filter_Exect(sArgFile As String)
        ' Loads the file into oFilter and runs FilterMain. Unlike the other handlers, it skips
        ' SortColumn when the loaded list is empty, then repaints the grid.
        sub_ReadXmlFilter(sArgFile)
        FilterMain()
        If oFilter.Count > 0 Then
            SortColumn()
        End If

        DataGridView1.Invalidate()

    End Sub

#End Region


#Region "SUB : FILTER CLEAR（全クリア)"
    '===========================================================
    'SUB : FILTER CLEAR（全クリア)
    '===========================================================
    Public Sub FilterSet_Clear()
        ' ReDim (-1) leaves an empty array, not Nothing, so oFilter.Count still works and returns
        ' 0.
        ReDim oFilter(-1)


        FilterMain()

        SortColumn()

        DataGridView1.Invalidate()
    End Sub
#End Region

#End Region

#Region "SUB : XMLテキストFile内フォーマット変換"
    '===========================================================
    'SUB : XMLフィルタ構成を文字列に変換
    '===========================================================
    Public Function sFuncChgXmlToText_Keywords(sArgWords() As String) As String
        ' Appends each word followed by one space, so {"a","b"} gives "a b ". Nothing or an empty
        ' array gives "", and a blank entry adds only a space.
        Dim iCnt As Integer
        sFuncChgXmlToText_Keywords = ""

        If Not IsNothing(sArgWords) Then
            For iCnt = 0 To sArgWords.Count - 1
                sFuncChgXmlToText_Keywords = sFuncChgXmlToText_Keywords & sArgWords(iCnt) & " "
            Next
        End If
    End Function
#End Region

#Region "SUB : XMLテキストFile内フォーマット変換"
    '===========================================================
    'SUB : XMLフィルタ構成を文字列に変換
    '===========================================================
    Public Function sFuncChgXmlToText_list_Keywords(sArgWords() As String) As String
        ' Works like sFuncChgXmlToText_Keywords, but a blank entry becomes "(空白セル)" with no space
        ' after it: {"a","","b"} gives "a (空白セル)b ".
        Dim iCnt As Integer
        sFuncChgXmlToText_list_Keywords = ""

        If Not IsNothing(sArgWords) Then
            For iCnt = 0 To sArgWords.Count - 1
                If sArgWords(iCnt) <> "" Then
                    sFuncChgXmlToText_list_Keywords = sFuncChgXmlToText_list_Keywords & sArgWords(iCnt) & " "
                Else
                    sFuncChgXmlToText_list_Keywords = sFuncChgXmlToText_list_Keywords & "(空白セル)"
                End If
            Next
        End If
    End Function
#End Region

#Region "SUB : XMLテキストFile内フォーマット変換"
    '===========================================================
    'SUB : XMLテキストFile内フォーマットチェック
    '===========================================================
    Public Function sFuncCheck_Keywords(sArgText As String) As String
        ' Checks keyword input for where double quotes are placed. It returns one message line per
        ' problem, joined with vbCrLf, or "" when none is found.
        Dim iCnt As Integer
        Dim iChgP As Integer
        sFuncCheck_Keywords = ""

        '""■"のキーワードの始まりはXML内容と認識する設定の為除外する   ■にキーワードを隠す
        Dim sReadXmlLine As String = Replace(sArgText, "\""", "■")

        ' The padding gives the first and last characters a neighbour, so the checks at iChgP-1
        ' and iChgP+1 stay inside the string. The loop from 2 to Len-1 visits only the original
        ' characters. The \" pairs, already turned into ■, are never counted.
        sReadXmlLine = " " + sReadXmlLine + " "


        iCnt = 0
        For iChgP = 2 To Len(sReadXmlLine) - 1
            ' Quotes are counted in order. Odd-numbered quotes open and must follow a space;
            ' even-numbered quotes close and must be followed by a space. The padded text ' a "b
            ' c" d ' passes. 'x"y"' fails only the opening check, because the closing quote meets
            ' the padding space.
            If Mid(sReadXmlLine, iChgP, 1) = Chr(34) Then        ' " Chr(34)
                iCnt = iCnt + 1
                If iCnt Mod 2 = 1 Then
                    ' "  始め
                    If Mid(sReadXmlLine, iChgP - 1, 1) = " " Then           ' 直前が空白の場合いい
                    Else
                        sFuncCheck_Keywords = sFuncCheck_Keywords & "始めの[""]の直前に空白以外の文字があります" & vbCrLf
                    End If
                Else
                    ' "  終わり
                    If Mid(sReadXmlLine, iChgP + 1, 1) = " " Then           ' 直後が空白の場合いい
                    Else
                        sFuncCheck_Keywords = sFuncCheck_Keywords & "終わりの[""]の直後に空白以外の文字があります" & vbCrLf
                    End If
                End If
            End If
        Next
        ' An odd total, as in '"a' with one quote, reports a missing quote.
        If iCnt Mod 2 = 1 Then
            sFuncCheck_Keywords = sFuncCheck_Keywords & "[" & Chr(34) & "]が不足しています" & vbCrLf
        End If
        ' Any two adjacent quotes add this message. For '""' the open and close checks both pass
        ' on the padding spaces, and only this check reports it.
        If InStr(sReadXmlLine, Chr(34) & Chr(34)) > 0 Then
            sFuncCheck_Keywords = sFuncCheck_Keywords & "[""""]が含まれています。" & vbCrLf
        End If
    End Function

#End Region


End Class
