' Tracks edits in DataGridView1 for a periodic-save feature and supports the list screen around
' it. Cell value changes set the shared changed flags and count distinct edited rows in
' iListBackupCount, which subList_BackupMenuSet resets along with iListBackupEdited.
' ToolStripComboBox1 sets iListBackupLimit from the leading number of its entry text. Most edit
' handling runs only while iMainMode1, set through subCntr_ModeChange, equals STATE20_Watch. When
' iList_FamilyInfo is 2, an edit in the current row is copied down to following rows that share
' its column 4 value. Other members highlight the current row, scroll it to a set position, open
' the option and sort forms, and show a status label that other threads can update.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "コントロール設定"
    ''' <summary>
    ''' Row index of the last edit counted toward iListBackupCount. subList_BackupMenuSet sets it to
    ''' -1 so the first edit in any row counts, and repeated edits in the same row count once.
    ''' </summary>
    Private iListBackupEdited As Integer
#End Region

#Region "グローバル変数１、for リスト"
    ''' <summary>
    ''' Highlights the current row in cyan and saves its previous back color and index in
    ''' iList_BeforeColor and iList_BeforeRow so they can be restored. iList_BeforeRow below zero
    ''' means no highlight is active, so a second call before it is reset shows an error instead of
    ''' overwriting the saved color.
    ''' </summary>
    Public Sub subList_RestartSetBackColor()

        If DataGridView1.RowCount > 0 Then

            If (iList_BeforeRow < 0) Then
                Dim row As Integer

                If (DataGridView1.CurrentRow IsNot Nothing) Then

                    row = DataGridView1.CurrentRow.Index
                    iList_BeforeColor = DataGridView1.Rows(row).DefaultCellStyle.BackColor
                    DataGridView1.Rows(row).DefaultCellStyle.BackColor = Color.Cyan
                    iList_BeforeRow = row

                End If

            Else
                MsgBox("エラーが発生しました：subList_RestartSetBackColor()を連続呼び出し", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
            End If

        Else
            ' With an empty grid the saved state is reset to -1 and Red, which marks that no row
            ' is highlighted.
            iList_BeforeRow = -1
            iList_BeforeColor = Color.Red
        End If

    End Sub

    Public Sub subList_BackupMenuSet()
        Dim i As Integer
        Dim menuBackup() As String
        Dim sOld As String
        menuBackup = {"自動保存しない", "  1行毎に保存", "  2行毎に保存", "  5行毎に保存", " 10行毎に保存"}

        ' Clamps the limit to the largest menu choice, 10.
        If iListBackupLimit > 10 Then
            iListBackupLimit = 10
        End If

        For i = 0 To menuBackup.Count - 1
            ToolStripComboBox1.Items.Add(menuBackup(i))
        Next

        sOld = menuBackup(0)
        For i = 1 To menuBackup.Count - 1
            ' The first three characters of each entry hold the padded number, e.g. " 10" gives
            ' Val 10 and "  5" gives 5. Index 0 is skipped because its text has no number.
            If iListBackupLimit = Val(Mid(menuBackup(i), 1, 3)) Then
                ToolStripComboBox1.Text = menuBackup(i)
            End If
        Next
        ' When no entry matched, e.g. a limit of 3, the combo shows the no-save entry.
        If ToolStripComboBox1.Text = "" Then
            ToolStripComboBox1.Text = menuBackup(0)
        End If

        ' Resetting both values means the next edit in any row increments iListBackupCount from
        ' zero.
        iListBackupCount = 0
        iListBackupEdited = -1

    End Sub

    Public Sub subCntr_ModeChange(ByVal iMode1 As Integer)
        iMainMode1 = iMode1
    End Sub

#End Region

#Region "コントロールのイベント"
    ''' <summary>
    ''' A selection changes the limit only in watch mode. Index 0 sets 0, and other entries parse
    ''' their first three characters, e.g. "  2行毎に保存" gives 2. The menu dropdown is then closed.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If iMainMode1 = STATE20_Watch Then
            If sender.SelectedIndex = 0 Then
                iListBackupLimit = 0
            Else
                iListBackupLimit = Val(Mid(sender.Text, 1, 3))
            End If
            リストToolStripMenuItem.HideDropDown()
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Dim i As Integer
        Dim bNeedChange As Boolean

        ' Marks the data as changed for both normal saving and backup in every mode, but only for
        ' real rows.
        If e.RowIndex >= 0 Then
            bCntr_ChangedNormal = True
            bCntr_ChangedBackup = True
        End If

        If iMainMode1 = STATE20_Watch Then

            If e.ColumnIndex >= 0 Then

                ' Propagation applies only when iList_FamilyInfo is 2 and the change is in the row
                ' holding the current cell. Values written into later rows below raise this event
                ' again for other rows, so they do not propagate again.
                If iList_FamilyInfo = 2 Then
                    If DataGridView1.CurrentCell.RowIndex = e.RowIndex Then
                        ' The edited cell is marked as entered by hand: regular font,
                        ' COLOR_FAM_MAN color, and a lavender background for check box columns.
                        DataGridView1.Item(e.ColumnIndex, e.RowIndex).Style.Font = New Font(DataGridView1.Font, DataGridView1.Font.Style Or FontStyle.Regular)
                        DataGridView1.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = COLOR_FAM_MAN
                        If DataGridView1.Columns.Item(e.ColumnIndex).CellType.Name = "DataGridViewCheckBoxCell" Then
                            DataGridView1.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.Lavender
                        End If
                        ' Only the first row of a run of consecutive rows with equal column 4
                        ' values propagates. Row 0 always qualifies, and a row whose column 4
                        ' equals the row above does not.
                        bNeedChange = True
                        If e.RowIndex = 0 Then
                            bNeedChange = True
                        ElseIf DataGridView1.Item(4, e.RowIndex).Value <> DataGridView1.Item(4, e.RowIndex - 1).Value Then
                            bNeedChange = True
                        Else
                            bNeedChange = False
                        End If

                        If bNeedChange Then
                            If e.RowIndex <> DataGridView1.RowCount - 1 Then
                                ' Walks down while column 4 matches. It copies the value into
                                ' cells not already marked COLOR_FAM_MAN, so later rows edited by
                                ' hand keep their values, and marks copies with COLOR_FAM_CPY and
                                ' italics. Example: rows 3 to 5 share a column 4 value and row 6
                                ' differs, so editing row 3 fills rows 4 and 5 and stops at 6.
                                For i = e.RowIndex + 1 To DataGridView1.RowCount - 1
                                    If DataGridView1.Item(4, e.RowIndex).Value = DataGridView1.Item(4, i).Value Then

                                        If DataGridView1.Item(e.ColumnIndex, i).Style.ForeColor <> COLOR_FAM_MAN Then

                                            If DataGridView1.Columns.Item(e.ColumnIndex).CellType.Name = "DataGridViewCheckBoxCell" Then
                                                DataGridView1.Item(e.ColumnIndex, i).Value = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value 'BOOL型のため
                                            Else
                                                DataGridView1.Item(e.ColumnIndex, i).Value = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value
                                            End If
                                            DataGridView1.Item(e.ColumnIndex, i).Style.ForeColor = COLOR_FAM_CPY
                                            DataGridView1.Item(e.ColumnIndex, i).Style.Font = New Font(DataGridView1.Font, DataGridView1.Font.Style Or FontStyle.Italic)
                                        End If

                                    Else
                                        ' Setting the loop variable to the last index ends the For
                                        ' loop after this pass, because the run has ended.
                                        i = DataGridView1.RowCount - 1
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If


                ' Counts each run of edits in one row once, so editing row 2, row 2 again, then
                ' row 5 adds 2.
                If e.RowIndex <> iListBackupEdited Then
                    iListBackupCount += 1
                    iListBackupEdited = e.RowIndex
                End If

            Else
                MsgBox("エラーが発生しました：範囲外の行を指定しました", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Commits each edit at once so CellValueChanged fires while the cell is still dirty, e.g. as
    ''' soon as a check box is clicked rather than when the cell loses focus.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
#End Region

#Region "オプション設定"
    Private fDialog2 As DialogOption
    Private fForm7 As Form7Marker
    Private Sub オプションToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuA_オプションToolStripMenuItem1.Click
        ShowDialogOption(-1)
    End Sub
    ''' <summary>
    ''' Opens DialogOption modally on the tab given by iArgTabPage (-1 from the menu) and stores the
    ''' optional marker form in fForm7. The dialog is disposed after it closes.
    ''' </summary>
    Public Sub ShowDialogOption(ByVal iArgTabPage As Integer, Optional ByRef oArgForm7 As Form7Marker = Nothing)
        fForm7 = oArgForm7
        fDialog2 = New DialogOption
        fDialog2.Set_DialogOption_TabPage(iArgTabPage)
        fDialog2.ShowDialog(Me)                             'VB2008專用
        fDialog2.Dispose()
        fDialog2 = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Scrolls the grid so the current row appears at position iList_DisplayCellPos from the top,
    ''' capped by the number of rows shown. A position of 0 or less turns this off.
    ''' </summary>
    Public Sub subCntr_ListAutoScroll()
        Dim i As Integer

        Try
            i = 0
            If iList_DisplayCellPos > 0 Then
                If DataGridView1.RowCount > 0 Then
                    If DataGridView1.CurrentRow IsNot Nothing Then
                        ' Example: with position 5, 20 rows displayed and current row 12, i is 5
                        ' and the first displayed row becomes 8, which puts row 12 fifth.
                        If DataGridView1.DisplayedRowCount(DataGridView1.CurrentCell.ColumnIndex <> 0) > iList_DisplayCellPos Then
                            i = iList_DisplayCellPos
                        Else
                            i = DataGridView1.DisplayedRowCount(DataGridView1.CurrentCell.ColumnIndex <> 0)
                        End If

                        ' Rows above the target position need no scroll. The target row must also
                        ' be displayed before the first displayed row is moved.
                        If DataGridView1.CurrentRow.Index > i - 1 Then
                            If DataGridView1.Item(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentRow.Index - (i - 1)).Displayed Then
                                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.CurrentRow.Index - (i - 1)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("自動スクロールできません")
        End Try
    End Sub

    Private Sub 複数キーソートToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuA_複数キーソートToolStripMenuItem.Click
        If DataGridView1.RowCount > 0 Then
            FormSort.Show()
        Else
            MsgBox("複数キーソート：行データがありません", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End If

    End Sub

#Region "グローバル変数"
    Private sLabelModeNotice1, sLabelModeNotice2 As String
    ''' <summary>
    ''' Stores text in one of two status slots (aMode 1 or 2) and shows them joined in
    ''' LabelDoingThread. Calls from other threads are re-run on the UI thread through Invoke with
    ''' the same arguments.
    ''' </summary>
    Public Sub subCntr_LabelModeNotice_Text(ByVal aText As String, ByVal aMode As Integer)
        If Me.InvokeRequired Then
            Dim d As New SetLabelModeNotice(AddressOf subCntr_LabelModeNotice_Text)
            Me.Invoke(d, New Object() {aText, aMode})

        Else

            If aMode = 1 Then
                sLabelModeNotice1 = aText
            ElseIf aMode = 2 Then
                sLabelModeNotice2 = aText
            Else
                MsgBox("エラーが発生しました。[ラベル種別]", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
            End If
            LabelDoingThread.Text = sLabelModeNotice1 & " " & sLabelModeNotice2


            ' The label and the cancel menu item are visible only while at least one slot holds
            ' text, so clearing both hides them.
            If sLabelModeNotice1 = "" And sLabelModeNotice2 = "" Then
                LabelDoingThread.Visible = False
                MenuA_中止ToolStripMenuItem.Visible = False
            Else
                LabelDoingThread.Visible = True
                MenuA_中止ToolStripMenuItem.Visible = True
            End If
            ' Update repaints the label at once, so the text appears even while the UI thread
            ' stays busy.
            LabelDoingThread.Update()

        End If
    End Sub
#End Region


    Private Sub ButtonSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSort.Click
        複数キーソートToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Acknowledges the cancel request by changing the menu text and showing a message. No other
    ''' state is changed here.
    ''' </summary>
    Private Sub MenuA_中止ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA_中止ToolStripMenuItem.Click
        Me.MenuA_中止ToolStripMenuItem.Text = "中止受付済み"
        MsgBox("中止要請を受け付けました", MsgBoxStyle.MsgBoxSetForeground)
    End Sub


End Class
