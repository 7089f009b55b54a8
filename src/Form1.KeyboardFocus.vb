' Routes keyboard input and focus changes among three areas of the form, and reads a page count
' from the start of a PDF file. The areas are the DataGridView list (0), the three RichTextBox
' text tabs (1) and the PictureBox picture panel (2). KeyDown handlers pass the key and an area
' number to subCntr_Key_MainControl, which sends it to the list, text or picture key routine.
' PreviewKeyDown handlers catch Escape and Tab before that. GotFocus and LostFocus handlers call
' SetIndexFocus, which records the active area in iPreFocus and redraws the focus indicator image.
' Tab and Shift+Tab cycle focus through the areas starting from iPreFocus, while Ctrl+Tab cycles
' the text tabs and then restores the recorded area through Set_PreFocus.
Option Explicit On
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Permissions
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Current text file. While it is Nothing or empty, subCntr_Key_RichTextBox1_KeyDown ignores
    ''' Home, End, PageUp and PageDown, because a VB string comparison treats Nothing as an empty
    ''' string.
    ''' </summary>
    Private sCurTxtFile As String   'Str
    ''' <summary>
    ''' Item texts for the popup menu built for the 要否 column. Only entries below iList_MenuPopCount
    ''' are read, so the array must hold at least that many.
    ''' </summary>
    Private sList_MenuPopItem() As String 'Btn別の「メニュー表示項目」
    ''' <summary>
    ''' Number of sList_MenuPopItem entries added to that menu; 0 gives a menu with no items.
    ''' </summary>
    Private iList_MenuPopCount As Integer 'Btn別の「メニュー表示項目数」

    ''' <summary>
    ''' Last area that gained focus: 0 list, 1 text, 2 picture. SetIndexFocus never stores -1 here,
    ''' so after a LostFocus this still names the area that Tab navigation and Set_PreFocus start
    ''' from.
    ''' </summary>
    Public iPreFocus As Integer '操作対象を表す

    'Position Save,Change State

    Private bFormClosing As Boolean              'Exit Now!!
    '■キー

    Private bIsDoing_SetTxtAndPic As Boolean
    Private Const PRN_INF_BLD As Integer = 32

    '-------------------------------------------------------------
    '-------------------------------------------------------------
    'PDFページ数取得 byte random access
    Private Sub subPdf_PageCount(ByVal aFileName As String, ByRef aPages As Integer)
        ' Reads at most the first 500 bytes and keeps only the printable ASCII characters. It then
        ' looks for a page count in either the linearization dictionary or a /Type/Pages
        ' dictionary. aPages stays 0 when the file is missing, no marker is found, or the number
        ' is not 1 to 4 digits long.
        Dim iTmp, iLen, i As Integer
        Dim sBuf As String
        Dim S, ss As String
        Dim aFS As FileStream
        Dim bt(), b As Byte
        Dim iIndexT1, iIndexT2 As Integer
        Dim iIndexD4 As Integer

        aPages = 0
        If File.Exists(aFileName) Then
            aFS = New FileStream(aFileName, FileMode.Open, FileAccess.Read)
            iLen = aFS.Length
            ' Only the header is scanned, so a count stored further into the file is not found and
            ' the result stays 0.
            If iLen > 500 Then
                iLen = 500
            End If
            ' An empty file gives a zero-length array and a read of 0 bytes, which leaves sBuf
            ' empty and no marker found.
            ReDim bt(iLen - 1)
            ' iTmp is the number of bytes actually read, and it bounds the conversion loop below.
            iTmp = aFS.Read(bt, 0, iLen)
            aFS.Close()

            '文字変換
            sBuf = ""
            For i = 0 To iTmp - 1
                b = bt(i)
                ' Bytes below 32 (including CR and LF) and from 128 up are dropped. Positions in
                ' sBuf are therefore not byte offsets, and tokens separated only by line breaks
                ' end up directly adjacent.
                If CInt(b) >= 32 And CInt(b) < 128 Then
                    ss = Chr(bt(i)).ToString
                    sBuf = sBuf + ss
                End If
            Next i

            '/ Linearized検索
            iIndexT1 = InStr(sBuf, "/Linearized ")
            ' InStr is 1-based and returns 0 when the text is absent, so a positive index means
            ' the header contains a linearization dictionary.
            If iIndexT1 > 0 Then
                ' That dictionary ends at the first >> after /Linearized. /N is used only if it
                ' appears before that point, so a /N belonging to a later object is not taken.
                iIndexT2 = InStr(iIndexT1, sBuf, ">>")
                iIndexD4 = InStr(iIndexT1, sBuf, "/N ")
                If iIndexD4 < iIndexT2 Then
                    aPages = 0
                    ' Digits are read one character at a time right after "/N ". Example: "/N
                    ' 12/T" gives 1, then 1*10+2 = 12, and the "/" stops the parse.
                    S = Mid(sBuf, iIndexD4 + Len("/N ") + 0, 1)
                    If IsNumeric(S) = True Then
                        aPages = Val(S)
                        S = Mid(sBuf, iIndexD4 + Len("/N ") + 1, 1)
                        If IsNumeric(S) = True Then
                            aPages = aPages * 10 + Val(S)
                            S = Mid(sBuf, iIndexD4 + Len("/N ") + 2, 1)
                            If IsNumeric(S) = True Then
                                aPages = aPages * 10 + Val(S)
                                S = Mid(sBuf, iIndexD4 + Len("/N ") + 3, 1)
                                If IsNumeric(S) = True Then
                                    aPages = aPages * 10 + Val(S)
                                    S = Mid(sBuf, iIndexD4 + Len("/N ") + 4, 1)
                                    ' A fifth digit means 10000 pages or more, which is reported
                                    ' as 0 rather than as a truncated number.
                                    If IsNumeric(S) = True Then
                                        aPages = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                '/Type/Pages検索
                iIndexT1 = InStr(sBuf, "/Type/Pages")
                ' Without linearization, the count comes from the /Count entry near /Type/Pages.
                ' Only the first /Count in the buffer is considered.
                iIndexT2 = InStr(sBuf, "/Count ")
                ' The /Count must begin less than 20 characters before /Type/Pages. Example: in
                ' "<</Count 12/Type/Pages", /Count starts 9 characters earlier, so the test passes
                ' and 12 is parsed. A missing /Type/Pages gives index 0, and the test fails.
                If iIndexT2 < iIndexT1 And iIndexT2 > iIndexT1 - 20 Then
                    aPages = 0
                    ' Same parse of up to four digits as in the linearized branch, with a fifth
                    ' digit again giving 0.
                    S = Mid(sBuf, iIndexT2 + Len("/Count ") + 0, 1)
                    If IsNumeric(S) = True Then
                        aPages = Val(S)
                        S = Mid(sBuf, iIndexT2 + Len("/Count ") + 1, 1)
                        If IsNumeric(S) = True Then
                            aPages = aPages * 10 + Val(S)
                            S = Mid(sBuf, iIndexT2 + Len("/Count ") + 2, 1)
                            If IsNumeric(S) = True Then
                                aPages = aPages * 10 + Val(S)
                                S = Mid(sBuf, iIndexT2 + Len("/Count ") + 3, 1)
                                If IsNumeric(S) = True Then
                                    aPages = aPages * 10 + Val(S)
                                    '10000page以上の時
                                    S = Mid(sBuf, iIndexT2 + Len("/Count ") + 4, 1)
                                    If IsNumeric(S) = True Then
                                        aPages = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    '----------------------------------------------------------------
    'キーイベント
    '----------------------------------------------------------------
#Region "キー入力イベント"
    '-----------------------------------------------
    'Listキーイベント
    '-----------------------------------------------
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Dim iKeyCode As Integer

        iKeyCode = e.KeyCode
        ' Area 0 marks the list as the source of the key for the shared dispatcher.
        subCntr_Key_MainControl(sender, e, 0)

        ' Marking Tab and Enter handled keeps the grid from also running its own default cell
        ' navigation for them. Tab moves focus in the PreviewKeyDown handler instead.
        If iKeyCode = Keys.Tab Or iKeyCode = Keys.Enter Then
            e.Handled = True
        End If

    End Sub
    '-----------------------------------------------
    'Textキーイベント
    '-----------------------------------------------
    Private Sub RichTextBox123_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown, RichTextBox2.KeyDown, RichTextBox3.KeyDown
        ' Shared by all three text boxes; area 1 tells the dispatcher the key came from the text
        ' area.
        subCntr_Key_MainControl(sender, e, 1)

        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.F10 Then
        End If

    End Sub
    Private Sub DataGridView1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles DataGridView1.PreviewKeyDown
        ' Escape and Tab are acted on at PreviewKeyDown, before the control processes the key, and
        ' the same pair is handled for every focusable area.
        If e.KeyCode = Keys.Escape Then
            subCntr_Key_EscapeKey()
        ElseIf e.KeyCode = Keys.Tab Then
            subCntr_Key_TabKey(e)
        End If
    End Sub

    Private Sub RichTextBox1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RichTextBox1.PreviewKeyDown
        If e.KeyCode = Keys.Escape Then
            subCntr_Key_EscapeKey()
        ElseIf e.KeyCode = Keys.Tab Then
            subCntr_Key_TabKey(e)
        End If
    End Sub

    Private Sub RichTextBox2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RichTextBox2.PreviewKeyDown
        If e.KeyCode = Keys.Escape Then
            subCntr_Key_EscapeKey()
        ElseIf e.KeyCode = Keys.Tab Then
            subCntr_Key_TabKey(e)
        End If
    End Sub

    Private Sub RichTextBox3_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RichTextBox3.PreviewKeyDown
        If e.KeyCode = Keys.Escape Then
            subCntr_Key_EscapeKey()
        ElseIf e.KeyCode = Keys.Tab Then
            subCntr_Key_TabKey(e)
        End If
    End Sub

    '-----------------------------------------------
    'メインKeyPreview設定
    '-----------------------------------------------
    Private Sub Form1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        ' Form-level preview, so Escape and Tab behave the same when the form itself receives the
        ' key.
        If e.KeyCode = Keys.Escape Then
            subCntr_Key_EscapeKey()
        ElseIf e.KeyCode = Keys.Tab Then
            subCntr_Key_TabKey(e)
        End If
    End Sub
    '-----------------------------------------------
    'PictureBox1のキーイベントを処理する
    '-----------------------------------------------
    Private Sub PictureBox1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles PictureBox1.PreviewKeyDown

        ' A PictureBox does not normally get these keys in KeyDown. Setting IsInputKey lets them
        ' through to PictureBox1_KeyDown.
        Select Case e.KeyCode
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                'ArrowKeys(左上右下)をKeyDown処理にもっていく(必要notの場合もある)
                e.IsInputKey = True
            Case Keys.F10
                'F10キーをKeyDown処理にもっていく(Shift+F10押下によるContextMenuStripを表示させないための処理)
                e.IsInputKey = True
            Case Keys.Escape
                ' Escape and Tab are acted on here and also passed on to KeyDown. There the
                ' dispatcher stops the timer again, which changes nothing, and does nothing for
                ' Tab.
                e.IsInputKey = True
                subCntr_Key_EscapeKey()
            Case Keys.Tab
                e.IsInputKey = True
                subCntr_Key_TabKey(e)
            Case Else
                'そのまま
        End Select
    End Sub
    '-----------------------------------------------
    'PictureBox1のキーイベント
    '-----------------------------------------------
    Private Sub PictureBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PictureBox1.KeyDown
        ' Area 2 routes the arrow keys, Enter, F9, F10 and F12 to the picture key routine.
        subCntr_Key_MainControl(sender, e, 2)
    End Sub

#End Region
    '----------------------------------------------------------------
    '他イベント
    '----------------------------------------------------------------
#Region "他イベント"
    '-----------------------------------------------
    '   GotFocusなComponent時のFocus枠表示
    '-----------------------------------------------
    Public Sub SetIndexFocus(ByVal iSort As Integer)  '=-Focus

        ' No indicator drawing while the form is closing.
        If bFormClosing = True Then Exit Sub
        '---------------------------------------
        '読み込み済み表示エリア(データファイル[TEXT]読み込み,PDF画像表示)
        '---------------------------------------
        '
        Dim aGra As System.Drawing.Graphics
        '前回描画値の保持
        If iSort <> -1 Then iPreFocus = iSort
        '今回描画値

        If PictureBox_Focus.Image Is Nothing = False Then
            ' Releases the previous indicator image before fPic_AutoGraphics provides the Graphics
            ' used to draw the new one.
            PictureBox_Focus.Image.Dispose()
            PictureBox_Focus.Image = Nothing
        End If

        aGra = fPic_AutoGraphics(PictureBox_Focus)

        ' -1 and any value other than 0, 1 or 2 draw the "none" indicator. LostFocus handlers pass
        ' -1, so the indicator clears while iPreFocus keeps the last area.
        Select Case iSort
            Case 0 'List
                aGra.DrawImage(My.Resources.FocusList, 0, 0)
            Case 1 'Text
                aGra.DrawImage(My.Resources.FocusText, 0, 0)
            Case 2 'Pic
                aGra.DrawImage(My.Resources.FocusPic, 0, 0)
            Case Else 'None
                aGra.DrawImage(My.Resources.FocusNone, 0, 0)
        End Select
        ' The Graphics is disposed within each call and not kept between calls.
        aGra.Dispose()

    End Sub
    '-----------------------------------------------
    'Set Predecision Focus
    '-----------------------------------------------
    Private Sub Set_PreFocus()
        'Recal focus Text/pict
        If iPreFocus <> -1 Then
            ' Moves focus back to the recorded area. An Integer field starts at 0, so this gives
            ' the list until another area has had focus. A value other than 0, 1 or 2 sends -1 to
            ' subCntr_SetFocus; -1 itself skips the whole block.
            If iPreFocus = 2 Then
                subCntr_SetFocus(2)
            ElseIf iPreFocus = 0 Then
                subCntr_SetFocus(0)
            ElseIf iPreFocus = 1 Then
                subCntr_SetFocus(1)
            Else
                subCntr_SetFocus(-1)
            End If
            SetIndexFocus(iPreFocus)
        End If

    End Sub
    '-----------------------------------------------
    'Txt Focus
    '-----------------------------------------------
    Private Sub RichTextBox123_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.GotFocus, RichTextBox2.GotFocus, RichTextBox3.GotFocus
        ' Any of the three text boxes counts as area 1 for the indicator.
        SetIndexFocus(1)
    End Sub
    Private Sub RichTextBox123_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.LostFocus, RichTextBox2.LostFocus, RichTextBox3.LostFocus
        SetIndexFocus(-1)
    End Sub
    Private Sub RichTextBox123_VScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.VScroll, RichTextBox2.VScroll, RichTextBox3.VScroll
        Dim pos As Point
        Dim pos2 As Point
        ' Both points come from the current mouse position, and pos is measured against
        ' RichTextBox1 for all three boxes. The test passes when the cursor is below
        ' RichTextBox1's top edge and left of SplitContainer2.Panel2. If the left button is also
        ' down, the box being scrolled takes focus, so dragging its scroll bar makes it the active
        ' text area.
        pos = RichTextBox1.PointToClient(Cursor.Position)
        pos2 = SplitContainer2.Panel2.PointToClient(Cursor.Position)

        If pos.Y > 0 And pos2.X < 0 Then
            If (Control.MouseButtons And MouseButtons.Left) = MouseButtons.Left Then
                CType(sender, RichTextBox).Focus()
            End If
        End If


    End Sub
    '-----------------------------------------
    'Pic Focus
    '-----------------------------------------
    Private Sub PictureBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.GotFocus
        SetIndexFocus(2)
        ' Restores the vertical scroll saved on LostFocus or Scroll. The AutoScrollPosition setter
        ' takes a positive offset.
        SplitContainer3.Panel2.AutoScrollPosition = New System.Drawing.Point(0, iPicVScroll)
        ' The text tooltip is stopped when the picture or the list gains focus, but not when text
        ' does.
        subTxt_ToolTip_Stop()
    End Sub
    Private Sub PictureBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.LostFocus
        ' Saves the scroll position before focus leaves, so GotFocus can put it back.
        iPicVScroll = SplitContainer3.Panel2.VerticalScroll.Value
        SetIndexFocus(-1)
    End Sub
    Private Sub SplitContainer3_Panel2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SplitContainer3.Scroll
        ' The position is saved before Focus(), because Focus raises PictureBox1_GotFocus, which
        ' scrolls to iPicVScroll. Saving afterwards would jump back to the older value.
        iPicVScroll = SplitContainer3.Panel2.VerticalScroll.Value
        PictureBox1.Focus()
    End Sub
    '-----------------------------------------------
    'List Focus
    '-----------------------------------------------
    Private Sub DataGridView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.GotFocus

        SetIndexFocus(0)
        subTxt_ToolTip_Stop()
    End Sub
    Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
        SetIndexFocus(-1)
    End Sub
    '-----------------------------------------------
    'Txt(Web) Focus
    '-----------------------------------------------
    Private Sub WebBrowser1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowserLeft.GotFocus
        ' The left browser counts as the text area for the indicator, and the right browser below
        ' counts as the picture area.
        SetIndexFocus(1)
    End Sub
    Private Sub WebBrowser1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowserLeft.LostFocus
        SetIndexFocus(-1)
    End Sub
    '-----------------------------------------------
    'Pic(Web) Focus
    '-----------------------------------------------
    Private Sub WebBrowser2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowserRight.GotFocus
        SetIndexFocus(2)
    End Sub
    Private Sub WebBrowser2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowserRight.LostFocus
        SetIndexFocus(-1)
    End Sub


#End Region
    '----------------------------------------------------------------
    'キー処理
    '----------------------------------------------------------------
#Region "キー処理"
    '-----------------------------------------------
    'リストのカレント行を上下に移動
    '-----------------------------------------------
    Private Sub subList_MoveCurrent(ByVal aKeyCode As Integer)
        Dim iRow As Integer
        Dim iCol As Integer

        ' Nothing to move in an empty grid, and no move while bIsDoing_SetTxtAndPic is set.
        If DataGridView1.RowCount = 0 Then Exit Sub
        If bIsDoing_SetTxtAndPic = True Then Exit Sub

        ' Moves exactly one row and keeps the column. If the neighbouring row is hidden or past
        ' either end, the current cell stays. Example: Up on row 0 changes nothing.
        iRow = DataGridView1.CurrentRow.Index
        iCol = DataGridView1.CurrentCell.ColumnIndex
        ' Up is matched against VK_UP and Down against Keys.Down; any other code does nothing.
        If aKeyCode = VK_UP Then
            If iRow - 1 >= 0 Then
                If DataGridView1.Rows(iRow - 1).Visible = True Then
                    DataGridView1.CurrentCell = DataGridView1(iCol, iRow - 1)
                End If
            End If
        ElseIf aKeyCode = Keys.Down Then
            If iRow + 1 < DataGridView1.RowCount Then
                If DataGridView1.Rows(iRow + 1).Visible = True Then
                    DataGridView1.CurrentCell = DataGridView1(iCol, iRow + 1)
                End If
            End If
        End If

    End Sub
    '-----------------------------------------------
    'メインのキー処理(aFocus 0:List 1:Text 2:Pic)
    '-----------------------------------------------
    Private Sub subCntr_Key_MainControl(ByRef sender As Object, ByRef e As System.Windows.Forms.KeyEventArgs, ByVal aFocus As Integer)

        ' Dispatches by key, then by aFocus (0 list, 1 text, 2 picture). Keys listed with an empty
        ' Case do nothing here and never reach the Case Else branch.
        Select Case e.KeyCode
            Case Keys.Left, Keys.Right
                Select Case aFocus
                    Case 0
                    Case 1
                    Case 2
                        ' Left and Right act only when the picture has focus.
                        subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
                End Select
            Case Keys.Up, Keys.Down
                Select Case aFocus
                    Case 0
                    Case 1
                    Case 2
                        subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
                End Select
            Case Keys.Insert, Keys.Delete
            Case Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                Select Case aFocus
                    Case 0
                    Case 1
                        ' Home, End, PageUp and PageDown act only in the text area.
                        subCntr_Key_RichTextBox1_KeyDown(e.KeyCode, e.Modifiers)
                    Case 2
                End Select
            ' Enter acts on the current cell in the list. From both the text and picture areas it
            ' goes to the picture routine.
            Case Keys.Enter
                Select Case aFocus
                    Case 0
                        subCntr_Key_DataGridView1_KeyDown(e.KeyCode, e.Modifiers)
                    Case 1
                        subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
                    Case 2
                        subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
                End Select
            ' Space acts only in the list, where it behaves like Enter.
            Case Keys.Space
                Select Case aFocus
                    Case 0
                        subCntr_Key_DataGridView1_KeyDown(e.KeyCode, e.Modifiers)
                    Case 1
                    Case 2
                End Select
            Case Keys.Escape
                subCntr_Key_EscapeKey()
            Case Keys.Tab, Keys.ShiftKey, Keys.Alt
            Case Keys.ControlKey, Keys.F1
            Case Keys.F2, Keys.F3
            Case Keys.F4
                ' F4 moves focus to the list from any area.
                subCntr_SetFocus(0)
            Case Keys.F5
                ' F5 clicks Button2 of the find dialog's default instance, and Shift+F5 clicks its
                ' Button1.
                If (e.Modifiers And Keys.Shift) <> Keys.Shift Then
                    My.Forms.DialogFindWord.Button2.PerformClick()
                Else
                    My.Forms.DialogFindWord.Button1.PerformClick()
                End If
            Case Keys.F6
            Case Keys.F7
                If Me.Visible = True Then
                    ' ContextMenuStrip.Show(x, y) takes screen coordinates, so the menu opens at
                    ' the form's left edge with its bottom on the form's bottom edge.
                    ContextMenuTxt.Show(Me.Location.X, Me.Location.Y + Me.Size.Height - ContextMenuTxt.Size.Height)
                End If
            Case Keys.F8
                If Me.Visible = True Then
                    ' Same placement as the F7 menu, shifted right by the width of Panel2.
                    ContextMenuPic.Show(Me.Location.X + Panel2.Size.Width, Me.Location.Y + Me.Size.Height - ContextMenuPic.Size.Height)
                End If
            Case Keys.F9
                ' F9, F10 and F12 go to the picture routine whichever area has focus.
                subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
            Case Keys.F10
                subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
            Case Keys.F11
            Case Keys.F12
                subCntr_Key_PictureBox1_KeyDown(e.KeyCode, e.Modifiers, False)
            Case Keys.F
                ' Ctrl+F searches for the selected text of the box on the selected tab. If no tab
                ' matches, nothing happens.
                If (e.Modifiers And Keys.Control) = Keys.Control Then
                    If TabControl1Text.SelectedTab Is TabPage1 Then
                        subFindWord_First(RichTextBox1.SelectedText, 32, RichTextBox1)
                    ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
                        subFindWord_First(RichTextBox2.SelectedText, 32, RichTextBox2)
                    ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
                        subFindWord_First(RichTextBox3.SelectedText, 32, RichTextBox3)
                    End If
                End If
            Case Keys.C
                ' Ctrl+C copies from the text box on the selected tab, whichever area has focus.
                If (e.Modifiers And Keys.Control) = Keys.Control Then
                    If TabControl1Text.SelectedTab Is TabPage1 Then
                        RichTextBox1.Copy()
                    ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
                        RichTextBox2.Copy()
                    ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
                        RichTextBox3.Copy()
                    End If
                End If
            Case Keys.Apps, Keys.RWin
            Case Else
                If aFocus <> 2 Then
                    If DataGridView1.CurrentCell IsNot Nothing Then
                        If Mid(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name, 1, 2) = "メモ" Then
                        ElseIf DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).CellType.Name = "DataGridViewCheckBoxCell" Then
                        End If
                    End If
                End If
        End Select

    End Sub
    '-----------------------------------------------
    'Tabキー処理
    '-----------------------------------------------
    Public Sub subCntr_Key_TabKey(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        ' Plain Tab cycles list (0) → text (1) → picture (2) → list, and Shift+Tab goes the
        ' reverse way, starting from iPreFocus. Any other value goes to the list. Example:
        ' iPreFocus 1 with Shift+Tab focuses the list.
        If e.Control = False Then
            'Focus移動
            Dim iFocus As Integer = iPreFocus
            If e.Shift = False Then
                Select Case iFocus
                    Case 2
                        subCntr_SetFocus(0)
                    Case 0
                        subCntr_SetFocus(1)
                    Case 1
                        subCntr_SetFocus(2)
                    Case Else
                        subCntr_SetFocus(0)
                End Select
            Else
                Select Case iFocus
                    Case 2
                        subCntr_SetFocus(1)
                    Case 0
                        subCntr_SetFocus(2)
                    Case 1
                        subCntr_SetFocus(0)
                    Case Else
                        subCntr_SetFocus(0)
                End Select
            End If
        Else
            'Tab切替
            If e.Shift = False Then
                ' Ctrl+Tab cycles the text tabs 0 → 1 → 2 → 0, and Ctrl+Shift+Tab goes the reverse
                ' way. An index outside 0 to 2 resets to 0.
                If TabControl1Text.SelectedIndex = 0 Then
                    TabControl1Text.SelectedIndex = 1
                ElseIf TabControl1Text.SelectedIndex = 1 Then
                    TabControl1Text.SelectedIndex = 2
                ElseIf TabControl1Text.SelectedIndex = 2 Then
                    TabControl1Text.SelectedIndex = 0
                Else
                    TabControl1Text.SelectedIndex = 0
                End If
            Else
                If TabControl1Text.SelectedIndex = 0 Then
                    TabControl1Text.SelectedIndex = 2
                ElseIf TabControl1Text.SelectedIndex = 1 Then
                    TabControl1Text.SelectedIndex = 0
                ElseIf TabControl1Text.SelectedIndex = 2 Then
                    TabControl1Text.SelectedIndex = 1
                Else
                    TabControl1Text.SelectedIndex = 0
                End If
            End If
            ' After the tab change, focus and its indicator return to the area recorded in
            ' iPreFocus.
            Set_PreFocus()
        End If

    End Sub
    '-----------------------------------------------
    'Escapeキー処理
    '-----------------------------------------------
    Public Sub subCntr_Key_EscapeKey()
        ' Escape only stops Prt_Timer1. Setting Enabled to False again has no further effect, so
        ' repeated calls from the preview and KeyDown paths do not matter.
        Prt_Timer1.Enabled = False
    End Sub
    '-----------------------------------------------
    'Listのキー処理
    '-----------------------------------------------
    Private Sub subCntr_Key_DataGridView1_KeyDown(ByVal aKeyCode As Integer, ByVal aKeyModify As Integer)
        Dim aItems() As System.Windows.Forms.ToolStripItem
        Dim aMenu As System.Windows.Forms.ContextMenuStrip
        Dim iX, iY, i As Integer
        Dim aRect As System.Drawing.Rectangle

        ' Nothing to do on an empty grid.
        If DataGridView1.RowCount <= 0 Then Exit Sub

        Select Case aKeyCode
            Case Keys.Space, Keys.Enter
                ' In a check-box column a writable cell flips between True and False, and a
                ' read-only cell is left as it is.
                If TypeOf DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                    If DataGridView1.CurrentCell.ReadOnly = False Then
                        If DataGridView1.CurrentCell.Value = True Then
                            DataGridView1.CurrentCell.Value = False
                        Else
                            DataGridView1.CurrentCell.Value = True
                        End If
                    End If
                ElseIf DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).HeaderText = "要否" Then
                    ' A new menu is built on every press from the first iList_MenuPopCount entries
                    ' of sList_MenuPopItem; a count of 0 shows an empty menu.
                    '要否メニューはコード一時ファイル(PupUpTextBox行)の値で上書きする
                    Dim sPop(-1) As String
                    ' sPop starts empty and is passed to subSetPopupMenu, then with its element
                    ' count to fc_SetPopupData. The menu items are read only after that.
                    Call subSetPopupMenu(sPop)
                    Call fc_SetPopupData(sPop, sPop.Count)
                    aMenu = New System.Windows.Forms.ContextMenuStrip
                    aItems = Nothing
                    For i = 0 To iList_MenuPopCount - 1
                        aMenu.Items.Add(sList_MenuPopItem(i))
                    Next i
                    ' subList_MenuPopup_Select handles the clicked item.
                    AddHandler aMenu.ItemClicked, AddressOf subList_MenuPopup_Select
                    ' Disposal is posted with BeginInvoke, so the menu is disposed after its
                    ' Closed event has finished rather than inside it. Each press creates and
                    ' later frees its own menu.
                    AddHandler aMenu.Closed, Sub(s, ev) Me.BeginInvoke(New MethodInvoker(AddressOf aMenu.Dispose))
                    iX = 0
                    iY = 0
                    If DataGridView1.CurrentCell IsNot Nothing Then
                        aRect = DataGridView1.GetCellDisplayRectangle(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex, False)
                        ' The menu opens at 80% of the cell's width and height, in grid
                        ' coordinates. Example: a cell at (100, 40) sized 50 by 20 gives (140,
                        ' 56). Without a current cell it opens at the grid's top-left corner.
                        iX = CInt(aRect.Location.X + aRect.Width * 0.8)
                        iY = CInt(aRect.Location.Y + aRect.Height * 0.8)
                    End If
                    aMenu.Show(DataGridView1, iX, iY)
                ElseIf Mid(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name, 1, Len("コード")) = "コード" Then
                    ' A column whose name starts with コード shows the Form4CodeWrt default instance
                    ' owned by this form. If that form is already visible, it is focused instead.
                    If My.Forms.Form4CodeWrt.Visible = False Then
                        My.Forms.Form4CodeWrt.Show(Me)
                    Else
                        My.Forms.Form4CodeWrt.Focus()
                    End If
                End If
        End Select

    End Sub
    '-----------------------------------------------
    'Textのキー処理
    '-----------------------------------------------
    Private Sub subCntr_Key_RichTextBox1_KeyDown(ByVal aKeyCode As Integer, ByVal aKeyModify As Integer)

        ' Acts only on RichTextBox1, whatever tab is selected, and only when a text file is set.
        If sCurTxtFile <> Nothing Then
            Select Case aKeyCode
                Case Keys.Home
                    ' Home and End jump to the start or end of the whole text and clear the
                    ' selection.
                    RichTextBox1.SelectionStart = 0
                    RichTextBox1.SelectionLength = 0
                Case Keys.End
                    RichTextBox1.SelectionStart = RichTextBox1.TextLength
                    RichTextBox1.SelectionLength = 0
                Case Keys.PageUp
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        ' PageUp and PageDown move the caret 50 characters, clamped to the text.
                        ' Example: PageUp from 30 gives 0, and from 120 gives 70. With Shift held,
                        ' nothing is done here.
                        If RichTextBox1.SelectionStart - 50 > 0 Then
                            RichTextBox1.SelectionStart = RichTextBox1.SelectionStart - 50
                        Else
                            RichTextBox1.SelectionStart = 0
                        End If
                        RichTextBox1.SelectionLength = 0
                    End If
                Case Keys.PageDown
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        If RichTextBox1.SelectionStart + 50 < RichTextBox1.TextLength Then
                            RichTextBox1.SelectionStart = RichTextBox1.SelectionStart + 50
                        Else
                            RichTextBox1.SelectionStart = RichTextBox1.TextLength
                        End If
                        RichTextBox1.SelectionLength = 0
                    End If
            End Select
        End If

    End Sub

#End Region

End Class
