' Partial Form1 code that wires menu, context-menu and control events to routines elsewhere in the
' form, and holds small helpers for file lists, options, timing, logging and encoding-aware file
' reads. Most click handlers forward directly to another handler or set a mode before re-sorting
' the grid. The context-menu visibility of the text area is driven by the shared bTmenuDsp flag
' array: toggle handlers flip one flag together with the item's visibility and checkmark, and the
' Opening and DropDownOpening handlers reapply the flags each time a menu appears. The file-list
' helpers take an array of paths by reference and return it reordered or shortened. A stopwatch
' start/end pair shares the one sw instance, so calls must be paired and not interleaved.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports myPrintDocument

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two message-suppression flags (indices 0 and 1), persisted as a two-character "T"/"F" string
    ''' by subOption_Get_MsgOff and fnOption_Set_MsgOff.
    ''' </summary>
    Public bOptMsgOff(1) As Boolean
    ''' <summary>
    ''' Shared by both stopwatch start/end pairs below; starting one pair resets any timing in
    ''' progress from the other.
    ''' </summary>
    Private sw As New Stopwatch

    Private Sub TextBoxMemo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMemo.TextChanged
        ' The change flag is raised only while the main mode is STATE20_Watch; edits in any other
        ' mode leave bCntr_ChangedNormal untouched.
        If iMainMode1 = STATE20_Watch Then
            bCntr_ChangedNormal = True
        End If
    End Sub

    Private Sub ToolStripMenu_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenu_Help.Click
        Try
            Dim myProcess As System.Diagnostics.Process
            ' The path is a plain concatenation, so sGazDirPar must already end with a directory
            ' separator for this to reach help\index.html.
            myProcess = System.Diagnostics.Process.Start(sGazDirPar & "help\index.html")
        Catch
            MsgBox("Helpファイルを開けません")
        End Try
    End Sub


    ''' <summary>
    ''' Returns the paths ordered by file length, largest first: Array.Sort orders the sizes
    ''' ascending and moves each path with its size, then only the path array is reversed. Example:
    ''' sizes a=10, b=30, c=20 sort to a, c, b and reverse to b, c, a. Because the array is ByRef,
    ''' the caller's array is reordered in place as well. Arrays of zero or one element come back
    ''' untouched; FileLen throws if a path does not exist.
    ''' </summary>
    Function saFcSortFileSize(ByRef sArgFiles() As String) As String()
        If sArgFiles.Count >= 2 Then
            Dim i As Integer
            Dim aArgSizes(sArgFiles.Count - 1) As Integer
            For i = 0 To sArgFiles.Count - 1
                aArgSizes(i) = FileLen(sArgFiles(i))
            Next
            Array.Sort(aArgSizes, sArgFiles)
            Array.Reverse(sArgFiles)
        End If
        Return sArgFiles
    End Function

    ''' <summary>
    ''' Removes paths whose name contains sArgOrgNo immediately followed by a digit, i.e. a longer
    ''' number that merely starts with the original one, and returns the shortened array. If
    ''' sArgOrgNo does not end in two digits, nothing is filtered. A path that does not contain
    ''' sArgOrgNo at all is kept but triggers a message box.
    ''' </summary>
    Function saFilterSimPn(ByRef sArgFiles() As String, ByRef sArgOrgNo As String) As String()
        Dim i As Integer
        Dim j As Integer
        Dim iPos As Integer
        If sArgFiles.Count > 0 Then
            If Not IsNumeric(Mid(sArgOrgNo, Len(sArgOrgNo) - 1, 2)) Then
                '　末尾が番号で終わっていない場合 ex)tp   return
                Return sArgFiles
            End If
            ' Walking from the end backwards means the shift-down removal below only moves entries
            ' that have already been checked, so no entry is skipped.
            For i = sArgFiles.Count - 1 To 0 Step -1
                iPos = InStrRev(sArgFiles(i), sArgOrgNo)
                If iPos > 0 Then
                    ' 原番号のポジションのひとつあと 英数字
                    If IsNumeric(Mid(sArgFiles(i), iPos - 1 + Len(sArgOrgNo) + 1, 1)) Then
                        ' Removal shifts every later entry down one slot and then shrinks the
                        ' array by one with ReDim Preserve; for the last entry no shift is needed,
                        ' so it is blanked and cut off.
                        If i < sArgFiles.Count - 1 Then
                            For j = i To sArgFiles.Count - 2
                                sArgFiles(j) = sArgFiles(j + 1)
                            Next
                            ReDim Preserve sArgFiles(sArgFiles.Count - 1 - 1)
                        Else
                            sArgFiles(i) = ""
                            ReDim Preserve sArgFiles(sArgFiles.Count - 1 - 1)
                        End If
                    End If
                Else
                    MsgBox("類似番号フィルタのエラー:引数が正しくない")
                End If
            Next
        End If
        Return sArgFiles
    End Function

    ''' <summary>
    ''' Drops paths whose kind code matches one of six fixed combinations and returns the shortened
    ''' array. The code joins the first two characters of the file name with the (up to) two
    ''' characters before the last dot, separated by "-". Example: "C:\d\WO2005123456A3.pdf" gives
    ''' "WO" and "A3", so "WO-A3" is removed; "...45.pdf" gives a numeric suffix, which becomes
    ''' empty, so "WO-" is kept.
    ''' </summary>
    Function saFilterKd(ByRef sArgFiles() As String) As String()
        Dim i As Integer
        Dim j As Integer
        Dim iPos As Integer
        Dim sKd2 As String
        Dim sKd1 As String
        Dim sFn2 As String
        Dim sKd As String
        Dim Cword As Boolean

        If sArgFiles.Count > 0 Then
            For i = sArgFiles.Count - 1 To 0 Step -1
                sFn2 = sArgFiles(i)
                iPos = InStrRev(sFn2, "\")
                ' The name starts after the last backslash, so a bare file name without a folder
                ' also works (InStrRev returns 0 and Mid starts at 1).
                sKd2 = Mid(sFn2, iPos + 1, 2)
                iPos = InStrRev(sFn2, ".")
                sKd1 = Mid(sFn2, iPos - 2, 2)
                ' A fully numeric suffix means the name ends in its number with no kind letter, so
                ' it is blanked; a suffix starting with a digit keeps only that first character,
                ' e.g. "5B" becomes "5".
                If IsNumeric(sKd1) = True Then
                    sKd1 = ""
                ElseIf IsNumeric(Mid(sKd1, 1, 1)) = True Then
                    sKd1 = Mid(sKd1, 1, 1)
                End If
                sKd = sKd2 & "-" & sKd1

                Select Case sKd
                    Case "WO-A3", "EP-A3", "ES-A3"
                        Cword = True
                    Case "WO-A8", "EP-A8", "EP-B8"
                        Cword = True
                    Case Else
                        Cword = False
                End Select

                ' Same backward shift-and-shrink removal as in saFilterSimPn; iterating from the
                ' end keeps indices of unchecked entries stable.
                If Cword = True Then
                    If i < sArgFiles.Count - 1 Then
                        For j = i To sArgFiles.Count - 2
                            sArgFiles(j) = sArgFiles(j + 1)
                        Next
                        ReDim Preserve sArgFiles(sArgFiles.Count - 1 - 1)
                    Else
                        sArgFiles(i) = ""
                        ReDim Preserve sArgFiles(sArgFiles.Count - 1 - 1)
                    End If
                End If

            Next
        End If
        Return sArgFiles
    End Function


    ''' <summary>
    ''' Win32 call used to poll the physical key state without waiting for a window message.
    ''' </summary>
    <DllImport("user32.dll")> _
    Public Shared Function GetAsyncKeyState(ByVal vKey As System.Int32) As System.Int16
    End Function
    ''' <summary>
    ''' Returns 0 when Escape is not held at the moment of the call. When it is held, returns the
    ''' MsgBox result if aMsg is non-empty (aOpt adds the button style) or 1 otherwise. It then
    ''' spins until the key is released so that one press is reported once, not again on the next
    ''' poll.
    ''' </summary>
    Private Function Check_EscKey(ByRef aMsg As String, ByRef aOpt As Integer) As Integer
        Dim blnKeyIn As Long

        Check_EscKey = 0
        ' Bit &H8000 of the result is set while the key is currently down; the lower bits are
        ' masked off.
        blnKeyIn = GetAsyncKeyState(VK_ESCAPE) And &H8000
        If blnKeyIn <> 0 Then
            If aMsg <> "" Then
                Check_EscKey = MsgBox(aMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground + aOpt)
            Else
                Check_EscKey = 1
            End If

            While blnKeyIn <> 0
                blnKeyIn = GetAsyncKeyState(VK_ESCAPE) And &H8000
            End While
        End If

    End Function

    Public Sub subOption_Init_MsgOff()
        Dim i As Integer
        For i = 0 To 1
            bOptMsgOff(i) = False
        Next
    End Sub
    ''' <summary>
    ''' Reads the first two characters: "T" sets the matching flag, anything else, including a
    ''' missing character in a shorter string, clears it. Example: "TF" gives (True, False); "T"
    ''' gives (True, False).
    ''' </summary>
    Public Sub subOption_Get_MsgOff(ByVal sArgMsgOff As String)
        Dim i As Integer
        For i = 0 To 1
            If Mid(sArgMsgOff, i + 1, 1) = "T" Then
                bOptMsgOff(i) = True
            Else
                bOptMsgOff(i) = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the inverse of subOption_Get_MsgOff, always two characters, e.g. (False, True) gives
    ''' "FT".
    ''' </summary>
    Public Function fnOption_Set_MsgOff() As String
        Dim i As Integer
        Dim sBuf As String
        sBuf = ""
        For i = 0 To 1
            If bOptMsgOff(i) = True Then
                sBuf = sBuf & "T"
            Else
                sBuf = sBuf & "F"
            End If
        Next
        fnOption_Set_MsgOff = sBuf
    End Function

    Private Sub DataGridView1_ColumnHeaderMouseClick_dummy(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ' Forwards the grid's header-click event to the handler of the same name without the
        ' suffix.
        DataGridView1_ColumnHeaderMouseClick(sender, e)
    End Sub

    Private Sub MenuA_フィルタ設定_ToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles MenuA_フィルタ設定_ToolStripMenuItem.DropDownOpening
        ' Rebuilds the filter menu each time it is about to drop down, so its items reflect the
        ' current filter state.
        SetMenu_Filter()
    End Sub

    Private Sub ToolStripMenuItemFilter列テキスト_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter列テキスト.Click
        ToolStripMenuItemフィルタ_テキスト列_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilter列チェック_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter列チェック.Click
        ToolStripMenuItemフィルタ_チェック列_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilter列アイテム_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter列アイテム.Click
        ToolStripMenuItemフィルタ_アイテム列_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Also bound to the first full-text/bibliographic filter item. Only this variant sets MenuPos,
    ''' placing it 40 pixels right of and below the form's top-left corner before opening setting 1.
    ''' </summary>
    Private Sub ToolStripMenuItemFilter公報データ設定A_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ設定A.Click, 全文書誌フィルタ設定1ToolStripMenuItem.Click
        MenuPos.iX = Me.Location.X + 40
        MenuPos.iY = Me.Location.Y + 40
        ToolStripMenuItemFilter_全文等1_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilter公報データ設定B_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ設定B.Click, 全文書誌フィルタ設定2ToolStripMenuItem.Click
        ToolStripMenuItemFilter_全文等2_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilter公報データ設定C_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ設定C.Click, 全文書誌フィルタ設定3ToolStripMenuItem.Click
        ToolStripMenuItemFilter_全文等3_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilter公報データ解除A_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ解除A.Click, 全文書誌フィルタ解除1ToolStripMenuItem.Click
        ' Index 1, 2 or 3 selects which of the three full-text filter settings is cleared.
        ToolStripMenuItemFilter_全文クリア_Click(1)
    End Sub
    Private Sub ToolStripMenuItemFilter公報データ解除B_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ解除B.Click, 全文書誌フィルタ解除2ToolStripMenuItem.Click
        ToolStripMenuItemFilter_全文クリア_Click(2)
    End Sub
    Private Sub ToolStripMenuItemFilter公報データ解除C_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter公報データ解除C.Click, 全文書誌フィルタ解除3ToolStripMenuItem.Click
        ToolStripMenuItemFilter_全文クリア_Click(3)
    End Sub

    Private Sub ToolStripMenuItemFilterハイライト設定_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilterハイライトOnOff.Click, FilterハイライトOnOff_ToolStripMenuItem.Click
        'コードメニューフィルタハイライト
        If bFilterHLight = True Then
            ' Flips the highlight state from the current bFilterHLight value.
            SubFilterHighLight_OnOff(False)
        Else
            SubFilterHighLight_OnOff(True)
        End If
    End Sub

    Private Sub SortMode登録優先_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemSortMode登録優先.Click
        ' The mode is assigned before Sort so it is already in place when the grid re-sorts on the
        ' 文献番号 column.
        iSortMode = 1
        Me.DataGridView1.Sort(DataGridView1.Columns("文献番号"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    Private Sub SortMode特許優先_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemSortMode特許優先.Click
        ' Same re-sort as above, with mode 2 instead of 1.
        iSortMode = 2
        Me.DataGridView1.Sort(DataGridView1.Columns("文献番号"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub ToolStripMenuItemFilterClear1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFilter列解除.Click
        ToolStripMenuItemフィルタ単クリア_Click()
    End Sub

    Private Sub ToolStripMenuItemFilterClearAll_Click(sender As System.Object, e As System.EventArgs) Handles フィルタ全解除ToolStripMenuItem.Click
        ToolStripMenuItemフィルタ全クリア_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilterRetry_Click(sender As System.Object, e As System.EventArgs) Handles フィルタ再適用ToolStripMenuItem.Click
        ToolStripMenuItem再適用_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilterReadSettingFile_Click(sender As System.Object, e As System.EventArgs) Handles フィルタ設定読込ToolStripMenuItem.Click
        ToolStripMenuItemFilter設定ファイル読込_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemFilterWriteSettingFile_Click(sender As System.Object, e As System.EventArgs) Handles フィルタ設定保存ToolStripMenuItem.Click
        ToolStripMenuItemFilter設定ファイル書出_Click(sender, e)
    End Sub

    Private Sub 列クリアToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem列データ消去.Click
        ToolStripMenuItem列クリア_Click(sender, e)
    End Sub

    Private Sub 全フィルタ内容一覧ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 全フィルタ内容一覧ToolStripMenuItem.Click
        ToolStripMenuItemフィルタ内容一覧_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem_Copy_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem_Copy.Click
        Try
            ' Any failure, such as no current cell or a value that cannot be converted to a
            ' string, falls to the Catch and shows the message instead of throwing.
            Dim t As String = CStr(Me.DataGridView1(Me.DataGridView1.CurrentCell.ColumnIndex, Me.DataGridView1.CurrentCell.RowIndex).Value)
            If Not (t Is Nothing) Then
                Clipboard.SetDataObject(t)
            End If
        Catch ex As Exception
            MsgBox("クリップボードへのコピーを失敗しました。", MsgBoxStyle.MsgBoxSetForeground)
        End Try

    End Sub

    Private Sub MenuT_CopyMono_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_CopyMono_ToolStripMenuItem.Click
        ContextMenuTxt_CopyPart(sender, e)
    End Sub

    Private Sub MenuT_CopyAll_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_CopyAll_ToolStripMenuItem.Click
        ContextMenuTxt_CopyAll(sender, e)
    End Sub

    Private Sub MenuT_ハイライト編集ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_ハイライト編集ToolStripMenuItem.Click
        DialogKeyWord.Show()
    End Sub

    Private Sub MenuT_マーキング編集ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_マーキング編集ToolStripMenuItem.Click
        ContextMenuTxt_Marking(sender, e)
    End Sub

    Private Sub MenuT_請求の範囲ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_請求の範囲ToolStripMenuItem.Click
        ' Each jump item passes its own marker from sJump1 to sJump7 together with the message
        ' text naming the section that is absent.
        subFindJump(sJump1, "[請求の範囲]はありません")
    End Sub

    Private Sub MenuT_詳細な説明ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_詳細な説明ToolStripMenuItem.Click
        subFindJump(sJump2, "[詳細な説明]はありません")
    End Sub

    Private Sub MenuT_解決しようとする課題ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_解決しようとする課題ToolStripMenuItem.Click
        subFindJump(sJump3, "[解決しようとする課題]はありません")
    End Sub

    Private Sub MenuT_実施の形態ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_実施の形態ToolStripMenuItem.Click
        subFindJump(sJump4, "[実施の形態]はありません")
    End Sub

    Private Sub MenuT_効果ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_効果ToolStripMenuItem.Click
        subFindJump(sJump5, "[効果]はありません")
    End Sub

    Private Sub MenuT_図面の簡単な説明ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_図面の簡単な説明ToolStripMenuItem.Click
        subFindJump(sJump6, "[図面の簡単な説明]はありません")
    End Sub

    Private Sub MenuT_補正書ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT2_補正書ToolStripMenuItem.Click
        subFindJump(sJump7, "[補正書]はありません")
    End Sub

    Private Sub MenuT_FindWord_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_FindWord_ToolStripMenuItem.Click
        sSearchWords()
    End Sub

    Private Sub MenuT_DispPic_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_DispPic_ToolStripMenuItem.Click
        sShowPicture_FromName() '画像を表示する
    End Sub

    Private Sub テキストエリアにPDF表示ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles MenuT_XChgPdf_ToolStripMenuItem.Click
        ' The swap only runs when the right browser is showing and the text box has text; whether
        ' the left browser is already visible decides the direction passed to
        ' subPdf_XchangeTxtPdf.
        If WebBrowserRight.Visible = True And RichTextBox1.TextLength > 0 Then
            If WebBrowserLeft.Visible = True Then
                subPdf_XchangeTxtPdf(False)      'txtとpdf入替
            Else
                subPdf_XchangeTxtPdf(True)      'txtとpdf入替
            End If
        End If
    End Sub

#Region "コンテキストメニュー表示設定"
    ''' <summary>
    ''' bTmenuDsp indices used in this region: 3 jump submenu, 7 goo English-Japanese, 8 ALC
    ''' English-Japanese, 9 text/PDF swap, 10 copy all. Each toggle keeps the item's visibility, its
    ''' checkmark and the flag in step.
    ''' </summary>
    Private Sub ToolStripMenuItem_DspJump_Click_1(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_DspJump.Click
        If bTmenuDsp(3) = True Then
            MenuT_Jump_ToolStripMenuItem.Visible = False
            ToolStripSeparatorJump.Visible = False
            ToolStripMenuItem_DspJump.Checked = False
            bTmenuDsp(3) = False
        Else
            MenuT_Jump_ToolStripMenuItem.Visible = True
            ToolStripSeparatorJump.Visible = True
            ToolStripMenuItem_DspJump.Checked = True
            bTmenuDsp(3) = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles index 7 with the same visibility, checkmark and flag update as the jump toggle.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click_1(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_DspEJgoo.Click
        If bTmenuDsp(7) = True Then
            MenuT_GooEJ_ToolStripMenuItem1.Visible = False
            ToolStripMenuItem_DspEJgoo.Checked = False
            bTmenuDsp(7) = False
        Else
            MenuT_GooEJ_ToolStripMenuItem1.Visible = True
            ToolStripMenuItem_DspEJgoo.Checked = True
            bTmenuDsp(7) = True
        End If
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_DspEJAlk.Click
        If bTmenuDsp(8) = True Then
            MenuT_選択Alk英和_ToolStripMenuItem.Visible = False
            ToolStripMenuItem_DspEJAlk.Checked = False
            bTmenuDsp(8) = False
        Else
            MenuT_選択Alk英和_ToolStripMenuItem.Visible = True
            ToolStripMenuItem_DspEJAlk.Checked = True
            bTmenuDsp(8) = True
        End If
    End Sub

    Private Sub ToolStripMenuItem_DspAllCopy_Click(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_DspAllCopy.Click
        ' Index 10 governs the copy-all item; no separator is involved, unlike indices 3 and 9.
        If bTmenuDsp(10) = True Then
            MenuT_CopyAll_ToolStripMenuItem.Visible = False
            ToolStripMenuItem_DspAllCopy.Checked = False
            bTmenuDsp(10) = False
        Else
            MenuT_CopyAll_ToolStripMenuItem.Visible = True
            ToolStripMenuItem_DspAllCopy.Checked = True
            bTmenuDsp(10) = True
        End If
    End Sub
    Private Sub ToolStripMenuItem_DspXchg_Click(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_DspXchg.Click
        ' Index 9 also hides or shows the separator above the swap item.
        If bTmenuDsp(9) = True Then
            ToolStripSeparatorChgTxtPdf.Visible = False
            MenuT_XChgPdf_ToolStripMenuItem.Visible = False
            ToolStripMenuItem_DspXchg.Checked = False
            bTmenuDsp(9) = False
        Else
            ToolStripSeparatorChgTxtPdf.Visible = True
            MenuT_XChgPdf_ToolStripMenuItem.Visible = True
            ToolStripMenuItem_DspXchg.Checked = True
            bTmenuDsp(9) = True
        End If
    End Sub
    ''' <summary>
    ''' Reapplies indices 3, 7, 8, 9 and 10 every time the menu opens, so visibility follows the
    ''' flags even if they were changed elsewhere, such as when settings were loaded.
    ''' </summary>
    Private Sub ContextMenuTxt_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles ContextMenuTxt.Opening
        If bTmenuDsp(10) = True Then
            MenuT_CopyAll_ToolStripMenuItem.Visible = True
        Else
            MenuT_CopyAll_ToolStripMenuItem.Visible = False
        End If
        If bTmenuDsp(3) = True Then
            MenuT_Jump_ToolStripMenuItem.Visible = True
            ToolStripSeparatorJump.Visible = True
        Else
            MenuT_Jump_ToolStripMenuItem.Visible = False
            ToolStripSeparatorJump.Visible = False
        End If

        If bTmenuDsp(9) = True Then
            MenuT_XChgPdf_ToolStripMenuItem.Visible = True
            ToolStripSeparatorChgTxtPdf.Visible = True
        Else
            MenuT_XChgPdf_ToolStripMenuItem.Visible = False
            ToolStripSeparatorChgTxtPdf.Visible = False
        End If

        If bTmenuDsp(7) = True Then
            MenuT_GooEJ_ToolStripMenuItem1.Visible = True
        Else
            MenuT_GooEJ_ToolStripMenuItem1.Visible = False
        End If

        If bTmenuDsp(8) = True Then
            MenuT_選択Alk英和_ToolStripMenuItem.Visible = True
        Else
            MenuT_選択Alk英和_ToolStripMenuItem.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Refreshes the checkmarks of all eleven display options, indices 0 to 10, from bTmenuDsp
    ''' before the settings submenu drops down.
    ''' </summary>
    Private Sub ToolStripMenuItem4_DropDownOpening(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem4.DropDownOpening
        If bTmenuDsp(0) = True Then
            ToolStripMenuItem_DspCopy.Checked = True
        Else
            ToolStripMenuItem_DspCopy.Checked = False
        End If

        If bTmenuDsp(10) = True Then
            ToolStripMenuItem_DspAllCopy.Checked = True
        Else
            ToolStripMenuItem_DspAllCopy.Checked = False
        End If

        If bTmenuDsp(1) = True Then
            ToolStripMenuItem_DspHighlight.Checked = True
        Else
            ToolStripMenuItem_DspHighlight.Checked = False
        End If

        If bTmenuDsp(2) = True Then
            ToolStripMenuItem_DspMarking.Checked = True
        Else
            ToolStripMenuItem_DspMarking.Checked = False
        End If

        If bTmenuDsp(3) = True Then
            ToolStripMenuItem_DspJump.Checked = True
        Else
            ToolStripMenuItem_DspJump.Checked = False
        End If

        If bTmenuDsp(4) = True Then
            ToolStripMenuItem_DspNet.Checked = True
        Else
            ToolStripMenuItem_DspNet.Checked = False
        End If

        If bTmenuDsp(5) = True Then
            ToolStripMenuItem_DspFind.Checked = True
        Else
            ToolStripMenuItem_DspFind.Checked = False
        End If

        If bTmenuDsp(6) = True Then
            ToolStripMenuItem_DspPic.Checked = True
        Else
            ToolStripMenuItem_DspPic.Checked = False
        End If

        If bTmenuDsp(9) = True Then
            ToolStripMenuItem_DspXchg.Checked = True
        Else
            ToolStripMenuItem_DspXchg.Checked = False
        End If

        If bTmenuDsp(7) = True Then
            ToolStripMenuItem_DspEJgoo.Checked = True
        Else
            ToolStripMenuItem_DspEJgoo.Checked = False
        End If

        If bTmenuDsp(8) = True Then
            ToolStripMenuItem_DspEJAlk.Checked = True
        Else
            ToolStripMenuItem_DspEJAlk.Checked = False
        End If
    End Sub

#End Region

#Region "PictureBoxメニュー"
    Private Sub MenuP_RotR_StripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_RotR_StripMenuItem.Click

    End Sub
    Private Sub MenuP_RotL_StripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_RotL_StripMenuItem.Click

    End Sub
    Private Sub MenuP_CopyToBoard_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_CopyToBoard_ToolStripMenuItem.Click

    End Sub
    Private Sub MenuP_SaveJpg_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_SaveJpg_ToolStripMenuItem.Click

    End Sub
    Private Sub ToolStripMenuItem_ThumCount_10_Click(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem_ThumCount_10.Click

    End Sub
    Private Sub MenuP_TiffViewer_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_TiffViewer_ToolStripMenuItem.Click

    End Sub
    Private Sub MenuP_図の説明文ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_図の説明文ToolStripMenuItem.Click

    End Sub
    Private Sub Thum_SizeLL_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles Thum_SizeLL_ToolStripMenuItem.Click

    End Sub
    Private Sub WidePic_SizeWH_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles WidePic_SizeWH_ToolStripMenuItem.Click

    End Sub
    Private Sub MenuP_Thum_QH_ToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles MenuP_Thum_QH_ToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' Opens the working folder sGazDirPar in the shell; any failure shows an error message.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        Try
            System.Diagnostics.Process.Start(sGazDirPar)
        Catch ex As Exception
            MsgBox("作業フォルダを開けません。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Appends one line, prefixed with a minute-resolution timestamp such as "2024_0131_0945 ", to
    ''' a fixed log file written in code page 932 (Shift-JIS).
    ''' </summary>
    Public Sub subTest_Log(aText As String)
        Try
            Dim w As New StreamWriter("D:\GazLog.txt", True, System.Text.Encoding.GetEncoding(932))
            w.Write(DateTime.Now.ToString("yyyy_MMdd_HHmm") & " " & aText & vbCrLf)
            w.Close()
        Catch ex As OutOfMemoryException
            MsgBox("メモリ不足が発生しました。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        Catch ex As Exception
            MsgBox("ログ書き込み失敗しました" & vbCrLf & ex.ToString)
        End Try
    End Sub


    Public Sub subTest_StopWatchStart()
        sw.Reset()
        sw.Start()
    End Sub
    ''' <summary>
    ''' Stops the shared stopwatch and shows the elapsed TimeSpan in its default text form with
    ''' aText below it.
    ''' </summary>
    Public Sub subTest_StopWatchEnd(aText As String)
        Dim ts As TimeSpan
        sw.Stop()
        MsgBox("Time:" & sw.Elapsed.ToString & vbCrLf & aText)
    End Sub
    ''' <summary>
    ''' Same reset-and-start as subTest_StopWatchStart; the return value is always 0.0.
    ''' </summary>
    Public Function fidStopWatchStart() As Double
        sw.Reset()
        sw.Start()
        Return 0.0
    End Function
    ''' <summary>
    ''' Converts the elapsed TimeSpan text "hh:mm:ss.fffffff" into seconds by splitting on colons.
    ''' Example: "00:01:02.5000000" gives 0*3600 + 60*1 + 2.5 = 62.5, since Val keeps the fractional
    ''' part of the last field.
    ''' </summary>
    Public Function fidStopWatchEnd() As Double
        '秒を返す
        Dim ts As TimeSpan
        Dim tsDbl As Double
        Dim s As String
        Dim em
        sw.Stop()
        ts = sw.Elapsed
        s = ts.ToString
        em = Split(s, ":")
        tsDbl = 3600 * Val(em(0))
        tsDbl = tsDbl + 60 * Val(em(1))
        tsDbl = tsDbl + Val(em(2))
        fidStopWatchEnd = tsDbl
    End Function

#Region "テキストファイル(xml)utf8/sjis 読込"

    ''' <summary>
    ''' Reads only the first line, which ReadFile_2type uses to inspect the XML declaration.
    ''' </summary>
    Public Sub ReadFile_utf8_line(ByVal aFile As String, ByRef sArgText As String)
        Dim smr As StreamReader
        smr = New StreamReader(aFile, Encoding.GetEncoding("UTF-8"))
        sArgText = smr.ReadLine
        smr.Close()
        smr = Nothing
    End Sub
    Public Sub ReadFile_utf8_all(ByVal aFile As String, ByRef sArgText As String)
        Dim smr As StreamReader
        smr = New StreamReader(aFile, Encoding.GetEncoding("UTF-8"))
        sArgText = smr.ReadToEnd
        smr.Close()
        smr = Nothing
    End Sub
    Public Sub ReadFile_sjis_all(ByVal aFile As String, ByRef sArgText As String)
        Dim smr As StreamReader
        smr = New StreamReader(aFile, Encoding.GetEncoding("SJIS"))
        sArgText = smr.ReadToEnd
        smr.Close()
        smr = Nothing
    End Sub
    ''' <summary>
    ''' Picks the decoding from the XML declaration on the first line, read as UTF-8, which gives
    ''' the same result for the ASCII-only declaration in either encoding. If the declaration names
    ''' neither encoding, sArgText is set to "" after a message.
    ''' </summary>
    Public Sub ReadFile_2type(ByVal aFile As String, ByRef sArgText As String)
        Dim sText As String
        sText = ""
        ReadFile_utf8_line(aFile, sText)
        ' Normalisation order matters: lower-casing and turning "_" into "-" first lets
        ' "Shift_JIS" become "shift-jis" and then "sjis", and "UTF_8" become "utf-8". Only the
        ' double-quoted encoding="..." form is matched below.
        sText = LCase(sText)
        'encoding="UTF-8"?>
        sText = Replace(sText, "_", "-")
        sText = Replace(sText, "shift-jis", "sjis")
        sText = Replace(sText, "cp932", "sjis")
        sText = Replace(sText, "utf8", "utf-8")

        If InStr(sText, "encoding=""sjis""") >= 1 Then
            ReadFile_sjis_all(aFile, sArgText)
        ElseIf InStr(sText, "encoding=""utf-8""") >= 1 Then
            ReadFile_utf8_all(aFile, sArgText)
        Else
            MsgBox("不明")
            sArgText = ""
        End If
    End Sub

#End Region


End Class
