' Keeps marked ranges of the main form's text and paints them as background colors in
' oForm1.RichTextBox1; each mark is a start, length, color kind and comment, held in oMarkedData
' with iMarkedCount as its size, and at most 30 can be added here. The marks are listed in
' DataGridView73, and the current one is previewed in RichTextBox71. subForm7_Init must run first,
' because every method reaches the main form through oForm1. Showing the form loads the marks from
' a Shift_JIS XML file named after the current row of the main form's grid. Each add, delete,
' range change or color-kind change then clears or paints the affected characters, re-sorts the
' array by start, refreshes the grid and writes that file again; iCurrentRow ties the grid, the
' preview and these commands together.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class Form7Marker
    ''' <summary>
    ''' 0 until the form is first shown, 1 while Form7_Shown or subSetList_DataGridView73 refills
    ''' the grid, and 2 otherwise; DataGridView73_MouseClick acts only at 2, so clicks during a
    ''' refill do not move iCurrentRow.
    ''' </summary>
    Public iModeDataGridView73 As Integer = 0
    ''' <summary>
    ''' Stores the main form that every other method reads and writes through, so it has to be
    ''' called before the form is shown.
    ''' </summary>
    Public Sub subForm7_Init(ByRef aForm1 As Form1)
        oForm1 = aForm1
    End Sub

    ''' <summary>
    ''' Reads only the shared count, so it reports true as soon as one mark is held, whether or not
    ''' the form has been shown.
    ''' </summary>
    Public Function fIsExistMark() As Boolean
        If iMarkedCount > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' On the first call it only shows the form, and Form7_Shown does the loading and selecting. On
    ''' later calls it looks up the mark under the last mouse point in the main box and makes that
    ''' mark the current row.
    ''' </summary>
    Public Sub subShowForm7()
        If Me.Visible = False Then
            bIsRegisting = False
            Me.Show()
        Else
            ' GetCharIndexFromPosition turns pMousePoint into a character index; a length of 0
            ' makes fCheckMarkedDataArea test that single position.
            Dim iStart As Integer = fCheckMarkedDataArea(oForm1.RichTextBox1.GetCharIndexFromPosition(oForm1.pMousePoint), 0)
            If 0 <= iStart Then
                iCurrentRow = iStart
                subSetText_RichTextBox71()
                DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, iStart)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the form is hidden, it sets bIsRegisting so that Form7_Shown registers the selection
    ''' after loading the file. When the form is visible, it requires a selection and then checks
    ''' the mouse position against existing marks before adding.
    ''' </summary>
    Public Sub subRegistForm7()
        If Me.Visible = False Then
            bIsRegisting = True
            Me.Show()
        Else
            If oForm1.RichTextBox1.SelectionLength <= 0 Then
                ' The form is minimized while the message box is up and restored afterwards, the
                ' same pattern used for the other messages here.
                Me.WindowState = FormWindowState.Minimized
                MsgBox("全文の文字列を選択後にメニューの新規登録を押してください")
                Me.WindowState = FormWindowState.Normal
            Else
                ' This tests only the character under the mouse; subAddMarker repeats the test
                ' against the whole selection and refuses any overlap there.
                Dim iStart As Integer = fCheckMarkedDataArea(oForm1.RichTextBox1.GetCharIndexFromPosition(oForm1.pMousePoint), 0)
                If 0 <= iStart Then
                    Me.WindowState = FormWindowState.Minimized
                    MsgBox("既に登録されています")
                    Me.WindowState = FormWindowState.Normal
                    iCurrentRow = iStart
                    subSetText_RichTextBox71()
                    DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, iStart)
                Else
                    If 0 < oForm1.RichTextBox1.SelectionLength Then
                        ' The handler is called directly with vbNull as sender; it reads neither
                        ' argument.
                        Call Btn_M1_reg_Click(vbNull, Nothing)
                    End If
                    If Me.WindowState = FormWindowState.Minimized Then
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: hide the find dialog, let Form1 redraw, set mode 1, place the window,
    ''' load the marks, fill the grid and preview, select row 0, set mode 2, and finally either
    ''' register a pending selection or jump to the mark under the mouse.
    ''' </summary>
    Private Sub Form7_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DialogFindWord.IsHandleCreated = True Then
            If DialogFindWord.Visible = True Then
                DialogFindWord.Hide()
            End If
        End If
        oForm1.subReDrawRich1Colored2Mark()
        oForm1.subFindWord_Reset()
        iModeDataGridView73 = 1
        ' Places the top-left corner at the screen position of SplitContainer1, offset across by
        ' SplitContainer2's splitter distance and down by SplitContainer1's.
        Me.Location = New Point(oForm1.PointToScreen(oForm1.SplitContainer1.Location).X + oForm1.SplitContainer2.SplitterDistance + oForm1.SplitContainer2.Location.X, _
                                oForm1.PointToScreen(oForm1.SplitContainer1.Location).Y + oForm1.SplitContainer1.SplitterDistance + oForm1.SplitContainer1.Location.Y)
        ' The width uses this form's SplitContainer1.SplitterDistance as it stands before the next
        ' line sets it to 275.
        Me.Width = Btn_Reg1.Width + Btn_ChgSelection.Width + SplitContainer1.SplitterDistance + oForm1.RichTextBox1.Width + 20
        SplitContainer1.SplitterDistance = 275

        ' The file replaces oMarkedData and iMarkedCount, but it is opened only when the count is
        ' already 1 or more.
        If 1 <= iMarkedCount Then
            Dim sName As String
            ' Cells(5) of the current row in Form1's grid gives the base name, so the path is
            ' sGazDirTxt & name & ".mxml"; every save below builds the path the same way.
            sName = oForm1.DataGridView1.Rows.Item(oForm1.DataGridView1.CurrentCell.RowIndex).Cells(5).Value
            subReadMarkedDataXml(oForm1.sGazDirTxt & sName & ".mxml")
            iCurrentRow = 0
        End If
        LabelColor1.BackColor = oMarkerPenColor(0)
        LabelColor2.BackColor = oMarkerPenColor(1)
        LabelColor3.BackColor = oMarkerPenColor(2)
        Call subSetList_DataGridView73()
        Call subSetText_RichTextBox71()
        If 0 < iMarkedCount Then
            DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, 0)
            iCurrentRow = 0
        End If
        iModeDataGridView73 = 2
        ' The flag is set only by subRegistForm7 while the form was hidden, and it is cleared here
        ' so that a later Shown event does not register again.
        If bIsRegisting = True Then
            bIsRegisting = False
            If 0 < oForm1.RichTextBox1.SelectionLength Then
                ' Unlike the mouse-position tests, this one checks the whole selection for overlap
                ' with an existing mark.
                Dim iStart As Integer = fCheckMarkedDataArea(oForm1.RichTextBox1.SelectionStart, oForm1.RichTextBox1.SelectionLength)
                If 0 <= iStart Then
                    iCurrentRow = iStart
                    subSetText_RichTextBox71()
                    DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, iCurrentRow)
                    MsgBox("既に登録されています")
                Else
                    If 0 < oForm1.RichTextBox1.SelectionLength Then
                        Me.WindowState = FormWindowState.Minimized
                        Call Btn_M1_reg_Click(vbNull, Nothing)
                    End If
                End If
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                End If
            End If
        Else
            Dim iStart As Integer = fCheckMarkedDataArea(oForm1.RichTextBox1.GetCharIndexFromPosition(oForm1.pMousePoint), 0)
            If 0 <= iStart Then
                iCurrentRow = iStart
                subSetText_RichTextBox71()
                DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, iCurrentRow)

            End If
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Always registers with color kind 0. subAddMarker paints, sorts and saves; after that,
    ''' Form1's highlight redraw and subDrawAllMark repaint everything, and the caret moves to the
    ''' current mark's start.
    ''' </summary>
    Private Sub Btn_M1_reg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Reg1.Click
        If oForm1.RichTextBox1.SelectionLength = 0 Then
            MsgBox("全文からテキスト選択して下さい")
            Exit Sub
        End If
        Call subAddMarker(0)
        Call subSetList_DataGridView73()
        Call subSetText_RichTextBox71()
        oForm1.subReDrawRich1Colored1HighLight()
        subDrawAllMark()
        oForm1.subStoreRich1Colored2Mark()

        ' subAddMarker sets iCurrentRow to the new mark's sorted row. If the add was refused,
        ' iCurrentRow keeps its earlier value.
        oForm1.RichTextBox1.SelectionStart = oMarkedData(iCurrentRow).iStart
        oForm1.RichTextBox1.SelectionLength = 0
        oForm1.RichTextBox1.ScrollToCaret()
        oForm1.RichTextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sizes the grid to the count and fills each row from the main text. The kind column shows "色"
    ''' plus kind+1, so kind 0 shows as 色1. Entries with a negative start get blank cells.
    ''' </summary>
    Public Sub subSetList_DataGridView73()
        Dim i As Integer
        iModeDataGridView73 = 1
        DataGridView73.RowCount = iMarkedCount
        For i = 0 To iMarkedCount - 1
            If 0 <= oMarkedData(i).iStart Then
                ' Mid is 1-based, so a mark with start 10 and length 5 shows the characters at
                ' zero-based indexes 10 to 14.
                DataGridView73.Item(COL_TEXT, i).Value = Mid(oForm1.RichTextBox1.Text, oMarkedData(i).iStart + 1, oMarkedData(i).iLen)
                DataGridView73.Item(COL_KIND, i).Value = "色" & (oMarkedData(i).iColorKind + 1)
            Else
                DataGridView73.Item(COL_TEXT, i).Value = ""
                DataGridView73.Item(COL_KIND, i).Value = ""
            End If
        Next
        iModeDataGridView73 = 2
    End Sub

    ''' <summary>
    ''' Grows the array by one and keeps its contents; with a count of 2, the count becomes 3 and
    ''' index 2 is returned. At 30 marks it returns -1 and changes nothing.
    ''' </summary>
    Private Function fMarkedDataAdd() As Integer
        Dim iRtn As Integer
        If iMarkedCount < 30 Then
            iMarkedCount = iMarkedCount + 1
            iRtn = iMarkedCount - 1
            ReDim Preserve oMarkedData(iMarkedCount - 1)
        Else
            iRtn = -1
        End If
        Return iRtn
    End Function

    ''' <summary>
    ''' A selection sort by ascending iStart. An entry with a negative start is never taken as the
    ''' minimum and is displaced by any valid entry, so deleted entries end up last. For starts {-1,
    ''' 30, 10}, pass 0 picks 10 and pass 1 keeps 30, giving {10, 30, -1}; subDelMarker relies on
    ''' this to drop the last slot.
    ''' </summary>
    Private Sub subMarkerDataSort()
        Dim iMin As Integer, i As Integer, j As Integer
        Dim iTmpStart As Long
        Dim iTmpLen As Long
        Dim iTmpKind As Long
        Dim sTmpComment As String
        For i = 0 To iMarkedCount - 1 - 1
            iMin = i
            For j = i + 1 To iMarkedCount - 1
                If 0 <= oMarkedData(j).iStart Then
                    If oMarkedData(iMin).iStart < 0 Then
                        iMin = j
                    Else
                        If oMarkedData(j).iStart < oMarkedData(iMin).iStart Then
                            iMin = j
                        End If
                    End If
                End If
            Next
            ' The four fields are swapped one by one through the temporaries, so any field added
            ' to the mark record would also need a swap here.
            If iMin <> i Then
                iTmpStart = oMarkedData(i).iStart
                iTmpLen = oMarkedData(i).iLen
                iTmpKind = oMarkedData(i).iColorKind
                sTmpComment = oMarkedData(i).sComment
                oMarkedData(i).iStart = oMarkedData(iMin).iStart
                oMarkedData(i).iLen = oMarkedData(iMin).iLen
                oMarkedData(i).iColorKind = oMarkedData(iMin).iColorKind
                oMarkedData(i).sComment = oMarkedData(iMin).sComment
                oMarkedData(iMin).iStart = iTmpStart
                oMarkedData(iMin).iLen = iTmpLen
                oMarkedData(iMin).iColorKind = iTmpKind
                oMarkedData(iMin).sComment = sTmpComment
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the first mark that overlaps the range iArgPos to iArgPos+iArgLen, or
    ''' -1. Both ends are inclusive, so touching counts: a mark at 10 with length 5 matches
    ''' positions 10 to 15. With iArgLen 0 it tests a single position. Setting i to the last index
    ''' ends the loop at the first hit. The mark iArgSkip, if given, is left out.
    ''' </summary>
    Public Function fCheckMarkedDataArea(ByVal iArgPos As Long, ByVal iArgLen As Long, Optional ByVal iArgSkip As Integer = -1) As Integer
        Dim iRtn As Integer = -1
        Dim i As Integer
        For i = 0 To iMarkedCount - 1
            ' A mark matches in four cases: the range start lies inside it, the range end lies
            ' inside it, its start lies inside the range, or its end lies inside the range. For
            ' example, a mark at 10 with length 5 and a range at 3 with length 7 match through the
            ' second test, because the range end 10 falls within 10 to 15. Btn_ChgSelection_Click
            ' passes the mark being edited as iArgSkip so that it does not match itself.
            If i = iArgSkip Then
            ElseIf oMarkedData(i).iStart <= iArgPos And iArgPos <= oMarkedData(i).iStart + oMarkedData(i).iLen Then
                iRtn = i
                i = iMarkedCount - 1
            ElseIf oMarkedData(i).iStart <= iArgPos + iArgLen And iArgPos + iArgLen <= oMarkedData(i).iStart + oMarkedData(i).iLen Then
                iRtn = i
                i = iMarkedCount - 1
            ElseIf iArgPos <= oMarkedData(i).iStart And oMarkedData(i).iStart <= iArgPos + iArgLen Then
                iRtn = i
                i = iMarkedCount - 1
            ElseIf iArgPos <= oMarkedData(i).iStart + oMarkedData(i).iLen And oMarkedData(i).iStart + oMarkedData(i).iLen <= iArgPos + iArgLen Then
                iRtn = i
                i = iMarkedCount - 1
            End If
        Next
        Return iRtn
    End Function

    ''' <summary>
    ''' Paints every mark again and then puts the main box's selection back, because painting moves
    ''' the selection one character at a time. It does nothing if oForm1 has not been set.
    ''' </summary>
    Public Sub subDrawAllMark()
        If oForm1 IsNot Nothing Then
            Dim i As Integer
            Dim iCurrentStart As Integer = oForm1.RichTextBox1.SelectionStart
            Dim iCurrentLength As Integer = oForm1.RichTextBox1.SelectionLength
            For i = 0 To iMarkedCount - 1
                Call subPaintOneMark_Form1(oMarkedData(i).iStart, oMarkedData(i).iLen, oMarkedData(i).iColorKind)
            Next
            oForm1.RichTextBox1.SelectionStart = iCurrentStart
            oForm1.RichTextBox1.SelectionLength = iCurrentLength
        End If
    End Sub

    ''' <summary>
    ''' Selects each character of the range in turn and gives it the kind's pen color, but only
    ''' where both the background and the text color still equal the box defaults, so characters
    ''' already colored by something else are kept. A negative start paints nothing. The ByRef
    ''' arguments are only read, and the caller's selection is restored at the end.
    ''' </summary>
    Private Sub subPaintOneMark_Form1(ByRef iArgStart As Long, ByRef iArgLength As Long, ByRef iArgKind As Integer)
        Dim iCurrentStart As Integer = oForm1.RichTextBox1.SelectionStart
        Dim iCurrentLength As Integer = oForm1.RichTextBox1.SelectionLength
        If 0 <= iArgStart Then
            Dim i As Long
            For i = 0 To iArgLength - 1
                oForm1.RichTextBox1.SelectionStart = iArgStart + i
                oForm1.RichTextBox1.SelectionLength = 1
                ' Comparison goes through fIsSameRGBColor, so colors that differ only in alpha, or
                ' in being a named color, still count as equal.
                If fIsSameRGBColor(oForm1.RichTextBox1.SelectionBackColor, oForm1.RichTextBox1.BackColor) = True And _
                   fIsSameRGBColor(oForm1.RichTextBox1.SelectionColor, oForm1.RichTextBox1.ForeColor) = True Then
                    oForm1.RichTextBox1.SelectionBackColor = fIdToColor(iArgKind)
                End If
            Next
        End If
        oForm1.RichTextBox1.SelectionStart = iCurrentStart
        oForm1.RichTextBox1.SelectionLength = iCurrentLength
    End Sub
    ''' <summary>
    ''' The reverse of painting: resets a character to the box's back color only if its background
    ''' equals the kind's current pen color and its text is in the default color. For this reason it
    ''' must run before a mark's kind, range or pen color changes, and the callers order their steps
    ''' that way.
    ''' </summary>
    Private Sub subPaintClearOneMark_Form1(ByRef iArgStart As Long, ByRef iArgLength As Long, ByRef iArgKind As Integer)
        Dim iCurrentStart As Integer = oForm1.RichTextBox1.SelectionStart
        Dim iCurrentLength As Integer = oForm1.RichTextBox1.SelectionLength
        If 0 <= iArgStart Then
            Dim i As Long
            For i = 0 To iArgLength - 1
                Dim oSaveColor As System.Drawing.Color = fIdToColor(iArgKind)
                oForm1.RichTextBox1.SelectionStart = iArgStart + i
                oForm1.RichTextBox1.SelectionLength = 1
                If fIsSameRGBColor(oForm1.RichTextBox1.SelectionBackColor, oSaveColor) = True And _
                   fIsSameRGBColor(oForm1.RichTextBox1.SelectionColor, oForm1.RichTextBox1.ForeColor) = True Then
                    oForm1.RichTextBox1.SelectionBackColor = oForm1.RichTextBox1.BackColor
                End If
            Next
        End If
        oForm1.RichTextBox1.SelectionStart = iCurrentStart
        oForm1.RichTextBox1.SelectionLength = iCurrentLength
    End Sub

    ''' <summary>
    ''' Compares only the R, G and B bytes and ignores alpha and color names.
    ''' </summary>
    Public Function fIsSameRGBColor(ByRef oColor1 As Color, ByRef oColor2 As Color) As Boolean
        If oColor1.R = oColor2.R And oColor1.G = oColor2.G And oColor1.B = oColor2.B Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds the selection as a mark only when it is non-empty, overlaps no existing mark and a slot
    ''' is free. It paints the new mark, sorts, refreshes the grid, finds the new row, flags the
    ''' edit and saves. On overlap or when full, it hides the form, shows a message and shows the
    ''' form again.
    ''' </summary>
    Private Sub subAddMarker(ByVal iArgKind As Integer)
        If oForm1.RichTextBox1.SelectedText <> "" Then
            If fCheckMarkedDataArea(oForm1.RichTextBox1.SelectionStart, oForm1.RichTextBox1.SelectionLength) = -1 Then
                Dim iNewSubsc As Integer = fMarkedDataAdd()
                If iNewSubsc <> -1 Then
                    oMarkedData(iNewSubsc).iStart = oForm1.RichTextBox1.SelectionStart
                    oMarkedData(iNewSubsc).iLen = oForm1.RichTextBox1.SelectionLength
                    oMarkedData(iNewSubsc).iColorKind = iArgKind
                    ' The start is kept because sorting may move the new entry; starts are unique,
                    ' since overlapping marks are refused, so matching on the start finds its new
                    ' row.
                    Dim iTmpStart As Long = oMarkedData(iNewSubsc).iStart
                    Call subPaintOneMark_Form1(oMarkedData(iNewSubsc).iStart, oMarkedData(iNewSubsc).iLen, oMarkedData(iNewSubsc).iColorKind)
                    subMarkerDataSort()
                    Call subSetList_DataGridView73()
                    ' A SelectionLength of 0 leaves only the caret at the start of the former
                    ' selection.
                    oForm1.RichTextBox1.SelectionLength = 0
                    Dim i As Integer
                    For i = 0 To iMarkedCount - 1
                        If oMarkedData(i).iStart = iTmpStart Then
                            DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, i)
                            iCurrentRow = i
                            i = iMarkedCount - 1
                        End If
                    Next
                    bIsMarkEdit = True
                    Dim sName As String = oForm1.DataGridView1.Rows.Item(oForm1.DataGridView1.CurrentCell.RowIndex).Cells(5).Value
                    Call subWriteMarkerXml(oForm1.sGazDirTxt & sName & ".mxml")
                Else
                    Me.Hide()
                    ' The 30 in the message matches the limit in fMarkedDataAdd.
                    MsgBox("登録数オーバー" & vbCrLf & vbCrLf & "登録できるマークは" & 30.ToString & "個までです", MsgBoxStyle.Exclamation, "登録できません")
                    Me.Show()
                End If
            Else
                Me.Hide()
                MsgBox("設定済み範囲" & vbCrLf & vbCrLf & "選択範囲内に既に登録済み範囲が含まれています", MsgBoxStyle.Exclamation, "登録できません")
                Me.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the paint while the kind's color is still known, then sets every field to -1 or empty
    ''' so that the sort moves the entry to the end, and shrinks the array by one to drop it. For
    ''' starts {10, 30, 50}, deleting index 0 gives {-1, 30, 50}, then {30, 50, -1} after the sort,
    ''' and {30, 50} after the shrink.
    ''' </summary>
    Private Sub subDelMarker(ByVal iArgNo As Integer)
        If iMarkedCount = 0 Then
            Exit Sub
        End If
        Call subPaintClearOneMark_Form1(oMarkedData(iArgNo).iStart, oMarkedData(iArgNo).iLen, oMarkedData(iArgNo).iColorKind)
        oMarkedData(iArgNo).iStart = -1
        oMarkedData(iArgNo).iLen = -1
        oMarkedData(iArgNo).iColorKind = -1
        oMarkedData(iArgNo).sComment = ""
        Call subMarkerDataSort()
        iMarkedCount = iMarkedCount - 1
        ReDim Preserve oMarkedData(iMarkedCount - 1)
        ' Keeps the current row in range when the last row was deleted: with 3 marks and
        ' iCurrentRow 2, the count becomes 2 and the row moves to 1. When no marks remain,
        ' iCurrentRow is left as it was.
        If iMarkedCount = iCurrentRow And 0 < iMarkedCount Then
            iCurrentRow = iMarkedCount - 1
            DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, iCurrentRow)
        End If
        Call subSetList_DataGridView73()
        bIsMarkEdit = True
        Dim sName As String = oForm1.DataGridView1.Rows.Item(oForm1.DataGridView1.CurrentCell.RowIndex).Cells(5).Value
        Call subWriteMarkerXml(oForm1.sGazDirTxt & sName & ".mxml")
        oForm1.RichTextBox1.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' The kind is used directly as an index into oMarkerPenColor; this form uses kinds 0 to 2.
    ''' </summary>
    Private Function fIdToColor(ByVal iArgKind As Integer) As System.Drawing.Color
        Return oMarkerPenColor(iArgKind)
    End Function

    ''' <summary>
    ''' Opens a ColorDialog preset to the given color, with iColorOriginalBack as its custom colors.
    ''' It returns the chosen color on OK and the input on cancel, and disposes the dialog in both
    ''' cases.
    ''' </summary>
    Public Function color_SelectedColor(ByVal iArgColor As System.Drawing.Color) As System.Drawing.Color
        Dim dlg As New ColorDialog()
        dlg.Color = iArgColor
        dlg.CustomColors = iColorOriginalBack
        Dim iRtnColor As System.Drawing.Color
        If dlg.ShowDialog() = DialogResult.OK Then
            iRtnColor = dlg.Color
        Else
            iRtnColor = iArgColor
        End If
        dlg.Dispose()
        Return iRtnColor
    End Function

    ''' <summary>
    ''' Reads the whole file as Shift_JIS and parses it with XmlResolver set to Nothing, so external
    ''' resources are not fetched. If /GAZ/Version is at least 1, the array is replaced with one
    ''' entry per /GAZ/Text/Mark/Item. A missing file leaves no marks, and bIsMarkEdit is cleared in
    ''' every case.
    ''' </summary>
    Public Sub subReadMarkedDataXml(ByVal sFileLoad As String)
        If File.Exists(sFileLoad) = True Then
            Dim sDataAll As String
            Dim oDoc As XmlDocument
            Dim oNodeSet As XmlNodeList
            ' -1 means the items were never reached. Once the loop starts, it counts the items
            ' read, so the catch can trim to them: with 5 items and a bad value in the fourth,
            ' iCnt is 3 and three marks are kept. A missing Version node throws before this, so
            ' the count and array stay unchanged.
            Dim iCnt As Integer = -1
            Try
                Dim oTextReader As StreamReader = New StreamReader(sFileLoad, System.Text.Encoding.GetEncoding("SJIS"))
                sDataAll = oTextReader.ReadToEnd()
                oTextReader.Close()
                sDataAll = Replace(sDataAll, vbCrLf, vbLf)
                oDoc = New XmlDocument()
                oDoc.XmlResolver = Nothing
                oDoc.LoadXml(sDataAll)
                ' Val returns 0 for text that is not numeric, so such a version, like any value
                ' below 1, skips loading and leaves the earlier marks in place.
                If 1 <= Val(oDoc.SelectSingleNode("/GAZ/Version").InnerText) Then
                    iCnt = 0
                    oNodeSet = oDoc.SelectNodes("/GAZ/Text/Mark/Item")
                    iMarkedCount = oNodeSet.Count
                    ReDim oMarkedData(iMarkedCount - 1)
                    For Each obj As Object In oNodeSet
                        ' obj is typed Object, so Item and InnerText are late-bound and the text
                        ' is converted to numbers implicitly; a missing child element or
                        ' non-numeric text throws into the catch.
                        oMarkedData(iCnt).iStart = obj.Item("start").InnerText
                        oMarkedData(iCnt).iLen = obj.Item("len").InnerText
                        oMarkedData(iCnt).iColorKind = obj.Item("kind").InnerText
                        oMarkedData(iCnt).sComment = obj.Item("comment").InnerText
                        iCnt = iCnt + 1
                    Next
                End If
            Catch ex As Exception
                sDataAll = ""
                If 0 <= iCnt Then
                    iMarkedCount = iCnt
                    ReDim Preserve oMarkedData(iCnt - 1)
                End If
                MsgBox("例外エラー：ファイルの読み込みに失敗しました。再度、読み直しで可能な場合もあります。(競合)", MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)
            End Try
        Else
            iMarkedCount = 0
            ReDim oMarkedData(-1)
        End If
        ' Memory now matches the file, so subWriteMarkerXml will not write until a change sets the
        ' flag again.
        bIsMarkEdit = False
    End Sub
    ''' <summary>
    ''' Writes only when bIsMarkEdit is set. It builds a skeleton document with Version 2, which the
    ''' reader accepts, appends one Item for each entry with a non-negative start and saves to the
    ''' given path. The flag is not reset here, so later calls keep saving.
    ''' </summary>
    Public Sub subWriteMarkerXml(ByVal sFileSave As String)
        Try
            If bIsMarkEdit = True Then
                Dim sDataAll As String = ""
                Dim i As Integer
                Dim oDoc As XmlDocument
                Dim oTextNode As XmlText
                Dim oItemNode As XmlElement
                Dim oChildNode As XmlElement
                Dim oTextElement As XmlElement

                ' XmlDocument.Save writes the file in the encoding named in this declaration,
                ' which matches the Shift_JIS used by the reader.
                sDataAll &= "<?xml version=""1.0"" encoding=""SJIS""?>" & vbCrLf
                sDataAll &= "<GAZ>" & vbCrLf
                sDataAll &= " <Version>2</Version>" & vbCrLf
                sDataAll &= " <Sort>Mark</Sort>" & vbCrLf
                sDataAll &= " <Text>" & vbCrLf
                sDataAll &= "  <Mark>" & vbCrLf
                sDataAll &= "  </Mark>" & vbCrLf
                sDataAll &= " </Text>" & vbCrLf
                sDataAll &= "</GAZ>" & vbCrLf
                oDoc = New XmlDocument()
                oDoc.LoadXml(sDataAll)
                For i = 0 To iMarkedCount - 1
                    If 0 <= oMarkedData(i).iStart Then
                        'XMLタグの書き込み
                        oTextNode = oDoc.CreateTextNode(oMarkedData(i).iStart.ToString())
                        oItemNode = oDoc.CreateElement("Item")
                        oTextElement = oDoc.CreateElement("start")
                        oTextElement.AppendChild(oTextNode)
                        oItemNode.AppendChild(oTextElement)
                        oTextNode = oDoc.CreateTextNode(oMarkedData(i).iLen.ToString())
                        oTextElement = oDoc.CreateElement("len")
                        oTextElement.AppendChild(oTextNode)
                        oItemNode.AppendChild(oTextElement)
                        oTextNode = oDoc.CreateTextNode(oMarkedData(i).iColorKind.ToString())
                        oTextElement = oDoc.CreateElement("kind")
                        oTextElement.AppendChild(oTextNode)
                        oItemNode.AppendChild(oTextElement)
                        oTextNode = oDoc.CreateTextNode(oMarkedData(i).sComment)
                        oTextElement = oDoc.CreateElement("comment")
                        oTextElement.AppendChild(oTextNode)
                        oItemNode.AppendChild(oTextElement)
                        ' The id is the array index at save time; the reader does not use it.
                        oItemNode.SetAttribute("id", Trim(i.ToString))
                        ' The skeleton has exactly one Mark element, so this lookup returns the
                        ' same node on every pass.
                        oChildNode = oDoc.SelectSingleNode("/GAZ/Text/Mark")
                        oChildNode.AppendChild(oItemNode)
                    End If
                Next
                oDoc.Save(sFileSave)
            End If
        Catch ex As UnauthorizedAccessException
            MsgBox("CD/DVD上のため、リストの列幅記録ができませんでした")
        Catch ex As Exception
            MsgBox("ハイライトのデータ保存ができませんでした")
        End Try
    End Sub

    ''' <summary>
    ''' With no current cell it empties the preview. Otherwise, in mode 2, it makes the clicked row
    ''' current, shows its text and moves the main box's caret to the mark's start, scrolling it
    ''' into view.
    ''' </summary>
    Private Sub DataGridView73_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView73.MouseClick
        If DataGridView73.CurrentCell Is Nothing Then
            RichTextBox71.Text = ""
        Else
            If iModeDataGridView73 = 2 Then
                iCurrentRow = DataGridView73.CurrentCell.RowIndex
                subSetText_RichTextBox71()
                oForm1.RichTextBox1.SelectionStart = oMarkedData(iCurrentRow).iStart
                oForm1.RichTextBox1.SelectionLength = 0
                oForm1.RichTextBox1.ScrollToCaret()
                oForm1.RichTextBox1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the current mark's text with default colors and with the main box's font size on the
    ''' preview's font family, then collapses the selection to the start. The preview is empty when
    ''' there is no current row or no mark.
    ''' </summary>
    Public Sub subSetText_RichTextBox71()
        If iCurrentRow < 0 Then
            RichTextBox71.Text = ""
            Exit Sub
        End If
        If iMarkedCount <= 0 Then
            RichTextBox71.Text = ""
            Exit Sub
        End If
        RichTextBox71.Text = Mid(oForm1.RichTextBox1.Text, oMarkedData(iCurrentRow).iStart + 1, oMarkedData(iCurrentRow).iLen)
        RichTextBox71.SelectAll()
        RichTextBox71.SelectionColor = RichTextBox71.ForeColor
        RichTextBox71.SelectionBackColor = RichTextBox71.BackColor
        ' A new Font is created on each call from the preview's family and the main box's size.
        RichTextBox71.SelectionFont = New System.Drawing.Font(RichTextBox71.Font.FontFamily, oForm1.RichTextBox1.Font.Size)
        RichTextBox71.SelectionStart = 0
        RichTextBox71.SelectionLength = 0
    End Sub

    Private Sub RichTextBox71_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox71.HandleCreated
        ' Turning AutoWordSelection off lets a drag in the preview select by character instead of
        ' snapping to whole words.
        RichTextBox71.AutoWordSelection = False
    End Sub

    ''' <summary>
    ''' Applies the preview text as the current mark's new range. If the length differs from the
    ''' mark's, the first occurrence of that text in the main text becomes the range, provided no
    ''' other mark overlaps it. An edit of the same length only shows usage help. On success it
    ''' repaints, sorts, reselects the row by its new start and saves.
    ''' </summary>
    Private Sub Btn_ChgSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ChgSelection.Click
        Dim sMainText As String
        Dim iStartPos As Long = -1
        Dim iLen As Long
        If 0 <> iMarkedCount Then
            If RichTextBox71.TextLength <> oMarkedData(iCurrentRow).iLen Then
                ' Drops one trailing line feed, for example one left by pressing Enter at the end
                ' of the preview.
                If RichTextBox71.TextLength >= Len(vbLf) Then
                    If Mid(RichTextBox71.Text, RichTextBox71.TextLength - Len(vbLf) + 1, Len(vbLf)) = vbLf Then
                        RichTextBox71.Text = Mid(RichTextBox71.Text, 1, RichTextBox71.TextLength - Len(vbLf))
                    End If
                End If
                sMainText = oForm1.RichTextBox1.Text
                ' InStr is 1-based and returns 0 when the text is not found.
                iStartPos = InStr(sMainText, RichTextBox71.Text)
                iLen = Len(RichTextBox71.Text)
                If iStartPos = 0 Then
                    MsgBox("該当箇所がありません。選択し直してください。")
                    subSetText_RichTextBox71()
                    iStartPos = -1
                Else
                    ' The two iStart terms cancel, so this is simply InStr's result minus 1 as a
                    ' zero-based start; a result of 25 becomes 24.
                    iStartPos = oMarkedData(iCurrentRow).iStart + iStartPos - 1 - oMarkedData(iCurrentRow).iStart
                    ' The tail starts at the last character of the found text; for start 24 and
                    ' length 5 it starts at index 28. Any further occurrence in it only triggers
                    ' the notice that the first one was used.
                    Dim sTemp As String = Mid(oForm1.RichTextBox1.Text, iStartPos + iLen)
                    If 0 < InStr(sTemp, RichTextBox71.Text) Then
                        MsgBox("複数の該当箇所のうち、１個目を選択しました。確認してください。")
                    End If
                    ' The mark being changed is skipped, so it cannot block its own new range.
                    If fCheckMarkedDataArea(iStartPos, iLen, iCurrentRow) <> -1 Then
                        MsgBox("既に登録されています")
                        iStartPos = -1
                        subSetText_RichTextBox71()
                    End If
                End If
            Else
                MsgBox("使い方:" & vbCrLf & _
                       "　マーク範囲の変更は" & vbCrLf & _
                       "　右上のテキストボックスに直接、文字列を追加・削除し" & vbCrLf & _
                       "　「変更」ボタンを押す")
                sMainText = Mid(oForm1.RichTextBox1.Text, oMarkedData(iCurrentRow).iStart + 1, oMarkedData(iCurrentRow).iLen)
                iStartPos = -1
                iLen = 0
            End If
        End If
        ' iStartPos stays -1 when there are no marks, when nothing was changed or when a check
        ' failed, so only a found range that overlaps no other mark reaches this block.
        If 0 <= iStartPos Then
            ' Clears the old paint while the old start, length and kind are still stored.
            Call subPaintClearOneMark_Form1(oMarkedData(iCurrentRow).iStart, oMarkedData(iCurrentRow).iLen, oMarkedData(iCurrentRow).iColorKind)
            oMarkedData(iCurrentRow).iStart = iStartPos
            oMarkedData(iCurrentRow).iLen = iLen
            bIsMarkEdit = True
            Call subPaintOneMark_Form1(oMarkedData(iCurrentRow).iStart, oMarkedData(iCurrentRow).iLen, oMarkedData(iCurrentRow).iColorKind)
            Call subMarkerDataSort()
            Call subSetList_DataGridView73()
            oForm1.RichTextBox1.SelectionLength = 0
            Dim i As Integer
            For i = 0 To iMarkedCount - 1
                ' Starts are unique among marks, so the new start finds the edited mark's row
                ' after sorting.
                If oMarkedData(i).iStart = iStartPos Then
                    DataGridView73.CurrentCell = DataGridView73.Item(COL_TEXT, i)
                    iCurrentRow = i
                    i = iMarkedCount - 1
                End If
            Next
            Dim sName As String = oForm1.DataGridView1.Rows.Item(oForm1.DataGridView1.CurrentCell.RowIndex).Cells(5).Value
            Call subWriteMarkerXml(oForm1.sGazDirTxt & sName & ".mxml")

            subSetText_RichTextBox71()
            ' Column 0 is COL_TEXT; this sets that cell again from the new range.
            DataGridView73.Item(0, iCurrentRow).Value = Mid(oForm1.RichTextBox1.Text, oMarkedData(iCurrentRow).iStart + 1, oMarkedData(iCurrentRow).iLen)
            subDrawAllMark()
            oForm1.subStoreRich1Colored2Mark()
            oForm1.RichTextBox1.SelectionStart = oMarkedData(iCurrentRow).iStart
            oForm1.RichTextBox1.SelectionLength = 0
            oForm1.RichTextBox1.ScrollToCaret()
            oForm1.RichTextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when a cell in the text column is selected, and deletes the mark at iCurrentRow,
    ''' which the click handler and the add and change paths keep in line with the grid. Form1's
    ''' redraw comes before the delete and its store call after it.
    ''' </summary>
    Private Sub Button1_MarkDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_DelItem.Click
        If DataGridView73.CurrentCell Is Nothing Then
            Exit Sub
        End If
        ' And evaluates both sides, but CurrentCell has already been checked for Nothing above.
        If 0 <= DataGridView73.CurrentCell.RowIndex And DataGridView73.CurrentCell.ColumnIndex = 0 Then
            oForm1.subReDrawRich1Colored2Mark()
            Call subDelMarker(iCurrentRow)
            Call subSetText_RichTextBox71()
            oForm1.subStoreRich1Colored2Mark()
        Else
            MsgBox("表中から削除行の「マークした部分」を選択して下さい")

        End If
    End Sub

    ''' <summary>
    ''' Widens the preview text to the union of the main box's selection and the current mark,
    ''' without changing the mark itself; Btn_ChgSelection_Click applies it. For a mark at 20 with
    ''' length 10 and a selection at 15 with length 8, the text covers 15 to 29.
    ''' </summary>
    Private Sub menu_貼り付け_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 貼り付けToolStripMenuItem.Click
        If oForm1.RichTextBox1.SelectionLength = 0 Then
            MsgBox("追加する範囲を「全文」タグ中から選択して下さい。")
            Exit Sub
        End If
        If iCurrentRow < 0 Or iMarkedCount <= iCurrentRow Then
            Exit Sub
        End If
        If oForm1.RichTextBox1.SelectionStart < oMarkedData(iCurrentRow).iStart Then
            ' When the selection starts before the mark and ends before the mark's end, the length
            ' runs from the selection start to the mark end, here 20 - 15 + 10 = 15. Otherwise the
            ' selection already covers the mark and is used as it is.
            If oForm1.RichTextBox1.SelectionStart + oForm1.RichTextBox1.SelectionLength < oMarkedData(iCurrentRow).iStart + oMarkedData(iCurrentRow).iLen Then
                RichTextBox71.Text = Mid(oForm1.RichTextBox1.Text, oForm1.RichTextBox1.SelectionStart + 1, _
                                    oMarkedData(iCurrentRow).iStart - oForm1.RichTextBox1.SelectionStart + oMarkedData(iCurrentRow).iLen)
            Else
                RichTextBox71.Text = Mid(oForm1.RichTextBox1.Text, oForm1.RichTextBox1.SelectionStart + 1, oForm1.RichTextBox1.SelectionLength)
            End If
        Else
            ' When the selection starts at or after the mark, the range runs from the mark start
            ' to the later of the selection end and the mark end.
            RichTextBox71.Text = Mid(oForm1.RichTextBox1.Text, oMarkedData(iCurrentRow).iStart + 1, Math.Max(oForm1.RichTextBox1.SelectionStart + oForm1.RichTextBox1.SelectionLength, oMarkedData(iCurrentRow).iStart + oMarkedData(iCurrentRow).iLen) - oMarkedData(iCurrentRow).iStart)
        End If
    End Sub

    ''' <summary>
    ''' Trims the preview text at either end only. A selection at the start removes the front part.
    ''' A selection ending within 4 characters of the end cuts everything from its start: with
    ''' length 20, start 12 and length 5, 12 + 4 &gt;= 15 holds, so the first 12 characters remain.
    ''' A selection in the middle is refused.
    ''' </summary>
    Private Sub menu_削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        If 0 < RichTextBox71.SelectionLength Then
            If RichTextBox71.SelectionStart = 0 Then
                RichTextBox71.Text = Mid(RichTextBox71.Text, RichTextBox71.SelectionLength + 1)
            Else
                If RichTextBox71.SelectionStart + 4 >= RichTextBox71.TextLength - RichTextBox71.SelectionLength Then
                    RichTextBox71.Text = Mid(RichTextBox71.Text, 1, RichTextBox71.SelectionStart)
                Else
                    MsgBox("最初か最後を削除して下さい")
                End If
            End If
        Else
            MsgBox("削除する範囲を選択して下さい")
        End If
    End Sub

    ''' <summary>
    ''' Holds the combo editing control only between EditingControlShowing and CellEndEdit; Nothing
    ''' means no combo edit is in progress.
    ''' </summary>
    Private dataGridViewComboBox As DataGridViewComboBoxEditingControl = Nothing

    ' DataGridView の EditingControlShowing イベントハンドラ
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView73.EditingControlShowing
        ' ComboBox コントロール以外の場合は終了
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl = False Then
            Return
        End If

        Dim dataGridView As DataGridView = CType(sender, DataGridView)

        ' 列名が"Column5"以外の場合は終了
        If dataGridView.CurrentCell.OwningColumn.Name <> "Column5" Then
            Return
        End If

        dataGridViewComboBox = CType(e.Control, DataGridViewComboBoxEditingControl)


        ' イベントハンドラ追加
        ' ※重複して追加しないように SelectedIndexChanged イベントハンドラを CellEndEdit イベントハンドラで削除している
        AddHandler dataGridViewComboBox.SelectedIndexChanged, AddressOf subDataGridViewComboBox_SelectedIndexChanged
    End Sub

    ' DataGridView の CellEndEdit イベントハンドラ
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView73.CellEndEdit
        If dataGridViewComboBox Is Nothing = False Then
            ' イベントハンドラ削除
            RemoveHandler dataGridViewComboBox.SelectedIndexChanged, AddressOf subDataGridViewComboBox_SelectedIndexChanged

            dataGridViewComboBox = Nothing

        End If

    End Sub

    ' ComboBox の SelectedIndexChanged イベントハンドラ
    Private Sub subDataGridViewComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Applies a color-kind choice to the mark at iCurrentRow. The old paint is cleared before
        ' the kind changes, because clearing compares against the old kind's color; the mark is
        ' then repainted, stored and saved.
        Dim iComboBox As DataGridViewComboBoxEditingControl = CType(sender, DataGridViewComboBoxEditingControl)
        Call subPaintClearOneMark_Form1(oMarkedData(iCurrentRow).iStart, oMarkedData(iCurrentRow).iLen, oMarkedData(iCurrentRow).iColorKind)
        ' Takes the single character after "色" and subtracts 1, so "色2" becomes kind 1; only one
        ' digit is read.
        oMarkedData(iCurrentRow).iColorKind = Val(Mid(iComboBox.SelectedItem, Len("色") + 1, 1)) - 1
        bIsMarkEdit = True
        Call subPaintOneMark_Form1(oMarkedData(iCurrentRow).iStart, oMarkedData(iCurrentRow).iLen, oMarkedData(iCurrentRow).iColorKind)
        oForm1.subStoreRich1Colored2Mark()
        Dim sName As String = oForm1.DataGridView1.Rows.Item(oForm1.DataGridView1.CurrentCell.RowIndex).Cells(5).Value
        Call subWriteMarkerXml(oForm1.sGazDirTxt & sName & ".mxml")

    End Sub

    ''' <summary>
    ''' Changes one kind's pen color. Every mark of that kind is cleared while the old color is
    ''' still in oMarkerPenColor, the box is repainted, the new color is stored and the marks are
    ''' painted again; doing this in the other order would leave the old color behind.
    ''' </summary>
    Public Sub subSet_color(ByVal iArgColorKind As Integer, ByRef iArgColorRgb As System.Drawing.Color)
        Dim iCurrentStart As Integer = oForm1.RichTextBox1.SelectionStart
        Dim iCurrentLength As Integer = oForm1.RichTextBox1.SelectionLength
        Dim i As Integer
        For i = 0 To iMarkedCount - 1
            If oMarkedData(i).iColorKind = iArgColorKind Then
                subPaintClearOneMark_Form1(oMarkedData(i).iStart, oMarkedData(i).iLen, oMarkedData(i).iColorKind)
            End If
        Next
        oForm1.RichTextBox1.SelectionStart = iCurrentStart
        oForm1.RichTextBox1.SelectionLength = iCurrentLength
        ' Update forces the cleared backgrounds to be drawn before the new color is applied.
        oForm1.RichTextBox1.Update()
        oMarkerPenColor(iArgColorKind) = iArgColorRgb
        For i = 0 To iMarkedCount - 1
            If oMarkedData(i).iColorKind = iArgColorKind Then
                subPaintOneMark_Form1(oMarkedData(i).iStart, oMarkedData(i).iLen, oMarkedData(i).iColorKind)
            End If
        Next
        oForm1.RichTextBox1.SelectionStart = iCurrentStart
        oForm1.RichTextBox1.SelectionLength = iCurrentLength
    End Sub


    ''' <summary>
    ''' Resets all three kinds to Def_MarkColor through subSet_color, repaints, and copies the new
    ''' colors back to the three labels.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Default.LinkClicked
        oForm1.subReDrawRich1Colored1HighLight()
        subSet_color(0, Def_MarkColor(0))
        subSet_color(1, Def_MarkColor(1))
        subSet_color(2, Def_MarkColor(2))
        subDrawAllMark()
        oForm1.subStoreRich1Colored2Mark()

        LabelColor1.BackColor = oMarkerPenColor(0)
        LabelColor2.BackColor = oMarkerPenColor(1)
        LabelColor3.BackColor = oMarkerPenColor(2)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' RGB components of the preset colors; B1 to B3 are the defaults for kinds 0 to 2, so kind 0
    ''' starts as (255, 255, 220).
    ''' </summary>
    Public Const COLOR_B0R As Integer = 255
    Public Const COLOR_B0G As Integer = 255
    Public Const COLOR_B0B As Integer = 255
    Public Const COLOR_B1R As Integer = 255
    Public Const COLOR_B1G As Integer = 255
    Public Const COLOR_B1B As Integer = 220
    Public Const COLOR_B2R As Integer = 230
    Public Const COLOR_B2G As Integer = 255
    Public Const COLOR_B2B As Integer = 210
    Public Const COLOR_B3R As Integer = 220
    Public Const COLOR_B3G As Integer = 220
    Public Const COLOR_B3B As Integer = 255

    ''' <summary>
    ''' Indexed by color kind.
    ''' </summary>
    Public ReadOnly Def_MarkColor() As Color = {System.Drawing.Color.FromArgb(COLOR_B1R, COLOR_B1G, COLOR_B1B), _
                                                System.Drawing.Color.FromArgb(COLOR_B2R, COLOR_B2G, COLOR_B2B), _
                                                System.Drawing.Color.FromArgb(COLOR_B3R, COLOR_B3G, COLOR_B3B)}
    ''' <summary>
    ''' Sixteen entries for ColorDialog.CustomColors. VB's RGB returns red + green*256 + blue*65536,
    ''' which is the layout that property expects. Slots 4 to 6 hold the three defaults and the rest
    ''' are white.
    ''' </summary>
    Public iColorOriginalBack() As Integer = {RGB(255, 255, 255), RGB(255, 255, 255), RGB(255, 255, 255), RGB(255, 255, 255), _
                                              RGB(COLOR_B1R, COLOR_B1G, COLOR_B1B), _
                                              RGB(COLOR_B2R, COLOR_B2G, COLOR_B2B), _
                                              RGB(COLOR_B3R, COLOR_B3G, COLOR_B3B), _
                                              RGB(255, 255, 255), RGB(255, 255, 255), RGB(255, 255, 255), _
                                              RGB(255, 255, 255), RGB(255, 255, 255), RGB(255, 255, 255), _
                                              RGB(255, 255, 255), RGB(255, 255, 255), RGB(255, 255, 255)}
    Private iMarkSelected As Integer = -1
    ''' <summary>
    ''' Set by subRegistForm7 while the form is hidden, and read and cleared by Form7_Shown.
    ''' </summary>
    Private bIsRegisting As Boolean = False
    ''' <summary>
    ''' Set after every change and cleared after a read; subWriteMarkerXml writes only while it is
    ''' true.
    ''' </summary>
    Private bIsMarkEdit As Boolean
    ''' <summary>
    ''' Index into oMarkedData of the mark shown in the preview and targeted by the change, delete
    ''' and color commands; -1 means none.
    ''' </summary>
    Public iCurrentRow As Integer = -1

    ''' <summary>
    ''' Chooses the label by the sender's Name, which is read late-bound. A cancelled dialog returns
    ''' the old color, but everything is still repainted.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked, LinkLabel2.LinkClicked, LinkLabel3.LinkClicked
        If sender.Name = LinkLabel1.Name Then
            LabelColor1.BackColor = color_SelectedColor(LabelColor1.BackColor)
            oMarkerPenColor(0) = LabelColor1.BackColor
        ElseIf sender.Name = LinkLabel2.Name Then
            LabelColor2.BackColor = color_SelectedColor(LabelColor2.BackColor)
            oMarkerPenColor(1) = LabelColor2.BackColor
        Else
            LabelColor3.BackColor = color_SelectedColor(LabelColor3.BackColor)
            oMarkerPenColor(2) = LabelColor3.BackColor
        End If
        oForm1.subReDrawRich1Colored1HighLight()
        subDrawAllMark()
        oForm1.subStoreRich1Colored2Mark()
    End Sub
    
    ''' <summary>
    ''' Only closes the form; the marks are saved by the individual commands, not here.
    ''' </summary>
    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Column indexes of DataGridView73, used when filling cells and setting CurrentCell.
    ''' </summary>
    Public Const COL_TEXT As Integer = 0
    Public Const COL_KIND As Integer = 1
End Class
