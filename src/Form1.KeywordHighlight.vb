' Colours keyword hits in the form's three RichTextBoxes, then keeps the grid selection and the
' marker drawing in step. subKeyWord_HighLight is the entry point; an Application.Idle handler can
' also call it once and then unhook itself. It runs subKeyWord_HighLight123 on each box, stores
' the result, reselects the current grid row and redraws the marks. subKeyWord_HighLight123 first
' counts hits and may ask the user whether to go on. It then colours either an offscreen copy
' whose RTF is copied back, or the box itself through RTF text replacement and Find, depending on
' the current row and the mode settings. bHighlightOn is both the enable switch and the cancel
' flag that is checked after each Application.DoEvents.
Imports System.IO.Pipes
Imports Microsoft.Win32

Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compared with "JP_OLD" in subKeyWord_HighLight; that value lets highlighting run even when
    ''' iTxtPat_ClaimCount is zero.
    ''' </summary>
    Private sGxmlType As String
    ''' <summary>
    ''' Used only on the fast path of subKeyWord_HighLight123. A value of 0 turns on the RTF text
    ''' replacement and the Fast2 Find pass. Any other value leaves only the gap-pattern and
    ''' exclusion passes.
    ''' </summary>
    Public sTxt_HighLightMethod As Integer


    'BackColorは背景色を表す
    'ForeColorは前景色（文字色）を表す
    '（カラー表、日本語の名前で記載: http://msdn.microsoft.com/ja-jp/library/system.drawing.color_members.aspx）

    Private bHighlightOn As Boolean
    ''' <summary>
    ''' Queue of keywords that the fast path colours with Find instead of RTF replacement. These are
    ''' one-character keywords and keywords whose first character is a single Shift_JIS byte. The
    ''' count is the number of queued entries, and each array is ReDim'd to the count, so it always
    ''' holds one spare slot at the end. The queue is emptied at the start of every
    ''' subKeyWord_HighLight123 run.
    ''' </summary>
    Private sTxtKW_Fast2_Count As Integer
    Private sTxtKW_Fast2_Word() As String
    ''' <summary>
    ''' Keyword group index (0 to 7) of the matching sTxtKW_Fast2_Word entry, used to pick
    ''' sTxtKW_FColor and sTxtKW_BColor.
    ''' </summary>
    Private iTxtKW_Fast2_No() As Integer
    ''' <summary>
    ''' Gap patterns, which subKeyWord_HighLight123 only reads. Each word is a prefix, a run of "#"
    ''' characters and a suffix; the number of "#" is the most characters allowed between prefix and
    ''' suffix. iTxtKW_Fast3_No gives the colour group for each word.
    ''' </summary>
    Private sTxtKW_Fast3_Count As Integer
    Private sTxtKW_Fast3_Word() As String
    Private iTxtKW_Fast3_No() As Integer

    ''' <summary>
    ''' True only while subKeyWord_ColorMark_AppIdle is running.
    ''' </summary>
    Private bState_ColorMark As Boolean
    ''' <summary>
    ''' Created here, as subKeyWord_HighLight123 locks it and SyncLock on Nothing throws. The
    ''' lock is re-entrant on the same thread, so it does not block a second run started from inside
    ''' Application.DoEvents.
    ''' </summary>
    Private syncobj As New Object

    ''' <summary>
    ''' Keyword currently being searched by the InStr and Find loops; as a field it is shared by
    ''' every run rather than local to one.
    ''' </summary>
    Private sKeyWord_Temp As String


    ''' <summary>
    ''' Highlights only when bHighlightOn is set and either iTxtPat_ClaimCount is non-zero or
    ''' sGxmlType is "JP_OLD". The marker redraw and cache store at the end run regardless, as long
    ''' as the form is not closing.
    ''' </summary>
    Public Sub subKeyWord_HighLight()

        If (Me.bHighlightOn = True) And ((iTxtPat_ClaimCount <> 0) Or (sGxmlType = "JP_OLD")) Then
            Call subKeyWord_HighLight123(Me.RichTextBox1)
            Call subKeyWord_HighLight123(Me.RichTextBox2)
            Call subKeyWord_HighLight123(Me.RichTextBox3)

            Call subStoreRich1Colored1HighLight()   ' subKeyWord_HighLight123() を実行した場合、キャッシュに保存しておく
            If Me.bFormClosing = False Then
                ' bHighlightOn is cleared while the current cell is reassigned, so any highlight
                ' run reached during that assignment returns at its first checks; the saved value
                ' is then put back.
                Dim bBuf As Boolean = Me.bHighlightOn
                Me.bHighlightOn = False
                If iListCurrent >= 0 Then
                    ' The row is reselected only when it still exists and its cell in the current
                    ' column is visible, since WinForms rejects an invisible cell as CurrentCell.
                    If Me.DataGridView1.RowCount > Me.iListCurrent Then
                        If Me.DataGridView1.Item(Me.DataGridView1.CurrentCell.ColumnIndex, Me.iListCurrent).Visible = True Then
                            Me.DataGridView1.CurrentCell = Me.DataGridView1.Item(Me.DataGridView1.CurrentCell.ColumnIndex, Me.iListCurrent)
                        End If
                    End If

                End If
                Me.bHighlightOn = bBuf
            End If
        End If

        If Me.bFormClosing = False Then
            Call Form7Marker.subDrawAllMark()
            Call subStoreRich1Colored2Mark()    ' subKeyWord_HighLight123() 及び 描画イベントでダンマリになっている際にキャッシュに保存しておく
        End If
    End Sub


    ''' <summary>
    ''' One-shot idle handler: it draws the marks, stores the result and removes itself from
    ''' Application.Idle, with bState_ColorMark raised for the duration. The IsDisposed test keeps
    ''' it from touching a form that was disposed before the idle event fired.
    ''' </summary>
    Public Sub subKeyWord_ColorMark_AppIdle(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bState_ColorMark = True

        If Me Is Nothing = False And Me.IsDisposed = False Then
            Call Form7Marker.subDrawAllMark()
            Call subStoreRich1Colored2Mark()    ' 描画イベントでダンマリになっている際にキャッシュに保存しておく

        End If
        ' Application.Idle fires every time the message queue empties, so without this removal the
        ' redraw would repeat on every idle tick.
        RemoveHandler Application.Idle, AddressOf Me.subKeyWord_ColorMark_AppIdle

        bState_ColorMark = False
    End Sub

    ''' <summary>
    ''' Same one-shot pattern for highlighting, flagged by bState_HighLight. It calls
    ''' subKeyWord_HighLight only when a list row is current, meaning iListCurrent is non-negative
    ''' and the grid has a current row.
    ''' </summary>
    Sub subKeyWord_HighLight_AppIdle(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bState_HighLight = True

        If Me Is Nothing = False And Me.IsDisposed = False Then
            If iListCurrent >= 0 Then
                If Me.DataGridView1.CurrentRow Is Nothing Then
                Else
                    Call subKeyWord_HighLight()
                End If
            End If
        End If
        RemoveHandler Application.Idle, AddressOf Me.subKeyWord_HighLight_AppIdle   'Form1.vb[Design] にあっても、Me.Dispose()と同時にその設定が無くなるわけではないので注意

        bState_HighLight = False

    End Sub

    ''' <summary>
    ''' Works under syncobj after four early exits. A first pass counts hits; for RichTextBox1, a
    ''' count at or above the limit for the chosen path asks the user, and answering No resets the
    ''' colours and appends an abort notice. The normal path colours an offscreen copy, while the
    ''' fast path edits the visible box's RTF and selection directly. Any exception is shown in a
    ''' message box, and the selection and the status label are cleared.
    ''' </summary>
    Public Sub subKeyWord_HighLight123(ByVal RTBox As RichTextBox)
        Dim iTxtHitCounter As Integer
        Dim iBufStartPoint As Integer
        Dim i As Integer
        Dim iTemp As Integer
        Dim ScrollBar_Buf As RichTextBoxScrollBars

        Dim PointS As Integer
        Dim PointP As Integer
        Dim PointF As Integer
        Dim strBufAll As String
        Dim strBufTemp As String = ""
        Dim strBufKW(0) As String

        Dim iTemp1 As Integer
        Dim iTemp2 As Integer
        Dim iTemp3 As Integer
        Dim strRTbuf_All As String
        Dim strRTbuf_Header As String
        Dim strRTbuf_Tail As String

        Dim iCntFast As Integer
        Dim iListCurrent_Fast As Integer
        Dim iListCurrent_State20 As Integer
        Dim bHitOnce As Boolean

        Try

            ' Returns without changes when the box has no handle yet, highlighting is off, the
            ' grid is empty or no row is current.
            If RTBox.Created = False Then
                Exit Sub

            End If

            If Me.bHighlightOn = False Then
                Exit Sub

            End If

            If Me.DataGridView1.RowCount = 0 Then
                Exit Sub

            End If

            If Me.iListCurrent < 0 Then
                Exit Sub

            End If

            SyncLock Me.syncobj
                ' Me.Update paints the status label at once, because the rest of the work holds
                ' the UI thread except during the DoEvents calls.
                Me.LabelDoingHLight.Text = "【ハイライト処理中】"
                Me.Update()
                ' Emptying the Fast2 queue to count 0 with a single slot keeps entries from an
                ' earlier run from carrying over into this one.
                Me.sTxtKW_Fast2_Count = 0
                ReDim Me.sTxtKW_Fast2_Word(Me.sTxtKW_Fast2_Count)
                ReDim Me.iTxtKW_Fast2_No(Me.sTxtKW_Fast2_Count)

                ' The first character of column 5 in the current row decides the path. With
                ' iTxt_ModeHighlight 1 and "特", "実" or "再", iCntFast becomes 1 and the fast path
                ' below is taken; every other case uses the normal path.
                strBufTemp = Mid(DataGridView1.Rows.Item(iListCurrent).Cells.Item(5).Value, 1, 1)


                iCntFast = 0
                If (Me.iTxt_ModeHighlight = 1 And (strBufTemp = "特" Or strBufTemp = "実" Or strBufTemp = "再")) Then
                    iCntFast = 1
                End If

                ' Counting pass over all eight groups using case-insensitive InStr on the plain
                ' text; hits do not overlap, because after a hit the start moves past it. Example:
                ' with text "aXa" and keyword "a", InStr from 1 finds 1 and the next search from 2
                ' finds 3. Then the test 3 >= 3+1 fails and the loop ends with 2 hits.
                iTxtHitCounter = 0

                strBufAll = RTBox.Text

                For iTemp = 0 To 7

                    ' Each group is one keyword per CRLF-separated line; blank lines, including a
                    ' trailing CRLF, are skipped.
                    strBufKW = Split(Me.sTxtKW_Word(iTemp), vbCrLf)

                    For iTemp1 = 0 To strBufKW.Length - 1
                        If strBufKW(iTemp1) <> "" Then

                            PointP = 1
                            sKeyWord_Temp = strBufKW(iTemp1)
                            bHitOnce = False

                            Do While PointP > 0
                                If Len(strBufAll) >= PointP + Len(sKeyWord_Temp) Then

                                    If bHitOnce Then
                                        PointP = PointP + Len(sKeyWord_Temp)
                                    End If

                                    PointP = InStr(PointP, strBufAll, sKeyWord_Temp, CompareMethod.Text)
                                Else
                                    PointP = -1
                                End If
                                If PointP > 0 Then
                                    iTxtHitCounter = iTxtHitCounter + 1
                                    bHitOnce = True

                                End If
                            Loop
                        End If
                    Next

                Next iTemp

                ' Only RichTextBox1 can prompt. The normal path compares against iLimitHighLightN
                ' and the fast path against iLimitHighLightF, and a limit of 0 never prompts. For
                ' example, with iLimitHighLightN at 500, a normal run counting 500 hits asks
                ' before colouring.
                If RTBox.Name = "RichTextBox1" Then
                    If ((iCntFast = 0 AndAlso iTxtHitCounter >= Me.iLimitHighLightN) And (iLimitHighLightN <> 0)) Or ((iCntFast = 1 AndAlso iTxtHitCounter >= Me.iLimitHighLightF) And (iLimitHighLightF <> 0)) Then
                        If MsgBox("ハイライト処理を継続しますか？" + vbCrLf + _
                        vbCrLf + _
                        "ハイライト対象数(概算):" + iTxtHitCounter.ToString + vbCrLf + _
                        "ハイライト規制(通常):" + Me.iLimitHighLightN.ToString + vbCrLf + _
                        "ハイライト規制(高速):" + Me.iLimitHighLightF.ToString, _
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground) = MsgBoxResult.No Then

                            ' Reset range: only the text between TEXT_START and TEXT_FINAL is
                            ' reset when the text begins with TEXT_START and is longer than both
                            ' markers together; otherwise the whole text is reset.
                            If RTBox.TextLength > (Len(TEXT_START) + Len(TEXT_FINAL)) AndAlso Mid$(RTBox.Text, 1, Len(TEXT_START)) = TEXT_START Then
                                RTBox.SelectionStart = Len(TEXT_START)
                                RTBox.SelectionLength = RTBox.TextLength - Len(TEXT_START) - Len(TEXT_FINAL)
                            Else
                                RTBox.SelectAll()
                            End If
                            RTBox.SelectionColor = RTBox.ForeColor    ' 本体に Marker Start 
                            RTBox.SelectionBackColor = RTBox.BackColor
                            ' The notice goes after the reset colours. Declining stops only this
                            ' box; subKeyWord_HighLight still goes on to RichTextBox2 and
                            ' RichTextBox3.
                            RTBox.AppendText(vbCrLf + vbCrLf + "■■■(ハイライト処理は中止しました)■■■" + vbCrLf + vbCrLf)
                            RTBox.SelectionStart = 0
                            RTBox.SelectionLength = 0

                            Me.LabelDoingHLight.Text = ""

                            ' Exit Sub inside SyncLock still releases syncobj.
                            Exit Sub
                        Else
                            Me.Update()
                        End If
                    End If
                End If

                '【iTxt_ModeHighlight】"0":通常（全キーワード） "1":高速（［特開］、［実案］、［再］キーワード）
                '【iCntFast】０：通常（全キーワード）　１：高速（［特開］、［実案］、［再］キーワード）
                iListCurrent_Fast = LIST_COL_FMELSE
                iListCurrent_State20 = STATE20_Watch

                ' Normal path: it works on an offscreen RichTextBox loaded with the box's RTF and
                ' colours, and disposed by Using, so the visible box changes only through whole
                ' RTF assignments. The body is first reset to the box colours, and the caret
                ' position is restored afterwards.
                If iCntFast = 0 Then

                    Using RichTextBox1_Temp As New RichTextBox
                    RichTextBox1_Temp.Rtf = RTBox.Rtf
                    RichTextBox1_Temp.ForeColor = RTBox.ForeColor
                    RichTextBox1_Temp.BackColor = RTBox.BackColor
                    Dim intStart As Integer

                    intStart = RichTextBox1_Temp.SelectionStart
                    If RichTextBox1_Temp.TextLength > (Len(TEXT_START) + Len(TEXT_FINAL)) AndAlso Mid$(RichTextBox1_Temp.Text, 1, Len(TEXT_START)) = TEXT_START Then
                        RichTextBox1_Temp.SelectionStart = Len(TEXT_START)
                        RichTextBox1_Temp.SelectionLength = RichTextBox1_Temp.TextLength - Len(TEXT_START) - Len(TEXT_FINAL)
                    Else
                        RichTextBox1_Temp.SelectAll()
                    End If


                    RichTextBox1_Temp.SelectionColor = RichTextBox1_Temp.ForeColor    ' 本体に Marker Start 
                    RichTextBox1_Temp.SelectionBackColor = RichTextBox1_Temp.BackColor
                    RichTextBox1_Temp.SelectionLength = 0
                    RichTextBox1_Temp.SelectionStart = intStart


                    iTxtHitCounter = 0

                    ' Groups run from 7 down to 0, so where keywords overlap, the lower-numbered
                    ' group's colours are applied last and remain. Find with RichTextBoxFinds.None
                    ' matches case-insensitively and selects the hit, which the selection colours
                    ' then paint.
                    For iTemp = 7 To 0 Step -1
                        strBufKW = Split(Me.sTxtKW_Word(iTemp), vbCrLf)

                        For iTemp1 = 0 To strBufKW.Length - 1
                            If strBufKW(iTemp1) <> "" Then

                                PointP = 0
                                sKeyWord_Temp = strBufKW(iTemp1)
                                bHitOnce = False

                                Do While PointP >= 0

                                    If Len(RichTextBox1_Temp.Text) >= PointP + Len(sKeyWord_Temp) Then


                                        If bHitOnce Then
                                            PointP = PointP + Len(sKeyWord_Temp)
                                        End If

                                        PointP = RichTextBox1_Temp.Find(sKeyWord_Temp, PointP, RichTextBoxFinds.None)
                                    Else
                                        PointP = -1
                                    End If

                                    If PointP >= 0 Then
                                        RichTextBox1_Temp.SelectionColor = Me.sTxtKW_FColor(iTemp)
                                        RichTextBox1_Temp.SelectionBackColor = Me.sTxtKW_BColor(iTemp)
                                        bHitOnce = True
                                    End If
                                    ' The counter rises on every loop pass, hit or miss. Every
                                    ' eighth pass calls DoEvents so the UI stays responsive and
                                    ' can clear bHighlightOn to cancel.
                                    iTxtHitCounter = iTxtHitCounter + 1

                                    If (iTxtHitCounter Mod 8) = 0 Then

                                        Application.DoEvents()
                                        If Me.bHighlightOn = False Then

                                            RichTextBox1_Temp.Rtf = RTBox.Rtf
                                            RichTextBox1_Temp.AppendText(vbCrLf + vbCrLf + "■■■(ハイライト処理は中止しました)■■■" + vbCrLf + vbCrLf)
                                            ' These assignments end all three loops; the copy has
                                            ' taken back the box's current RTF, dropping the
                                            ' unsaved colouring, before the notice was added.
                                            PointP = -1
                                            iTemp = 0
                                            iTemp1 = strBufKW.Length - 1
                                        End If

                                    End If
                                Loop
                            End If

                            ' After each keyword the copy's RTF is pushed into the visible box, so
                            ' the colouring appears keyword by keyword; ScrollBars is saved and
                            ' restored around the Rtf assignment. If the box was disposed during
                            ' DoEvents, both loops are ended.
                            If RTBox.IsDisposed = False Then
                                ScrollBar_Buf = RTBox.ScrollBars
                                RTBox.Rtf = RichTextBox1_Temp.Rtf
                                RTBox.Update()
                                RTBox.ScrollBars = ScrollBar_Buf
                            Else
                                iTemp = 0
                                iTemp1 = strBufKW.Length - 1
                            End If

                        Next

                    Next iTemp

                    ' Gap patterns on the copy, with no DoEvents. PointS is the first "#" and
                    ' PointP becomes the count of "#" characters. strBufKW(0) is the text before
                    ' them and strBufKW(1) the text after; setting iTemp2 to the end stops the
                    ' scan at the first non-"#". Example: "AB##CD" gives prefix "AB", gap 2 and
                    ' suffix "CD".
                    For iTemp1 = 0 To Me.sTxtKW_Fast3_Count - 1
                        If Me.sTxtKW_Fast3_Word(iTemp1) <> "" Then
                            strBufKW = New String(2) {}

                            PointS = InStr(Me.sTxtKW_Fast3_Word(iTemp1), "#")
                            PointP = 1
                            For iTemp2 = PointS + 1 To Len(Me.sTxtKW_Fast3_Word(iTemp1))
                                If Mid$(Me.sTxtKW_Fast3_Word(iTemp1), iTemp2, 1) <> "#" Then
                                    PointP = iTemp2 - PointS
                                    strBufKW(0) = Mid$(Me.sTxtKW_Fast3_Word(iTemp1), 1, PointS - 1)
                                    strBufKW(1) = Mid$(Me.sTxtKW_Fast3_Word(iTemp1), iTemp2)

                                    iTemp2 = Len(Me.sTxtKW_Fast3_Word(iTemp1))
                                End If
                            Next

                            strBufTemp = ""
                            PointF = 1
                            Do While PointF >= 0
                                If Len(RichTextBox1_Temp.Text) >= PointF + Len(strBufKW(0)) Then
                                    PointF = RichTextBox1_Temp.Find(strBufKW(0), PointF, RichTextBoxFinds.None)
                                Else
                                    PointF = -1
                                End If
                                ' Each prefix hit widens the selection to prefix + gap + suffix
                                ' length, and the suffix is searched for in the text after the
                                ' prefix. If it is found, the selection is cut to end with that
                                ' first occurrence and coloured. With "AB##CD" and text "ABzCD!",
                                ' the window after the prefix is "zCD!" and the suffix is at 2, so
                                ' 2+2+2-1 = 5 characters, "ABzCD", are coloured.
                                If PointF >= 0 Then
                                    RichTextBox1_Temp.SelectionLength = Len(strBufKW(0)) + PointP + Len(strBufKW(1))
                                    strBufTemp = Mid$(RichTextBox1_Temp.SelectedText, Len(strBufKW(0)) + 1)
                                    If InStr(strBufTemp, strBufKW(1)) > 0 Then
                                        RichTextBox1_Temp.SelectionLength = Len(strBufKW(0)) + Len(strBufKW(1)) + InStr(strBufTemp, strBufKW(1)) - 1
                                        RichTextBox1_Temp.SelectionColor = Me.sTxtKW_FColor(Me.iTxtKW_Fast3_No(iTemp1))
                                        RichTextBox1_Temp.SelectionBackColor = Me.sTxtKW_BColor(Me.iTxtKW_Fast3_No(iTemp1))
                                    End If

                                    ' The search resumes right after the prefix, not after the
                                    ' coloured span.
                                    PointF = PointF + Len(strBufKW(0))
                                End If
                            Loop
                        End If
                    Next

                    ' Exclusion lists sTxtKE_Word(0) and (1): each hit is set back to the box's
                    ' own colours, undoing any highlight there. Each Find starts Len(keyword)
                    ' characters past the previous start position.
                    For iTemp = 0 To 1
                        strBufKW = Split(Me.sTxtKE_Word(iTemp), vbCrLf)

                        For iTemp1 = 0 To strBufKW.Length - 1
                            If strBufKW(iTemp1) <> "" Then

                                PointP = 0
                                sKeyWord_Temp = strBufKW(iTemp1)
                                Do While PointP >= 0

                                    If Len(RichTextBox1_Temp.Text) >= PointP + Len(sKeyWord_Temp) Then
                                        PointP = RichTextBox1_Temp.Find(sKeyWord_Temp, PointP + Len(sKeyWord_Temp), RichTextBoxFinds.None)
                                    Else
                                        PointP = -1
                                    End If

                                    If PointP >= 0 Then
                                        RichTextBox1_Temp.SelectionColor = RichTextBox1_Temp.ForeColor
                                        RichTextBox1_Temp.SelectionBackColor = RichTextBox1_Temp.BackColor

                                    End If

                                Loop
                            End If

                        Next

                    Next iTemp
                    ' Final copy back to the visible box. Exit Sub then skips the fast path and
                    ' releases syncobj.
                    If RTBox.IsDisposed = False Then
                        ScrollBar_Buf = RTBox.ScrollBars
                        RTBox.Rtf = RichTextBox1_Temp.Rtf
                        RTBox.Update()
                        RTBox.ScrollBars = ScrollBar_Buf
                    End If

                    End Using
                    Me.LabelDoingHLight.Text = ""

                    Exit Sub

                End If


                strRTbuf_All = ""
                strRTbuf_Header = ""
                strRTbuf_Tail = ""


                ' DoEventsあり、ハイライト中止処理あり
                If sTxt_HighLightMethod = 0 Then
                    ' Fast path with RTF rewrite: the body is reset to the default colours on the
                    ' box itself. The RTF is then split into header, body and tail, so that
                    ' keyword replacement touches only the body.
                    Dim intStart As Integer
                    intStart = RTBox.SelectionStart

                    If RTBox.TextLength > (Len(TEXT_START) + Len(TEXT_FINAL)) AndAlso Mid$(RTBox.Text, 1, Len(TEXT_START)) = TEXT_START Then
                        RTBox.SelectionStart = Len(TEXT_START)
                        RTBox.SelectionLength = RTBox.TextLength - Len(TEXT_START) - Len(TEXT_FINAL)
                    Else
                        RTBox.SelectAll()
                    End If


                    RTBox.SelectionColor = RTBox.ForeColor() ' 本体に Marker Start 
                    RTBox.SelectionBackColor = RTBox.BackColor()
                    RTBox.SelectionLength = 0
                    RTBox.SelectionStart = intStart

                    strRTbuf_All = RTBox.Rtf()

                    ' The header ends three characters, the length of "\v0", past TEXT_START in
                    ' the RTF. If the marker is not found beyond index 4, nothing is split and the
                    ' header stays empty.
                    intStart = strRTbuf_All.IndexOf(TEXT_START)

                    If intStart > Len("\v ") + 1 Then
                        strRTbuf_Header = Mid(strRTbuf_All, 1, intStart + Len(TEXT_START) + Len("\v0"))
                        strRTbuf_All = Mid(strRTbuf_All, intStart + Len(TEXT_START) + Len("\v0") + 1)
                    End If

                    ' The tail starts three characters, the length of "\v ", before the last
                    ' TEXT_FINAL in the body; again nothing is split unless the marker is found
                    ' beyond index 4.
                    intStart = strRTbuf_All.LastIndexOf(TEXT_FINAL)
                    If intStart > Len("\v ") + 1 Then
                        strRTbuf_Tail = Mid(strRTbuf_All, intStart - Len("\v ") + 1) ' len("\\v0") - len("\v0")
                        strRTbuf_All = Mid(strRTbuf_All, 1, intStart - Len("\v "))   ' "@@####____...."

                    End If

                    For iTemp = 0 To 7

                        strBufKW = Split(Me.sTxtKW_Word(iTemp), vbCrLf)

                        For iTemp1 = 0 To strBufKW.Length - 1
                            If strBufKW(iTemp1) <> "" Then

                                ' One-character keywords, and keywords whose first character takes
                                ' one Shift_JIS byte, are queued for the Fast2 Find pass. Only
                                ' longer keywords starting with a multi-byte character are
                                ' replaced inside the RTF text.
                                If Len(strBufKW(iTemp1)) = 1 Then
                                    Me.sTxtKW_Fast2_Count = Me.sTxtKW_Fast2_Count + 1
                                    ReDim Preserve Me.sTxtKW_Fast2_Word(Me.sTxtKW_Fast2_Count)
                                    ReDim Preserve Me.iTxtKW_Fast2_No(Me.sTxtKW_Fast2_Count)
                                    Me.sTxtKW_Fast2_Word(Me.sTxtKW_Fast2_Count - 1) = strBufKW(iTemp1)
                                    Me.iTxtKW_Fast2_No(Me.sTxtKW_Fast2_Count - 1) = iTemp

                                Else
                                    If System.Text.Encoding.GetEncoding("SJIS").GetByteCount(Mid(strBufKW(iTemp1), 1, 1)) > 1 Then

                                        ' Colour numbers come from GetColorNo for the group's
                                        ' colours, looked up against the header, which carries the
                                        ' RTF colour table. The keyword is converted by
                                        ' FcTxt_RtfTextCore before being searched for in the RTF
                                        ' body.
                                        Dim strBufSTemp_BColor As String = GetColorNo(Me.sTxtKW_BColor(iTemp), strRTbuf_Header)
                                        Dim strBufSTemp_FColor As String = GetColorNo(Me.sTxtKW_FColor(iTemp), strRTbuf_Header)

                                        strBufTemp = ""
                                        strBufTemp = FcTxt_RtfTextCore(strBufKW(iTemp1))


                                        ' Every occurrence is wrapped in \cf and \highlight
                                        ' control words and followed by \cf0\highlight0, which
                                        ' returns to the default colours after the keyword.
                                        strRTbuf_All = Replace(strRTbuf_All, strBufTemp, "\cf" + strBufSTemp_FColor + _
                                                                       "\highlight" + strBufSTemp_BColor + " " + _
                                                                       strBufTemp + "\cf0\highlight0 ")

                                        ' Here the counter counts replaced keywords, not hits.
                                        ' Every PRN_INF_BLD keywords DoEvents runs, and a cleared
                                        ' bHighlightOn pushes both loop counters to their last
                                        ' values so both loops stop.
                                        iTxtHitCounter = iTxtHitCounter + 1

                                        If (iTxtHitCounter Mod PRN_INF_BLD) = 0 Then

                                            Application.DoEvents()
                                            If Me.bHighlightOn = False Then

                                                iTemp = 7
                                                iTemp1 = strBufKW.Length - 1
                                            End If

                                        End If

                                    Else
                                        Me.sTxtKW_Fast2_Count = Me.sTxtKW_Fast2_Count + 1
                                        ReDim Preserve Me.sTxtKW_Fast2_Word(Me.sTxtKW_Fast2_Count)
                                        ReDim Preserve Me.iTxtKW_Fast2_No(Me.sTxtKW_Fast2_Count)
                                        Me.sTxtKW_Fast2_Word(Me.sTxtKW_Fast2_Count - 1) = strBufKW(iTemp1)
                                        Me.iTxtKW_Fast2_No(Me.sTxtKW_Fast2_Count - 1) = iTemp
                                    End If


                                End If
                            End If
                        Next

                    Next iTemp
                    ' The rewritten RTF is stored only when the run was not cancelled, so a
                    ' cancelled run leaves the box with its colours reset.
                    If Me.bHighlightOn = True Then
                        RTBox.Rtf = strRTbuf_Header + strRTbuf_All + strRTbuf_Tail
                    End If

                    'ハイライト：二ヶ所の高速処理
                    For iTemp1 = Me.sTxtKW_Fast2_Count - 1 To 0 Step -1

                        ' Fast2 entries run from last queued to first, so earlier groups are
                        ' applied last and win on overlaps. Colouring happens on the visible box,
                        ' with DoEvents every 8 passes and the same cancel check; iTemp1 = 0 ends
                        ' the loop.
                        If Me.sTxtKW_Fast2_Word(iTemp1) <> "" And Me.bHighlightOn = True Then

                            PointP = 0
                            sKeyWord_Temp = Me.sTxtKW_Fast2_Word(iTemp1)

                            iTemp = 0

                            Do While PointP >= 0
                                If Len(RTBox.Text) >= PointP + Len(sKeyWord_Temp) Then
                                    PointP = RTBox.Find(sKeyWord_Temp, PointP + Len(sKeyWord_Temp), RichTextBoxFinds.None)
                                Else
                                    PointP = -1
                                End If

                                If PointP >= 0 Then
                                    RTBox.SelectionColor = Me.sTxtKW_FColor(Me.iTxtKW_Fast2_No(iTemp1))
                                    RTBox.SelectionBackColor = Me.sTxtKW_BColor(Me.iTxtKW_Fast2_No(iTemp1))
                                End If
                                iTemp = iTemp + 1

                                If (iTemp Mod 8) = 0 Then

                                    Application.DoEvents()
                                    If Me.bHighlightOn = False Then


                                        PointP = -1
                                        iTemp1 = 0
                                    End If

                                End If

                            Loop
                        End If

                    Next iTemp1
                End If

                ' Gap patterns again, now on the visible box, for either value of
                ' sTxt_HighLightMethod. Unlike the normal path, each pattern has its own pass
                ' counter with DoEvents every 8 passes, and cancelling ends the outer loop.
                For iTemp1 = 0 To Me.sTxtKW_Fast3_Count - 1

                    If Me.sTxtKW_Fast3_Word(iTemp1) <> "" And Me.bHighlightOn = True Then

                        strBufKW = New String(2) {}

                        PointS = InStr(Me.sTxtKW_Fast3_Word(iTemp1), "#")
                        PointP = 1
                        For iTemp2 = PointS + 1 To Len(Me.sTxtKW_Fast3_Word(iTemp1))
                            If Mid$(Me.sTxtKW_Fast3_Word(iTemp1), iTemp2, 1) <> "#" Then
                                PointP = iTemp2 - PointS
                                strBufKW(0) = Mid$(Me.sTxtKW_Fast3_Word(iTemp1), 1, PointS - 1)
                                strBufKW(1) = Mid$(Me.sTxtKW_Fast3_Word(iTemp1), iTemp2)

                                iTemp2 = Len(Me.sTxtKW_Fast3_Word(iTemp1))
                            End If
                        Next
                        strBufTemp = ""
                        PointF = 1
                        iTxtHitCounter = 0
                        Do While PointF >= 0
                            If Len(RTBox.Text) >= PointF + Len(strBufKW(0)) Then
                                PointF = RTBox.Find(strBufKW(0), PointF, RichTextBoxFinds.None)
                            Else
                                PointF = -1
                            End If
                            If PointF >= 0 Then
                                RTBox.SelectionLength = Len(strBufKW(0)) + PointP + Len(strBufKW(1))
                                strBufTemp = Mid$(RTBox.SelectedText, Len(strBufKW(0)) + 1)
                                If InStr(strBufTemp, strBufKW(1)) > 0 Then
                                    RTBox.SelectionLength = Len(strBufKW(0)) + Len(strBufKW(1)) + InStr(strBufTemp, strBufKW(1)) - 1
                                    RTBox.SelectionColor = Me.sTxtKW_FColor(Me.iTxtKW_Fast3_No(iTemp1))
                                    RTBox.SelectionBackColor = Me.sTxtKW_BColor(Me.iTxtKW_Fast3_No(iTemp1))
                                End If

                                PointF = PointF + Len(strBufKW(0))
                            End If

                            iTxtHitCounter = iTxtHitCounter + 1
                            If (iTxtHitCounter Mod 8) = 0 Then

                                Application.DoEvents()
                                If Me.bHighlightOn = False Then
                                    PointF = -1
                                    iTemp1 = Me.sTxtKW_Fast3_Count - 1
                                End If


                            End If
                        Loop
                    End If

                Next

                ' Exclusion pass, run only when at least one exclusion list is non-empty and the
                ' run was not cancelled. It works on an offscreen copy that is copied back even if
                ' cancelled partway, keeping the resets made so far. DoEvents runs every
                ' PRN_INF_BLD passes, and iTemp = 2 ends the outer loop.
                If ((Me.sTxtKE_Word(0) <> "") Or (Me.sTxtKE_Word(1) <> "")) And Me.bHighlightOn = True Then
                    Using RichTextBox1_Temp As New RichTextBox

                    RichTextBox1_Temp.Rtf = RTBox.Rtf
                    RichTextBox1_Temp.ForeColor = RTBox.ForeColor
                    RichTextBox1_Temp.BackColor = RTBox.BackColor

                    For iTemp = 0 To 1
                        strBufKW = Split(Me.sTxtKE_Word(iTemp), vbCrLf)

                        For iTemp1 = 0 To strBufKW.Length - 1
                            If strBufKW(iTemp1) <> "" Then

                                PointP = 0
                                sKeyWord_Temp = strBufKW(iTemp1)
                                iTxtHitCounter = 0

                                Do While PointP >= 0

                                    If Len(RichTextBox1_Temp.Text) >= PointP + Len(sKeyWord_Temp) Then
                                        PointP = RichTextBox1_Temp.Find(sKeyWord_Temp, PointP + Len(sKeyWord_Temp), RichTextBoxFinds.None)
                                    Else
                                        PointP = -1
                                    End If

                                    If PointP >= 0 Then
                                        RichTextBox1_Temp.SelectionColor = RichTextBox1_Temp.ForeColor
                                        RichTextBox1_Temp.SelectionBackColor = RichTextBox1_Temp.BackColor
                                    End If
                                    iTxtHitCounter = iTxtHitCounter + 1

                                    If (iTxtHitCounter Mod PRN_INF_BLD) = 0 Then

                                        Application.DoEvents()
                                        If Me.bHighlightOn = False Then
                                            PointP = -1
                                            iTemp1 = strBufKW.Length - 1
                                            iTemp = 2
                                        End If


                                    End If

                                Loop
                            End If

                        Next

                    Next iTemp
                    ScrollBar_Buf = RTBox.ScrollBars
                    RTBox.Rtf = RichTextBox1_Temp.Rtf
                    RTBox.Update()
                    RTBox.ScrollBars = ScrollBar_Buf
                    End Using
                End If



                ' Collapses the selection to the start once colouring ends; each control is
                ' touched only if it is not disposed.
                If RTBox.IsDisposed = False Then
                    RTBox.SelectionLength = 0
                    RTBox.SelectionStart = 0
                End If

                If Me.LabelDoingHLight.IsDisposed = False Then
                    Me.LabelDoingHLight.Text = ""
                End If


            End SyncLock
        Catch ex As Exception
            ' By the time Catch runs, SyncLock has already released syncobj; the box and the label
            ' are each cleaned up only if not disposed.
            MsgBox("HighLight処理を中断しました。" + vbCrLf + vbCrLf + ex.ToString, MsgBoxStyle.Critical, "中止")
            If RTBox.IsDisposed = False Then
                RTBox.SelectionLength = 0
                RTBox.SelectionStart = 0
            End If

            If Me.LabelDoingHLight.IsDisposed = False Then
                Me.LabelDoingHLight.Text = ""
            End If


        End Try
    End Sub

    ''' <summary>
    ''' Splits RTF text into pieces and wraps each one in sArgHeader and sArgTail. An "\'" starts an
    ''' 8-character piece, two \'xx escapes; another backslash starts a piece whose length
    ''' sFcTxt_RtfOneWord chooses from the next 15 characters; anything else is a one-character
    ''' piece. Example: "ab" with header "H" and tail "T" gives "HaTHbT".
    ''' </summary>
    Public Function sFcTxt_RtfColoring(ByVal sArgText1 As String, ByVal sArgHeader As String, ByVal sArgTail As String) As String
        Dim iTemp As Integer
        
        Dim strBuf1 As String
        Dim strBufRTF As String

        strBuf1 = ""
        iTemp = 1
        Do While iTemp <= Len(sArgText1)
            If Mid$(sArgText1, iTemp, Len("\'")) = "\'" Then
                strBufRTF = Mid$(sArgText1, iTemp, Len("\'00\'00"))
            ElseIf Mid$(sArgText1, iTemp, Len("\")) = "\" Then
                strBufRTF = sFcTxt_RtfOneWord(Mid$(sArgText1, iTemp, Len("\cf0\highlight1")))
            Else
                strBufRTF = Mid$(sArgText1, iTemp, Len("0"))
            End If
            ' Falls back to one character when the piece comes back empty, so iTemp always
            ' advances and the loop ends.
            If strBufRTF = "" Then strBufRTF = Mid$(sArgText1, iTemp, Len("0"))
            strBuf1 = strBuf1 + sArgHeader + strBufRTF + sArgTail
            iTemp = iTemp + Len(strBufRTF)
        Loop

        sFcTxt_RtfColoring = strBuf1
    End Function
End Class 'Form1
