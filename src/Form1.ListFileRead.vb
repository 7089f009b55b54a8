' Reads a comma-separated list file into parallel string arrays, sizes grid columns from a cached
' style file or built-in defaults, and saves the current column widths back to XML. It also tracks
' mouse and hover activity on the picture, grid and text boxes, updates the window title with the
' work folder, and computes an XOR checksum over one grid column. The style cache (column count,
' names and widths) is filled by sub_ReadXmlStyle, read by F_ColWidth, and reset to empty once
' sub_SetColWidth has applied it. sub_SaveXmlStyle reuses the same cache as scratch space.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Text
Imports System.Security
Imports System.Windows.Forms.DataGridView

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compared only with "pdf" in DataGridView1_MouseLeave to decide whether to cycle focus.
    ''' </summary>
    Dim sCurTxtSort As String
    Public Const STATE50_Save As Integer = 50
    ''' <summary>
    ''' Style cache: a count plus two arrays whose matching indices pair a column name with its
    ''' stored width. A count of 0 means no cached style, and F_ColWidth then uses its defaults.
    ''' </summary>
    Private iStyleColCount As Integer
    Private sStyleColName() As String
    Private iStyleColWidth() As Integer


    ''' <summary>
    ''' Press position and held flag for PictureBox1, set on MouseDown and cleared on MouseUp.
    ''' </summary>
    Private pntMouseButton As Point
    Private bMouseButtonFlag As Boolean
    ''' <summary>
    ''' Tool tips are stopped on mouse entry only when this flag is set.
    ''' </summary>
    Public bToolTipCreated As Boolean

    ''' <summary>
    ''' Returns the number of data rows kept, or 0 for a missing file, a file-name field without
    ''' exactly one ".", or any exception. The ByRef outputs are assigned only at the very end, so
    ''' every failure leaves them unchanged. The exception is aFileList, which the format-error
    ''' branch clears. The first line is a header, and every later non-empty line must hold at least
    ''' ten commas.
    ''' </summary>
    Public Function subCntr_ReadListFile(ByRef aSNo() As String, _
                                         ByRef aFileName() As String, ByRef aPatentNum() As String, ByRef aExtSort() As String, _
                                         ByRef aGroup() As String, ByRef aTitle() As String, ByRef aFamily1() As String, ByRef aFamily2() As String, _
                                         ByRef aPrint() As String, ByRef aPdfOrg() As String, ByRef aUserDat() As String, ByRef aColHeader As String, _
                                         ByRef aFileList As String) As Integer
        Dim iReturn As Integer = 0
        Try
            Dim sSerial As String = ""
            Dim sPatentNumber As String = ""
            Dim sExtension As String = ""
            Dim sExt_Sort As String = ""
            Dim sTitle As String = ""
            Dim sExtend As String = ""
            Dim sFamily1 As String = ""
            Dim sFamily2 As String = ""
            Dim sPdfOpen As String = ""
            Dim sPrint As String = ""
            Dim sUserDat As String = ""
            Dim aSerial() As String = Nothing
            Dim aPatent() As String = Nothing
            Dim aExt_Sort() As String = Nothing
            Dim aExt() As String = Nothing
            Dim aTit() As String = Nothing
            Dim aExtend() As String = Nothing
            Dim aFam1() As String = Nothing
            Dim aFam2() As String = Nothing
            Dim aPdfOp() As String = Nothing
            Dim aPrn() As String = Nothing
            Dim aUserDat2() As String = Nothing
            iReturn = 0
            ' Reads the file as Shift_JIS. In the header loop, iteration k leaves iNxStart at the
            ' first character of field k, so after ten passes it points at field 10.
            If (System.IO.File.Exists(aFileList)) Then
                Using objSR As New System.IO.StreamReader _
                    (aFileList, System.Text.Encoding.GetEncoding("Shift_JIS"))
                Dim iNxEnd As Integer = 0
                Dim iNxStart As Integer = 0
                Dim sLine As String = objSR.ReadLine
                iNxStart = 1
                iNxEnd = 0
                For iHeadCol As Integer = 1 To 10
                    iNxStart = iNxStart + iNxEnd
                    iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                Next
                ' The column header is taken from the second character of field 10 to the end of
                ' the line.
                aColHeader = Mid(sLine, iNxStart + 1)
                Dim iCntr As Integer = 0
                Do
                    sLine = objSR.ReadLine
                    iCntr = iCntr + 1
                    If Not (sLine Is Nothing) Then
                        If (sLine <> "") Then
                            iNxStart = 1
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            ' Field 1 drops its first character and the character just before the
                            ' comma, so a field written as "12" followed by a comma yields 12.
                            Dim sSerialNo As String = Mid(sLine, iNxStart + 1, iNxEnd - 1 - 2)
                            sSerial = sSerial & sSerialNo & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            ' Field 2 must split on "." into exactly two parts, a base name and an
                            ' extension. For example, "ABC.pdf" works, but "A.B.pdf" or a field
                            ' with no "." aborts the whole read.
                            Dim aNumExt() As String = Split(Mid(sLine, iNxStart, iNxEnd - 1), ".")
                            If (aNumExt.Count <> 2) Then
                                Dim sNumExtname As String
                                sNumExtname = Mid(sLine, iNxStart, iNxEnd - 1)
                                MsgBox("ファイル書式にエラーがあります:ファイル名の拡張子[" & sNumExtname & "]", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                                iReturn = 0
                                aFileList = ""
                                ' Exit Try leaves the Using block, so the reader is still disposed
                                ' before 0 is returned.
                                Exit Try
                            End If
                            Dim sPatentNo As String = aNumExt(0)
                            sPatentNumber = sPatentNumber & sPatentNo & ControlChars.NewLine
                            Dim sExtNo As String = aNumExt(1)
                            sExtension = sExtension & sExtNo & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            ' Fields 3 to 9 each need a following comma. If the comma is missing,
                            ' iNxEnd is 0, Mid gets a negative length, and the Catch returns 0.
                            Dim sExt_SortNo As String = Mid(sLine, iNxStart, iNxEnd - 1)
                            sExt_Sort = sExt_Sort & sExt_SortNo & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sTitle = sTitle & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sExtend = sExtend & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sFamily1 = sFamily1 & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sFamily2 = sFamily2 & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sPrint = sPrint & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            sPdfOpen = sPdfOpen & Mid(sLine, iNxStart, iNxEnd - 1) & ControlChars.NewLine
                            iNxStart = iNxStart + iNxEnd
                            ' Field 10 is skipped, and everything from field 11 to the end of the
                            ' line, commas included, becomes the user data.
                            iNxEnd = InStr(Mid(sLine, iNxStart), ",")
                            iNxStart = iNxStart + iNxEnd

                            Dim sUserDatNo As String = Mid(sLine, iNxStart)
                            sUserDat = sUserDat & sUserDatNo & ControlChars.NewLine
                        End If
                    End If
                    ' Pumps window messages every 2000 lines so the form stays responsive while a
                    ' long file is read.
                    If iCntr Mod 2000 = 0 Then
                        System.Windows.Forms.Application.DoEvents()
                    End If

                Loop Until sLine Is Nothing
                objSR.Close()
                End Using

                ' Each accumulated string ends with a newline, so every Split leaves a trailing
                ' empty element. Every accepted line appended to all eleven strings, so the arrays
                ' share the same indices.
                aSerial = Split(sSerial, ControlChars.NewLine)
                aPatent = Split(sPatentNumber, ControlChars.NewLine)
                aExt = Split(sExtension, ControlChars.NewLine)
                aExt_Sort = Split(sExt_Sort, ControlChars.NewLine)
                aTit = Split(sTitle, ControlChars.NewLine)
                aExtend = Split(sExtend, ControlChars.NewLine)
                aFam1 = Split(sFamily1, ControlChars.NewLine)
                aFam2 = Split(sFamily2, ControlChars.NewLine)
                ' aPdfOp receives the field-8 values and aPrn receives the field-9 values.
                aPdfOp = Split(sPrint, ControlChars.NewLine)
                aPrn = Split(sPdfOpen, ControlChars.NewLine)
                aUserDat2 = Split(sUserDat, ControlChars.NewLine)
                Dim iCntNu As Integer = -1
                ' Compacts all arrays in place and keeps only rows whose base name is non-empty.
                ' This drops the trailing Split element and any line whose field 2 starts with
                ' ".". If nothing is kept, iCntNu stays -1 and the ReDims produce empty arrays.
                For iCnt As Integer = 0 To aPatent.Length - 1
                    If (aPatent(iCnt) <> "") Then
                        iCntNu = iCntNu + 1
                        aSerial(iCntNu) = aSerial(iCnt)
                        aExt(iCntNu) = aExt(iCnt)
                        aExt_Sort(iCntNu) = aExt_Sort(iCnt)
                        aPatent(iCntNu) = aPatent(iCnt)
                        aTit(iCntNu) = aTit(iCnt)
                        aExtend(iCntNu) = aExtend(iCnt)
                        aFam1(iCntNu) = aFam1(iCnt)
                        aFam2(iCntNu) = aFam2(iCnt)
                        aPrn(iCntNu) = aPrn(iCnt)
                        aPdfOp(iCntNu) = aPdfOp(iCnt)
                        aUserDat2(iCntNu) = aUserDat2(iCnt)
                    End If
                Next
                ReDim Preserve aSerial(iCntNu)
                ReDim Preserve aExt(iCntNu)
                ReDim Preserve aExt_Sort(iCntNu)
                ReDim Preserve aPatent(iCntNu)
                ReDim Preserve aTit(iCntNu)
                ReDim Preserve aExtend(iCntNu)
                ReDim Preserve aFam1(iCntNu)
                ReDim Preserve aFam2(iCntNu)
                ReDim Preserve aPrn(iCntNu)
                ReDim Preserve aPdfOp(iCntNu)
                ReDim Preserve aUserDat2(iCntNu)

                iReturn = iCntNu + 1

                ' Output mapping: aTitle gets field 5 and aGroup gets field 4. aPatentNum gets
                ' field 3, aExtSort the extension and aFileName the base name. aPrint gets field 8
                ' and aPdfOrg gets field 9.
                aSNo = aSerial
                aTitle = aExtend
                aGroup = aTit
                aFamily1 = aFam1
                aFamily2 = aFam2
                aPrint = aPdfOp
                aPdfOrg = aPrn
                aExtSort = aExt
                aPatentNum = aExt_Sort
                aFileName = aPatent
                aUserDat = aUserDat2
            Else
                iReturn = 0
            End If

        Catch ex As Exception
            MsgBox("リストデータに異常が見つかりました。")
            iReturn = 0
        End Try
        Return iReturn
    End Function

    ''' <summary>
    ''' sub_ReadXmlStyle must run before the loop so F_ColWidth sees the file's widths. The cache is
    ''' then emptied, so later F_ColWidth calls fall back to the defaults.
    ''' </summary>
    Public Sub sub_SetColWidth()
        Call sub_ReadXmlStyle()
        For iCol = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(iCol).Width = F_ColWidth(DataGridView1.Columns(iCol).Name)
        Next
        iStyleColCount = 0
        ReDim sStyleColName(0)
        ReDim iStyleColWidth(0)
    End Sub

    ''' <summary>
    ''' A cached width wins over the defaults only when it is non-zero, since a stored 0 is treated
    ''' as not found.
    ''' </summary>
    Private Function F_ColWidth(ByVal sColName As String) As Integer
        Dim iReturn As Integer = 0

        If (iStyleColCount > 0) Then
            For iCnt = 0 To iStyleColCount - 1
                If (sStyleColName(iCnt) = sColName) Then
                    iReturn = iStyleColWidth(iCnt)
                    ' Setting the loop variable to its last value makes Next end the loop, so the
                    ' first matching name is used.
                    iCnt = iStyleColCount - 1
                End If
            Next
        End If

        If (iReturn = 0) Then
            Select Case sColName
                Case "PDF", "印刷"
                    iReturn = 35
                Case "No."
                    iReturn = 42
                Case "文献番号"
                    iReturn = 100
                Case "発明の名称", "?_発明等の名称"
                    iReturn = 200
                Case "出願人or権利者"
                    iReturn = 100
                Case "出願日", "登録日", _
                    "公開日", "公開・公表日", _
                    "?_出願日(受理)", "?_出願日", "?_公開・公表日", "?_登録日"
                    iReturn = 70
                Case "登録番号", "公開番号", "公開・公表番号", "出願番号"
                    iReturn = 100
                Case "IPC", "FI", "FT"
                    iReturn = 100
                Case "ファミリ取得全部", "ファミリ日本", "ファミリ他"
                    iReturn = 100
                Case "ファミリ取得ボタン", "ファミリ取得結果"
                    iReturn = STATE50_Save
                Case "#_ユーザメモ"
                    iReturn = 100
                Case "#_ユーザチェック"
                    iReturn = STATE50_Save
                ' Columns matched by no explicit name are sized by prefix checks in order, then by
                ' a contained 日. For example, "チェック2" gets 50 and "更新日" gets 70. Anything else
                ' gets 100.
                Case Else
                    If (Mid(sColName, 1, Len("チェック")) = "チェック") Then
                        iReturn = STATE50_Save
                    ElseIf (Mid(sColName, 1, Len("要否")) = "要否") Then
                        iReturn = STATE50_Save
                    ElseIf (Mid(sColName, 1, Len("コード")) = "コード") Then
                        iReturn = STATE50_Save
                    ElseIf (Mid(sColName, 1, Len("メモ")) = "メモ") Then
                        iReturn = 100
                    ElseIf (Mid(sColName, 1, Len("フィルタ結果")) = "フィルタ結果") Then
                        iReturn = STATE50_Save
                    ElseIf (InStr(sColName, "日") > 0) Then
                        iReturn = 70
                    Else
                        iReturn = 100
                    End If
            End Select
        End If

        Return iReturn
    End Function

    Private Sub sub_ReadXmlStyle()
        Dim objXML As New System.Xml.XmlDocument()
        ' With no resolver, Load does not fetch external DTDs or entities referenced by style.xml.
        objXML.XmlResolver = Nothing

        If (System.IO.File.Exists(sGazDirSys & "\style.xml")) Then
            Try
                objXML.Load(sGazDirSys & "\style.xml")
                ' ColCount is converted implicitly to Integer. Columns are then looked up by id 1
                ' to ColCount. A missing node or non-numeric text throws and lands in the Catch,
                ' which empties the cache.
                iStyleColCount = objXML.SelectSingleNode("/GAZ/ColCount").InnerText
                ReDim sStyleColName(iStyleColCount - 1)
                ReDim iStyleColWidth(iStyleColCount - 1)
                For iCnt As Integer = 0 To iStyleColCount - 1
                    sStyleColName(iCnt) = objXML.SelectSingleNode("/GAZ/Col[@id=" & (iCnt + 1).ToString & "]/Name").InnerText
                    iStyleColWidth(iCnt) = objXML.SelectSingleNode("/GAZ/Col[@id=" & (iCnt + 1).ToString & "]/Width").InnerText
                Next
            Catch ex As Exception
                iStyleColCount = 0
                ReDim sStyleColName(0)
                ReDim iStyleColWidth(0)
            End Try
        Else
            iStyleColCount = 0
            ReDim sStyleColName(0)
            ReDim iStyleColWidth(0)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the style cache from visible, named grid columns in grid order and writes it as XML
    ''' to sFileSave.
    ''' </summary>
    Public Sub sub_SaveXmlStyle(ByVal sFileSave As String)
        Dim objXML As New System.Xml.XmlDocument()

        iStyleColCount = 0
        ReDim sStyleColName(0)
        ReDim iStyleColWidth(0)


        For iCnt = 0 To DataGridView1.ColumnCount - 1
            If (DataGridView1.Columns(iCnt).Name <> "" And Not (DataGridView1.Columns(iCnt).Name Is Nothing) And (DataGridView1.Columns(iCnt).Visible)) Then
                ReDim Preserve sStyleColName(iStyleColCount)
                ReDim Preserve iStyleColWidth(iStyleColCount)
                iStyleColWidth(iStyleColCount) = DataGridView1.Columns(iCnt).Width
                sStyleColName(iStyleColCount) = fXml_TextToXml(DataGridView1.Columns(iCnt).Name)
                iStyleColCount = iStyleColCount + 1
            End If
        Next
        Dim builder_Tweet As New System.Text.StringBuilder
        builder_Tweet.Append("<?xml version=""1.0"" encoding=""SJIS""?>" & vbNewLine)
        builder_Tweet.Append("<GAZ>" & vbNewLine)
        builder_Tweet.Append(" <Version>1.0</Version>" & vbNewLine)
        ' Str puts a leading space before non-negative numbers, so a count of 3 is written as "
        ' 3". The XPath id test in sub_ReadXmlStyle compares numerically, so such ids still match.
        builder_Tweet.Append(" <ColCount>" & Str(iStyleColCount) & "</ColCount>" & vbNewLine)
        If (iStyleColCount > 0) Then
            For iCnt = 0 To iStyleColCount - 1
                builder_Tweet.Append(" <Col id=""" & Str(iCnt + 1) & """>" & vbNewLine)
                builder_Tweet.Append("   <Name>" & sStyleColName(iCnt) & "</Name>" & vbNewLine)
                builder_Tweet.Append("   <Width>" & iStyleColWidth(iCnt) & "</Width>" & vbNewLine)
                builder_Tweet.Append(" </Col>" & vbNewLine)
            Next
        End If
        builder_Tweet.Append("</GAZ>" & vbNewLine)
        Try
            ' LoadXml parses the built text before saving, so a name that breaks the markup fails
            ' there and reaches the general Catch. A write-permission failure gets its own
            ' message.
            objXML.LoadXml(builder_Tweet.ToString)
            objXML.Save(sFileSave)
        Catch ex As System.UnauthorizedAccessException
            MsgBox("CD/DVD上のため、リストの列幅記録ができませんでした")
        Catch ex As Exception
            MsgBox("異常が発生したため、リストの列幅記録ができませんでした")
        End Try
    End Sub


    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        bMouseButtonFlag = False
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        pntMouseButton = e.Location
        bMouseButtonFlag = True
    End Sub

    Private Sub PictureBox1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        ' Hover focus switching is active only while bFocus_HoverChange is set. PictureBox1
        ' selects target 2.
        If (bFocus_HoverChange) Then
            subCntr_SetFocus(2)
        End If
    End Sub

    ''' <summary>
    ''' Forwards the grid's click event to DataGridView1_CellMouseClick.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick_dummy(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        DataGridView1_CellMouseClick(sender, e)
    End Sub

    Private Sub DataGridView1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseHover
        If (bFocus_HoverChange) Then
            subCntr_SetFocus(0)
        End If
    End Sub

    Private Sub DataGridView1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseLeave
        If (bFocus_HoverChange) Then
            ' When sCurTxtSort is "pdf", leaving the grid alternates focus targets 2 and 1 twice
            ' and ends on target 1.
            If (sCurTxtSort = "pdf") Then
                subCntr_SetFocus(2)
                subCntr_SetFocus(1)
                subCntr_SetFocus(2)
                subCntr_SetFocus(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the three rich text boxes. Entering any of them selects focus target 1 and stops
    ''' an existing tool tip.
    ''' </summary>
    Private Sub RichTextBox123_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.MouseEnter, RichTextBox2.MouseEnter, RichTextBox3.MouseEnter
        If (bFocus_HoverChange) Then
            subCntr_SetFocus(1)
        End If
        If (bToolTipCreated) Then
            subTxt_ToolTip_Stop()
        End If
    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        If (bToolTipCreated) Then
            subTxt_ToolTip_Stop()
        End If
    End Sub

    ''' <summary>
    ''' Shows the folder in TextBoxDirRoot and keeps exactly one " 【 folder 】" suffix on the title.
    ''' For example, "App 【 C:\a 】" becomes "App 【 C:\b 】" for "C:\b".
    ''' </summary>
    Public Sub subDispWorkFolder(ByVal sFileDir As String)
        TextBoxDirRoot.Text = sFileDir
        If (InStr(Me.Text, " 【 ") > 0) Then
            Me.Text = Mid(Me.Text, 1, InStr(Me.Text, " 【 ") - 1) & " 【 " & sFileDir & " 】"
        Else
            Me.Text = Me.Text & " 【 " & sFileDir & " 】"
        End If
    End Sub

    Public Function fMakeParityCheck() As Integer
        Dim iReturn As Integer = 0
        ' The array has RowCount + 1 slots, but only the first RowCount slots are filled and
        ' passed on with that count.
        Dim aPatNum(DataGridView1.RowCount) As String

        For iNum = 0 To DataGridView1.RowCount - 1
            aPatNum(iNum) = DataGridView1.Rows(iNum).Cells(5).Value
        Next
        iReturn = fParityCheck(aPatNum, DataGridView1.RowCount)
        Return iReturn
    End Function

    ''' <summary>
    ''' XORs every UTF-16 code unit of the first aCnt strings into one value. The result ignores
    ''' order, and two identical strings cancel out. For example, "AB" alone gives 0x41 Xor 0x42 =
    ''' 3. Each of those entries must be a non-null string.
    ''' </summary>
    Public Function fParityCheck(ByRef rPatNum() As String, ByRef aCnt As Integer) As Integer
        Dim iReturn As Integer = 0
        Dim iStr As Integer
        Dim iCode As Integer
        Dim iAscAry As Integer

        For iAscAry = 0 To aCnt - 1
            iCode = 0
            For iStr = 1 To rPatNum(iAscAry).Length
                iCode = iCode Xor AscW(Mid(rPatNum(iAscAry), iStr, 1))
            Next
            iReturn = iReturn Xor iCode
        Next
        Return iReturn
    End Function

End Class
