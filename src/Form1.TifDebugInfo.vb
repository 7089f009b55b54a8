' Reads image files and turns their contents into text for three rich text boxes. It also builds
' an XML string from tagged source text and keeps a running error message. TifDebug reads a
' TIFF-style file directly as bytes and prints a hex dump of its directory entries. TifInfo
' instead goes through the Tif* helpers, holding LockTiff, and lists each frame's compression and
' id. subTxt_Clr puts a result into all three boxes between hidden marker strings. The sErrMsg
' helpers share one string, which is cleared, appended to and then queried.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "メンバ定数　Form1 Const Member"

    'Listブレークポイントフラグのカラム

    'Listブレークポイントフラグの定数


#End Region

#Region "メンバ変数　Form1 Member"
    ''' <summary>
    ''' Marker strings placed around displayed text; subTxt_Clr finds them again as literal text
    ''' inside the RTF, so they must not contain characters that RTF escapes.
    ''' </summary>
    Public Const TEXT_START As String = "....____####@####____...." '半角モード
    Public Const TEXT_FINAL As String = "....____####@@####____...." '結合不可モード

#End Region

#Region "TifDebug"
    Public Sub TifDebug(ByVal aFileName As String, ByRef aText As String)

        Dim fs As IO.FileStream
        fs = New IO.FileStream(aFileName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim Length As Integer
        Dim Data() As Byte
        Length = fs.Length
        ReDim Data(0 To Length - 1)
        Dim Size As Integer
        Dim Offset As Integer
        Dim Siz As Integer

        Size = 0
        Siz = Length
        Offset = 0
        Dim lngHeaderCnt As Integer
        Dim lngData As Long
        Dim lngPointer As Long

        Siz = Length
        Offset = 0
        ' FileStream.Read may return fewer bytes than asked for, so reading repeats in chunks of
        ' at most WM_USER bytes until the whole file is in Data.
        Do While Siz > 0
            Size = fs.Read(Data, Offset, Math.Min(WM_USER, Siz))
            Offset = Offset + Size
            Siz = Siz - Size
        Loop
        fs.Close()

        aText = ""
        ' Only the single byte at offset 8 is taken as the entry count; entries start at offset
        ' 10, each LIST_COL_SHUNO bytes long.
        lngHeaderCnt = Data(8)
        aText = aText & lngHeaderCnt.ToString("[0]") & vbCrLf
        Dim i As Integer
        For i = 0 To lngHeaderCnt - 1
            aText = aText & i.ToString("00")
            aText = aText & vbTab
            ' Each multi-byte field is printed from its highest offset down, so a little-endian
            ' value reads as an ordinary hex number: bytes 0x11,0x01 at +0,+1 print as "0111".
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 1).ToString("X2") '形式ID
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 0).ToString("X2") '符号分類
            aText = aText & vbTab
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 3).ToString("X2") 'サブID
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 2).ToString("X2") '情報ID
            aText = aText & vbTab
            ' The type word at +2/+3 is labelled only for the values 4 and 3; any other type
            ' leaves the column empty.
            If Data(10 + LIST_COL_SHUNO * i + 3) = &H0S And Data(10 + LIST_COL_SHUNO * i + 2) = &H4S Then
                aText = aText & "Long"
            ElseIf Data(10 + LIST_COL_SHUNO * i + 3) = &H0S And Data(10 + LIST_COL_SHUNO * i + 2) = &H3S Then
                aText = aText & "Short"
            End If
            aText = aText & vbTab
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 7).ToString("X2") '単位
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 6).ToString("X2") '単位
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 5).ToString("X2") '単位
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 4).ToString("X2") '単位
            aText = aText & vbTab
            aText = aText & Data(10 + LIST_COL_SHUNO * i + LIST_COL_SHUDAY).ToString("X2") '主データ
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 10).ToString("X2") '主データ
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 9).ToString("X2") '主データ
            aText = aText & Data(10 + LIST_COL_SHUNO * i + 8).ToString("X2") '主データ

            ' For type 5 the field at +8/+9 is used as a file offset, not a value: bytes 0x34,0x12
            ' give 0x34 + 0x12*256 = 4660. Only these two low bytes are used, so offsets stay at
            ' or below 65535. The eight bytes found there are printed as two 4-byte little-endian
            ' groups joined by "-".
            If Data(10 + LIST_COL_SHUNO * i + 2) = 5 Then
                lngData = 0
                lngData = lngData + Data(10 + LIST_COL_SHUNO * i + 8)
                lngData = lngData + Data(10 + LIST_COL_SHUNO * i + 9) * 256
                aText = aText & " "
                aText = aText & Data(lngData + 3).ToString("X2") '主データ
                aText = aText & Data(lngData + 2).ToString("X2") '主データ
                aText = aText & Data(lngData + 1).ToString("X2") '主データ
                aText = aText & Data(lngData + 0).ToString("X2") '主データ
                aText = aText & "-"
                aText = aText & Data(lngData + 7).ToString("X2") '主データ
                aText = aText & Data(lngData + 6).ToString("X2") '主データ
                aText = aText & Data(lngData + 5).ToString("X2") '主データ
                aText = aText & Data(lngData + 4).ToString("X2") '主データ
            End If

            aText = aText & vbCrLf
        Next i

        aText = aText & vbCrLf
        aText = aText & vbCrLf
        ' A second pass dumps, for each entry whose id bytes are 1 and 17, the eight bytes at the
        ' offset in its +8/+9 field. They are printed in file order, not reversed, each group
        ' after a space and with no line breaks.
        For i = 0 To lngHeaderCnt - 1
            If Data(10 + LIST_COL_SHUNO * i + 1) = 1 And Data(10 + LIST_COL_SHUNO * i + 0) = 17 Then
                lngPointer = 0
                lngPointer = lngPointer + Data(10 + LIST_COL_SHUNO * i + 8)
                lngPointer = lngPointer + Data(10 + LIST_COL_SHUNO * i + 9) * 256
                aText = aText & " "
                aText = aText & Data(lngPointer + 0).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 1).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 2).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 3).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 4).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 5).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 6).ToString("X2") '主データ
                aText = aText & Data(lngPointer + 7).ToString("X2") '主データ
            End If
        Next i
    End Sub
#End Region
#Region "TifInfo 旧仕様 ANo.135（図面キャプチャ）後"
    ''' <summary>
    ''' Only "txt" (reads name.img) and "xml" (reads name.tif) are handled; any other extension
    ''' returns an empty aText.
    ''' </summary>
    Public Sub TifInfo(ByVal aFileName As String, ByVal aFileExt As String, ByRef aText As String)
        Dim lngFrameCount As Integer
        Dim SynNo() As Integer
        Dim i As Integer
        Dim SynKData() As Integer
        Dim strLowResolution As String

        If aFileExt = "txt" Then
            aFileName = aFileName + ".img"
        ElseIf aFileExt = "xml" Then
            aFileName = aFileName + ".tif"
        Else
            aText = ""
            Return
        End If

        ' The file is opened, counted, queried per frame and closed inside LockTiff, so other
        ' callers of the Tif* helpers cannot interleave with it. TifClose runs before any
        ' formatting.
        SyncLock LockTiff
            TifFromFile(aFileName)
            lngFrameCount = TifGetFrameCount
            ' ReDim takes an upper bound, so both arrays hold one slot more than there are frames;
            ' only indexes below lngFrameCount are filled.
            ReDim SynNo(lngFrameCount)
            ReDim SynKData(lngFrameCount)

            For i = 0 To lngFrameCount - 1
                SynNo(i) = TifSelectInfoComp(i)
                SynKData(i) = TifSelectInfoId(i)
            Next i
            TifClose()
            aText = ""
            aText = aText & vbTab & vbTab & "画像数:" & lngFrameCount.ToString & vbCrLf
            For i = 0 To lngFrameCount - 1
                ' An id of 10000 or more marks a low-resolution frame. For example, 10012 is shown
                ' as "0012" followed by the low-resolution label.
                If SynKData(i) < 10000 Then
                    strLowResolution = ""
                Else
                    strLowResolution = "[低解像度版]"
                    SynKData(i) = SynKData(i) - 10000
                End If
                ' Compression code 6 is labelled Jpeg and 4 CCITT(FAX); any other code is printed
                ' raw after "?".
                If SynNo(i) = 6 Then
                    aText = aText & vbTab & vbTab & (i + 1).ToString("000") & ":" & vbTab & SynKData(i).ToString("0000") & vbTab & ": Jpeg" & strLowResolution
                ElseIf SynNo(i) = 4 Then
                    aText = aText & vbTab & vbTab & (i + 1).ToString("000") & ":" & vbTab & SynKData(i).ToString("0000") & ": CCITT(FAX)" & strLowResolution
                Else
                    aText = aText & vbTab & vbTab & (i + 1).ToString("000") & ":" & vbTab & SynKData(i).ToString("0000") & ": ? " & SynNo(i).ToString() & strLowResolution
                End If
                ' Line breaks depend on frame count. Up to STATE50_Save there is one frame per
                ' line; otherwise up to 100 there are two per line, and up to 400 five per line
                ' (150 frames break after i = 4, 9, 14…). Above 400 no breaks are added.
                If lngFrameCount <= STATE50_Save Then
                    aText = aText & vbCrLf
                ElseIf lngFrameCount <= 100 Then
                    If (i Mod 2) = 1 Then
                        aText = aText & vbCrLf
                    End If
                ElseIf lngFrameCount <= 400 Then
                    If (i Mod 5) = 4 Then
                        aText = aText & vbCrLf
                    End If
                End If
            Next
        End SyncLock
    End Sub
#End Region
#Region "subTxt_Clr"
    ''' <summary>
    ''' Hides WebBrowserLeft and writes the same text to all three boxes, or clears them when aText
    ''' is empty.
    ''' </summary>
    Public Sub subTxt_Clr(ByVal aText As String)
        WebBrowserLeft.Visible = False
        If aText <> "" Then
            RichTextBox1.Text = TEXT_START & aText & TEXT_FINAL
            ' Each marker in the RTF is replaced by itself wrapped in \v … \v0, which makes it
            ' hidden text. Replace is a single pass, so the reinserted marker is not replaced
            ' again.
            RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox1.Rtf = Replace(RichTextBox1.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

            RichTextBox2.Text = TEXT_START & aText & TEXT_FINAL
            RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox2.Rtf = Replace(RichTextBox2.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")

            RichTextBox3.Text = TEXT_START & aText & TEXT_FINAL
            RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_START, "\v ....____####@####____....\v0")
            RichTextBox3.Rtf = Replace(RichTextBox3.Rtf, TEXT_FINAL, "\v ....____####@@####____....\v0")
        Else
            RichTextBox1.Clear()
            RichTextBox2.Clear()
            RichTextBox3.Clear()
        End If
    End Sub
#End Region
#Region "subTxt_Erase"
    Public Sub subTxt_Erase()
        RichTextBox1.Clear()
        RichTextBox2.Clear()
        RichTextBox3.Clear()
    End Sub
#End Region
#Region "subErrMsg_Clear"
    Public Sub subErrMsg_Clear()
        Me.sErrMsg = ""
    End Sub
#End Region

#Region "subErrMsg_SetText"
    Public Sub subErrMsg_SetText(ByVal strArgErrMsg As String)
        ' Messages are joined with no separator, so callers must include their own line breaks.
        Me.sErrMsg += strArgErrMsg
    End Sub
#End Region

#Region "Function fcErrMsg_GetText"
    Public Function fcErrMsg_GetText() As String
        Return sErrMsg
    End Function
#End Region

#Region "Function fcErrMsg_ContainsText"
    Public Function fcErrMsg_ContainsText() As Boolean
        Dim blnRtn As Boolean = False
        ' VB string comparison treats Nothing as "", so an unset sErrMsg also reports False.
        If sErrMsg <> "" Then blnRtn = True
        Return blnRtn
    End Function
#End Region

#Region "Function fcTxt_SgmlToXml"
    ''' <summary>
    ''' saSgml is read but not changed, despite being ByRef.
    ''' </summary>
    Private Function fcTxt_SgmlToXml(ByRef saSgml As String) As String
        Dim strOut As String
        Dim i As Integer
        Dim strWk As String
        Dim strWk1 As String
        Dim lngPos1 As Integer
        Dim lngPos2 As Integer

        strWk = saSgml
        ' Fixed tags are mapped first, including the numbered GAI ids to Roman numerals and
        ' circled digits. Only GAI tags left over after this reach the generic "<GAI " rule below
        ' and become "■".
        strWk = Replace(strWk, "<BR>", "")
        strWk = Replace(strWk, "<U>", "")
        strWk = Replace(strWk, "</U>", "")
        strWk = Replace(strWk, "<SB>", "<sub>")
        strWk = Replace(strWk, "</SB>", "</sub>")
        strWk = Replace(strWk, "<SP>", "<sup>")
        strWk = Replace(strWk, "</SP>", "</sup>")
        strWk = Replace(strWk, "<GAI ID=0501>", "Ⅰ")
        strWk = Replace(strWk, "<GAI ID=0502>", "Ⅱ")
        strWk = Replace(strWk, "<GAI ID=0503>", "Ⅲ")
        strWk = Replace(strWk, "<GAI ID=0504>", "Ⅳ")
        strWk = Replace(strWk, "<GAI ID=0505>", "Ⅴ")
        strWk = Replace(strWk, "<GAI ID=0506>", "Ⅵ")
        strWk = Replace(strWk, "<GAI ID=0507>", "Ⅶ")
        strWk = Replace(strWk, "<GAI ID=0508>", "Ⅷ")
        strWk = Replace(strWk, "<GAI ID=0509>", "Ⅸ")
        strWk = Replace(strWk, "<GAI ID=0510>", "Ⅹ")
        strWk = Replace(strWk, "<GAI ID=0001>", "①")
        strWk = Replace(strWk, "<GAI ID=0002>", "②")
        strWk = Replace(strWk, "<GAI ID=0003>", "③")
        strWk = Replace(strWk, "<GAI ID=0004>", "④")
        strWk = Replace(strWk, "<GAI ID=0005>", "⑤")
        strWk = Replace(strWk, "<GAI ID=0006>", "⑥")
        strWk = Replace(strWk, "<GAI ID=0007>", "⑦")
        strWk = Replace(strWk, "<GAI ID=0008>", "⑧")
        strWk = Replace(strWk, "<GAI ID=0009>", "⑨")
        strWk = Replace(strWk, "<GAI ID=0010>", "⑩")
        lngPos1 = -1
        lngPos2 = -1
        Dim strXmlMk1() As String = {"<TXF ", "<DP N=", "<EMI ", "<GAI "}
        Dim strXmlMk2() As String = {"", "", "【図面】" & vbCrLf, "■"}
        For i = 0 To UBound(strXmlMk1)
            ' Each opening tag with this prefix, up to its next ">", is replaced by the matching
            ' strXmlMk2 text, and this repeats until none is left. IndexOf is 0-based and Mid is
            ' 1-based, so Mid(strWk, 1, lngPos1) is exactly the text before the tag. For "ab<TXF
            ' x>cd", lngPos1 = 2 and lngPos2 = 6; the result is "ab" plus "" plus Mid from 10,
            ' giving "abcd". If no ">" follows, lngPos2 becomes negative, that tag is kept, and
            ' the loop stops for that prefix.
            Do
                lngPos1 = strWk.IndexOf(strXmlMk1(i))
                If lngPos1 >= 0 Then
                    lngPos2 = strWk.IndexOf(">", lngPos1) - lngPos1
                    If lngPos2 >= 0 Then
                        strWk = _
                            VB.Mid(strWk, 1, lngPos1) _
                            & strXmlMk2(i) _
                            & VB.Mid(strWk, 1 + lngPos1 + lngPos2 + VB.Len(">"))
                    End If
                End If
            Loop While lngPos1 >= 0 And lngPos2 >= 0
        Next

        Dim strSdoMk1() As String = {"<SDO BIJ>", "<SDO ABJ>", "<SDO CLJ>", "<SDO DEJ>", "<SDO EDJ>", "<SDO INJ>", "<SDO REJ>", "<SDO AMJ>", "<SDO STJ>", "<SDO SRJ>", "<SDO OFJ>", "<SDO FSJ>"}
        Dim strSdoMk2() As String = {"bibliographic-text", "abstract", "claims-text", "description", "drawings-text", "_inj", "_rej", "jp_written-amendment-group", "_stj", "_srj", "_ofj", "_fsj"}
        lngPos1 = -1
        lngPos2 = -1
        ' Only the first occurrence of each of the twelve section tags is converted into the
        ' element named in strSdoMk2. Its content runs up to the next "</SDO>". For example, "<SDO
        ' ABJ>x</SDO>" becomes "<abstract>x</abstract>".
        For i = 0 To 11
            lngPos1 = strWk.IndexOf(strSdoMk1(i))
            If lngPos1 >= 0 Then
                lngPos2 = strWk.IndexOf("</SDO>", lngPos1) - lngPos1
                If lngPos2 >= 0 Then
                    strWk = _
                        VB.Mid(strWk, 1, lngPos1) _
                        & "<" & strSdoMk2(i) & ">" _
                        & VB.Mid(strWk, 1 + lngPos1 + VB.Len(strSdoMk1(i)), lngPos2 - VB.Len(strSdoMk1(i))) _
                        & "</" & strSdoMk2(i) & ">" _
                        & VB.Mid(strWk, 1 + lngPos1 + lngPos2 + VB.Len("</SDO>"))
                End If
            End If
        Next

        strWk1 = ""
        ' The first claims-text body is wrapped in a single claim element, with one trailing CRLF
        ' dropped first. An empty body is left unwrapped.
        lngPos1 = strWk.IndexOf("<claims-text>")
        If lngPos1 >= 0 Then
            lngPos2 = strWk.IndexOf("</claims-text>", lngPos1) - lngPos1
            If lngPos2 >= 0 Then
                strWk1 = VB.Mid(strWk, 1 + lngPos1 + VB.Len("<claims-text>"), lngPos2 - VB.Len("<claims-text>"))
            End If
        End If
        If strWk1 <> "" Then
            If VB.Right(strWk1, 2) = vbCrLf Then
                strWk1 = VB.Mid(strWk1, 1, VB.Len(strWk1) - 2)
            End If
            strWk = _
                VB.Mid(strWk, 1, lngPos1) _
                & "<claims-text>" _
                & "<claim>" _
                & strWk1 _
                & "</claim>" _
                & "</claims-text>" _
                & VB.Mid(strWk, 1 + lngPos1 + lngPos2 + VB.Len("</claims-text>"))
        End If

        ' The result is declared as SJIS and wrapped in a jp-tr root element; the text itself is
        ' not checked for being well-formed XML.
        strOut = _
            "<?xml version=""1.0"" encoding=""SJIS""?>" & vbCrLf _
            & "<jp-tr lang=""ja"" country=""JP"">" _
            & strWk _
            & "</jp-tr>"
        Return strOut
    End Function
#End Region

End Class
