' Converts strings between positional patterns, records which gazette files exist for rows of
' DataGridView1, colours groups of grid rows, and wraps a plain Shift_JIS text file into a .gxml
' document. ConvertPattern reads an input string against one pattern into a year and per-symbol
' character buffers, then rebuilds text from a second pattern. subCntr_CopyGazOne writes a format
' code into cell 3 of a row, and bFcCntr_SetGxml later reads that code with the number in cell 2
' to decide whether a .gxml result exists. Paths are built by plain concatenation of sGazDirTxt or
' sGazDirPdf with the document number, so those folders must end with a separator.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' str1 is the input, str2 the pattern describing it and str3 the output pattern. Symbols: y
    ''' (yyyy or yy) and t, s, h carry a year; n, m, x, c take one character each into separate
    ''' buffers; * takes a run; any other character is a literal, skipped in input and copied to
    ''' output. Example: "2005-123" with "yyyy-nnn" and "hh/nnn" gives iPosIn 2005 and sKou_n "123",
    ''' then output "17/123".
    ''' </summary>
    Public Function ConvertPattern(ByVal str1, ByVal str2, ByVal str3)
        Call DebugMsg("パターン変換:<" & str1 & "> <" & str2 & "> <" & str3 & ">", 10)

        ' iPosIn holds the parsed Western year; i, j, k and iPosOut are reused in the output loop
        ' as buffer cursors.
        Dim i, j, k, n, c1, st, iPosIn, iPosOut As Integer
        Dim sTmp, c_in, c_ot As String
        Dim sKou_ge As String = ""
        iPosIn = 0

        Dim sKou_n As String = ""
        Dim sKou_in As String = ""
        Dim sKou_x As String = ""
        Dim sKou_c As String = ""

        k = 0   'パターンが固定じゃない位置

        ' n walks str1 and k walks str2 in step; multi-character tokens advance both by width
        ' minus one because Next adds the last one. Once k passes the end of str2, Mid returns ""
        ' and no branch matches, so remaining input is ignored.
        For n = 1 To Len(str1)
            k = k + 1
            c_in = Mid(str1, n, 1)        '特定の文字
            c_ot = Mid(str2, k, 1)        '識別位置の記号
            If c_ot = "y" Then   '西暦年
                If Mid(str2, k, 4) = "yyyy" Then
                    ' CLng throws if these characters are not numeric, and the exception leaves
                    ' this function.
                    iPosIn = CLng(Mid(str1, n, 4))   'FamilyInfoの一番目
                    n = n + 4 - 1
                    k = k + 4 - 1
                ElseIf Mid(str2, k, 2) = "yy" Then
                    iPosIn = CLng(Mid(str1, n, 2))
                    ' Two-digit years below 40 are taken as 2000s, others as 1900s: "05" gives
                    ' 2005, "85" gives 1985.
                    If iPosIn < 40 Then
                        iPosIn = iPosIn + 2000
                    Else
                        iPosIn = iPosIn + 1900
                    End If
                    n = n + 2 - 1
                    k = k + 2 - 1
                End If
            ElseIf c_ot = "t" Then  '大正年号
                ' Each era reads exactly two digits and adds its offset to reach the Western year,
                ' e.g. s with "50" gives 1975.
                iPosIn = CLng(Mid(str1, n, 2)) + 1911
                n = n + 2 - 1
                k = k + 2 - 1
            ElseIf c_ot = "s" Then  '昭和年号
                iPosIn = CLng(Mid(str1, n, 2)) + 1925
                n = n + 2 - 1
                k = k + 2 - 1
            ElseIf c_ot = "h" Then  '平成年号
                If Mid(str2, k, 2) = "hh" Then  '平成2桁
                    iPosIn = CLng(Mid(str1, n, 2)) + 1988
                    n = n + 2 - 1
                    k = k + 2 - 1
                Else      '平成1桁
                    ' A lone h reads one digit: "9" gives 1997.
                    iPosIn = CLng(Mid(str1, n, 1)) + 1988
                    n = n + 1 - 1
                    k = k + 1 - 1
                End If
            ElseIf c_ot = "n" Then  '数字
                ' Characters are copied without checking their class; keeping one buffer per
                ' symbol lets the output pattern place each class independently.
                sKou_n = sKou_n & c_in
            ElseIf c_ot = "m" Then
                sKou_in = sKou_in & c_in
            ElseIf c_ot = "x" Then
                sKou_x = sKou_x & c_in
            ElseIf c_ot = "c" Then
                sKou_c = sKou_c & c_in

            ElseIf c_ot = "*" Then  '任意個の文字
                '次の文字を探して合流
                st = 0
                ' A trailing * takes all remaining input: st and c1 sit one past the end, so Mid
                ' takes from n to the end and n = c1 - 1 ends the loop.
                If k = Len(str2) Then
                    st = Len(str1) + 1
                    c1 = Len(str1) + 1
                Else
                    ' Looks for where the next pattern symbol can start: a digit for m or n, an
                    ' uppercase A-Z for c, or the identical character. Example: "AB-12" with
                    ' "*-nn" finds "-" at 3, captures "AB", and n becomes 2 so the next pass
                    ' resumes on "-" with k on "-".
                    For c1 = n To Len(str1)
                        If (Mid(str2, k + 1, 1) = "m" Or Mid(str2, k + 1, 1) = "n") And (Mid(str1, c1, 1) >= "0" And Mid(str1, c1, 1) <= "9") Then
                            st = c1
                            Exit For
                        End If
                        If (Mid(str2, k + 1, 1) = "c") And (Mid(str1, c1, 1) >= "A" And Mid(str1, c1, 1) <= "Z") Then
                            st = c1
                            Exit For
                        End If
                        If Mid(str2, k + 1, 1) = Mid(str1, c1, 1) Then
                            st = c1
                            Exit For
                        End If
                    Next
                End If
                ' Reset at each *, so the output emits only the run captured by the last * in
                ' str2.
                sKou_ge = ""
                If st > 0 Then
                    If st > n Then sKou_ge = Mid(str1, n, st - n)
                    n = c1 - 1
                Else
                    ' With no match the rest of the input is dropped and sKou_ge stays empty.
                    Call DebugMsg("相違点64:" & k & "文字目" & str2, 1)
                    n = Len(str1)         '一致がなければ終端まで
                End If
            End If
        Next

        'パターンから-->文字列
        ConvertPattern = ""
        ' One-based cursors into sKou_n, sKou_in, sKou_x and sKou_c; beyond a buffer's end Mid
        ' returns "", so extra symbols emit nothing.
        i = 1
        j = 1
        k = 1
        iPosOut = 1

        For n = 1 To Len(str3)
            c_ot = Mid(str3, n, 1)
            If c_ot = "y" Then   '西暦年
                If Mid(str3, n, 4) = "yyyy" Then
                    ' yyyy emits the whole year and yy its third and fourth characters, so 2005
                    ' gives "05"; iPosIn is 0 when str2 held no year token.
                    ConvertPattern = ConvertPattern & iPosIn   'FamilyInfoの一番目
                    n = n + 4 - 1
                ElseIf Mid(str3, n, 2) = "yy" Then
                    ConvertPattern = ConvertPattern & Mid(iPosIn, 3, 2)
                    n = n + 2 - 1
                End If
            ElseIf c_ot = "t" Then  '大正年号
                ' Era years are zero-padded to two digits: 1975 with ss gives "50", 1989 with hh
                ' gives "01". A lone t or s emits nothing.
                If Mid(str3, n, 2) = "tt" Then
                    sTmp = iPosIn - 1911
                    If Len(sTmp) = 1 Then sTmp = "0" & sTmp
                    ConvertPattern = ConvertPattern & sTmp
                    n = n + 2 - 1
                End If
            ElseIf c_ot = "s" Then  '昭和年号
                If Mid(str3, n, 2) = "ss" Then
                    sTmp = iPosIn - 1925
                    If Len(sTmp) = 1 Then sTmp = "0" & sTmp
                    ConvertPattern = ConvertPattern & sTmp
                    n = n + 2 - 1
                End If
            ElseIf c_ot = "h" Then  '平成年号
                If Mid(str3, n, 2) = "hh" Then
                    sTmp = iPosIn - 1988
                    If Len(sTmp) = 1 Then sTmp = "0" & sTmp
                    ConvertPattern = ConvertPattern & sTmp
                    n = n + 2 - 1
                Else
                    ' A lone h emits the difference unpadded; if it is longer than one character a
                    ' message box appears, yet the value is still appended.
                    sTmp = iPosIn - 1988
                    If Len(sTmp) > 1 Then
                        MsgBox("パターンファイルのエラーで、h年号が2桁になった:" & Str(sTmp))
                    End If
                    ConvertPattern = ConvertPattern & sTmp
                    n = n + 1 - 1
                End If
            ElseIf c_ot = "n" Then  '数字
                ConvertPattern = ConvertPattern & Mid(sKou_n, i, 1)
                i = i + 1
            ElseIf c_ot = "m" Then  '英字、数字
                ConvertPattern = ConvertPattern & Mid(sKou_in, j, 1)
                j = j + 1
            ElseIf c_ot = "x" Then
                ConvertPattern = ConvertPattern & Mid(sKou_x, k, 1)
                k = k + 1
            ElseIf c_ot = "c" Then
                ConvertPattern = ConvertPattern & Mid(sKou_c, iPosOut, 1)
                iPosOut = iPosOut + 1

            ElseIf c_ot = "*" Then    '任意個の文字
                ' Every * in str3 emits the same captured run.
                ConvertPattern = ConvertPattern & sKou_ge
            Else
                ConvertPattern = ConvertPattern & Mid(str3, n, 1)
            End If
        Next
        Call DebugMsg("パターン変換(出力):<" & ConvertPattern & ">", 10)
    End Function

    Public Function ConvertFunction(ByVal str1 As Object, ByVal str2 As Object, ByVal str3 As Object) As String
        Call DebugMsg("パターン関数:<" & str1 & "> <" & str2 & "> <" & str3 & ">", 10)

        ConvertFunction = ""
        If Mid(str3, 1, 1) = "@" Then
            If str3 = "@TH" Then
                ConvertFunction = str1
            Else
                Call DebugMsg("呼び出し関数がありません:" & str3, 1)
            End If
        End If
    End Function


    ''' <summary>
    ''' Runs of rows whose column 4 equals the previous row's share a background, cycling MintCream,
    ''' FloralWhite, Linen and advancing at each change of value. Example A,A,B,C,C: rows 0-1
    ''' MintCream, row 2 keeps its colour, rows 3-4 Linen.
    ''' </summary>
    Public Sub subCntr_FamilyRowColor()
        Dim iFlgCnt As Integer
        Dim i As Integer


        If iList_FamilyInfo <> 2 Then
            Exit Sub
        End If


        iFlgCnt = 0
        ' Starting at 1 compares each row with its predecessor; grids with fewer than two rows do
        ' nothing.
        For i = 1 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i + 0).Cells(4).Value = _
                DataGridView1.Rows(i - 1).Cells(4).Value Then

                If iFlgCnt = 0 Then
                    DataGridView1.Rows(i - 1).DefaultCellStyle.BackColor = Color.MintCream
                    DataGridView1.Rows(i + 0).DefaultCellStyle.BackColor = Color.MintCream
                ElseIf iFlgCnt = 1 Then
                    DataGridView1.Rows(i - 1).DefaultCellStyle.BackColor = Color.FloralWhite
                    DataGridView1.Rows(i + 0).DefaultCellStyle.BackColor = Color.FloralWhite
                Else
                    DataGridView1.Rows(i - 1).DefaultCellStyle.BackColor = Color.Linen
                    DataGridView1.Rows(i + 0).DefaultCellStyle.BackColor = Color.Linen
                End If

            Else
                ' The counter moves at every change, including past a single unmatched row, which
                ' is why the B row above shifts C to Linen.
                iFlgCnt = (iFlgCnt + 1) Mod 3
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Classifies the document number in cell 5 of one row by its first two characters, checks
    ''' which files exist, and writes a format code to cell 3: txt, xml, pdf, px_All, px_Pdf,
    ''' px_Xml, "---", "xxx", or empty when no domestic file set is found.
    ''' </summary>
    Sub subCntr_CopyGazOne(ByVal aRowIndex As Integer, ByRef aOpeMsg As String)
        Dim sCell3 As String
        Dim sCell5 As String
        Dim sCell7 As String
        Dim sKouType1 As String
        Dim sTmp1 As String
        Dim bRet As Boolean
        Dim bRetXml As Boolean

        aOpeMsg = ""
        sTmp1 = ""

        ' Only the empty grid is guarded; aRowIndex itself is not range-checked.
        If DataGridView1.RowCount = 0 Then
            Exit Sub
        End If

        sCell5 = DataGridView1.Rows(aRowIndex).Cells(5).Value
        sCell3 = ""
        sCell7 = DataGridView1.Rows(aRowIndex).Cells(7).Value
        sKouType1 = Mid$(sCell5, 1, 2)

        ' For these kinds the first complete file set wins, in order txt, xml, px_All; otherwise
        ' the code stays "".
        If sKouType1 = "特開" Or sKouType1 = "特表" Or sKouType1 = "特許" Or sKouType1 = "特公" _
            Or sKouType1 = "実開" Or sKouType1 = "実表" Or sKouType1 = "実再" Or sKouType1 = "実用" Or sKouType1 = "実公" Then
            If File.Exists(sGazDirTxt + sCell5 + ".txt") And _
                File.Exists(sGazDirTxt + sCell5 + ".img") And File.Exists(sGazDirTxt + sCell5 + ".pos") Then
                sCell3 = "txt"
            ElseIf File.Exists(sGazDirTxt + sCell5 + ".xml") And _
                    File.Exists(sGazDirTxt + sCell5 + ".tif") And File.Exists(sGazDirTxt + sCell5 + ".pos") Then
                sCell3 = "xml"
            ElseIf File.Exists(sGazDirTxt + sCell5 + ".gxml") And _
                    File.Exists(sGazDirPdf + sCell5 + ".pdf") Then
                sCell3 = "px_All"
            End If

        ElseIf sKouType1 = "WO" Or sKouType1 = "再表" Then
            If File.Exists(sGazDirTxt + sCell5 + ".txt") And _
                File.Exists(sGazDirTxt + sCell5 + ".img") And File.Exists(sGazDirTxt + sCell5 + ".pos") Then
                sCell3 = "txt"
            ElseIf File.Exists(sGazDirTxt + sCell5 + ".xml") And _
                    File.Exists(sGazDirTxt + sCell5 + ".tif") And File.Exists(sGazDirTxt + sCell5 + ".pos") Then
                sCell3 = "xml"
            Else
                ' For WO and 再表 with no txt or xml set, the code ends as px_All when
                ' bFcExistXml_Foreign returns True, otherwise px_Pdf.
                sCell3 = "pdf"
                If sCell3 = "---" Or sCell3 = "pdf" Then
                    bRet = bFcExistXml_Foreign(sCell5)
                    If sCell3 <> "---" Then
                        If bRet Then
                            sCell3 = "px_All"
                        Else
                            sCell3 = "px_Pdf"
                        End If
                    Else
                        If bRet Then
                            sCell3 = "px_Xml"
                        Else
                            sCell3 = "---"
                        End If
                    End If
                End If
            End If
        ElseIf sKouType1 = "特願" Or sKouType1 = "実願" Then
            sCell3 = "xxx"
            aOpeMsg = "特願/実願のデータはありません"

        ElseIf sKouType1 = "意匠" Then
            If File.Exists(sGazDirPdf + sCell5 + ".pdf") Then
                sCell3 = "pdf"
            Else
                sCell3 = "---"
            End If

        ElseIf System.Text.RegularExpressions.Regex.IsMatch(sKouType1, "^[A-Z][A-Z]") = True Then
            sCell5 = Replace(sCell5, ".", "")
            bRet = bFcExistPdf_Foreign(sCell5, sGazDirPdf, True, sCell7, aOpeMsg)
            bRetXml = bFcExistXml_Foreign(sCell5)
            ' Combines both foreign checks: both gives px_All, PDF only px_Pdf, XML only px_Xml,
            ' neither "---".
            If bRet = True Then
                If bRetXml = True Then
                    sCell3 = "px_All"
                Else
                    sCell3 = "px_Pdf"
                End If
            Else
                If bRetXml Then
                    sCell3 = "px_Xml"
                Else
                    sCell3 = "---"
                End If
            End If
        Else
            sCell3 = "xxx"
            aOpeMsg = "公報種別が対象外です"
        End If

        ' Cells 2 and 5 both receive the possibly cleaned number; bFcCntr_SetGxml later reads cell
        ' 2.
        DataGridView1.Rows(aRowIndex).Cells(2).Value = sCell5
        DataGridView1.Rows(aRowIndex).Cells(5).Value = sCell5
        DataGridView1.Rows(aRowIndex).Cells(3).Value = sCell3
        DataGridView1.Rows(aRowIndex).Cells(7).Value = sCell7


        ' Every code other than txt or xml highlights the number cell.
        If sCell3 = "txt" Or sCell3 = "xml" Then
        Else
            DataGridView1.Rows(aRowIndex).Cells(5).Style.BackColor = Color.MistyRose
        End If
        ' The message is prefixed with the one-based row number and document number and ends with
        ' CRLF, so a caller can concatenate messages from many rows.
        If aOpeMsg <> "" Then
            aOpeMsg = "(No." & (aRowIndex + 1).ToString & ")[" & sCell5 & "]" & vbTab & aOpeMsg & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when cell 3 holds px_All, px_Xml, px_Pdf, "---" or "" and a .gxml exists
    ''' for the number in cell 2; txt, xml, pdf and xxx always give False.
    ''' </summary>
    Public Function bFcCntr_SetGxml(ByVal aRowIndex As Integer, ByRef aErrMsg As String) As Boolean
        Dim bRet As Boolean
        Dim sCell3, sCell5 As String

        bRet = False

        ' If either cell is empty both values become "", so the check looks for a file named only
        ' ".gxml" in sGazDirTxt.
        If DataGridView1.Rows(aRowIndex).Cells(3).Value Is Nothing Or _
            DataGridView1.Rows(aRowIndex).Cells(2).Value Is Nothing Then
            sCell3 = ""
            sCell5 = ""
        Else
            sCell3 = DataGridView1.Rows(aRowIndex).Cells(3).Value.ToString
            sCell5 = DataGridView1.Rows(aRowIndex).Cells(2).Value.ToString
        End If

        Try

            '２.汎用フォーマット変換　判定
            If sCell3 = "px_Xml" Or sCell3 = "px_All" Then
                ' A px code whose .gxml has gone is downgraded to "---" and then rechecked in the
                ' next branch, giving False.
                If Not File.Exists(sGazDirTxt + sCell5 + ".gxml") Then
                    sCell3 = "---"
                End If
            End If

            If sCell3 = "px_Pdf" Or sCell3 = "---" Or sCell3 = "" Then
                If Not File.Exists(sGazDirTxt + sCell5 + ".gxml") Then
                    bRet = False    '処理対象外
                Else
                    bRet = True     '処理結果あり
                End If
            ElseIf sCell3 = "px_All" Or sCell3 = "px_Xml" Then
                bRet = True     '処理結果あり
            Else
                bRet = False    '処理結果なし
            End If


        Catch ex As Exception
            ' The message is appended, not replaced, and the result stays False because each
            ' assignment to bRet comes after the file check that could throw.
            aErrMsg = aErrMsg & "ファイル名の異常があります。" & vbCrLf _
                & "・文献番号:(" & sCell5 & ")"
        End Try

        bFcCntr_SetGxml = bRet
    End Function

    ''' <summary>
    ''' Stores the whole text file aDirIn &amp; aTpFileXml as the body of a .gxml for aOrgPatNo,
    ''' leaving bibliographic fields empty; returns False and writes an .err file on failure.
    ''' </summary>
    Public Function bFcCntr_CopyGaz2_JpoTxt_Gxml(ByRef aOrgPatNo As String,
                                      ByVal aDirIn As String,
                                      ByVal aTpFileXml As String,
                                      ByRef aErrMsg As String) As Boolean

        Dim sTmp As String
        Try

            Dim gazStDat As StPatDat
            Dim sr As StreamReader
            ' aDirIn is joined directly to the file name, so it must end with a separator.
            sr = New StreamReader(aDirIn & aTpFileXml, System.Text.Encoding.GetEncoding("Shift_JIS"))
            Try
                sTmp = sr.ReadToEnd()
            Finally
                ' Finally closes the reader even when the read throws.
                sr.Close()
            End Try

            gazStDat = New StPatDat(0)
            ' Only these file-info fields, GazNo, Http and Detail carry data; the rest are set to
            ' empty and the claim count to zero.
            gazStDat.FileInfo.GxmlType = "JP_OLD"
            gazStDat.FileInfo.SiteName = "JPO"
            gazStDat.FileInfo.MakeDate = DateTime.Today.ToString("yyyy/MM/dd")
            gazStDat.FileInfo.SiteDate = ""

            gazStDat.Shosi.GazNo = aOrgPatNo

            gazStDat.FileInfo.Http = aTpFileXml

            gazStDat.Shosi.TitleOne = ""
            gazStDat.Shosi.TitleAll = ""

            gazStDat.Doc.Detail = sTmp
            gazStDat.Doc.Abs = ""

            gazStDat.Shosi.Owner = ""

            gazStDat.Shosi.Sort = ""

            gazStDat.Shosi.DayShu = ""
            gazStDat.Shosi.DayKou = ""
            gazStDat.Shosi.DayTou = ""

            gazStDat.Shosi.NoTou = ""
            gazStDat.Shosi.NoKou = ""
            gazStDat.Shosi.NoShu = ""

            gazStDat.Shosi.IPC = ""
            gazStDat.Shosi.CPC = ""

            sTmp = ""

            gazStDat.Doc.SetClaimCount(0)

            ' The output goes to sGazDirTxt, not aDirIn, under the number aOrgPatNo.
            Call subCntr_CopyGaz1_XmlToGxml(sGazDirTxt & aOrgPatNo & ".gxml", gazStDat)

            bFcCntr_CopyGaz2_JpoTxt_Gxml = True

        Catch ex As System.OutOfMemoryException
            ' Out of memory shows a message box and writes an .err file beside the intended .gxml.
            MsgBox("エラーが発生しました:メモリ不足(書誌データ収集)", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical)
            Call subCntr_WriteFile(sGazDirTxt & aOrgPatNo & ".err", "エラー内容：メモリ不足。" & vbCrLf & ex.ToString)
            bFcCntr_CopyGaz2_JpoTxt_Gxml = False

        Catch ex As System.Exception
            ' Any other failure, including a missing input file, writes the .err file without a
            ' message box.
            Call subCntr_WriteFile(sGazDirTxt & aOrgPatNo & ".err", "エラー内容：その他。たぶん<DIV>エラー" & vbCrLf & ex.ToString)
            bFcCntr_CopyGaz2_JpoTxt_Gxml = False

        End Try

    End Function

End Class
