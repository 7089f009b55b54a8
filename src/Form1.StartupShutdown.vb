' Handles the main window's startup and shutdown, and writes the index list from the grid to disk.
' On first show, Form1_Shown sets up menus and controls, loads settings, builds the list and
' applies the saved filter. It ends in STATE20_Watch, and the other handlers return to that state
' as they finish. On close, Form1_Closing hides the dialogs and releases the browsers. Unless
' read-only mode is set, it saves the list, style, filter and settings. subCntr_WriteListFile is
' the one writer that turns grid rows into Shift_JIS comma-separated lines; closing,
' overwrite-save, backup and TRV loading all use it.
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing.Color
Imports System.Text.Encoding
Imports System.Net.NetworkInformation.IPStatus
Imports System.Windows.forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setup version string handed to subCntr_ReadSetupData when the form is first shown.
    ''' </summary>
    Public Const SETUP_VER As String = "1.43"
    ''' <summary>
    ''' Filter file name, appended to sGazDirSys when the filter is saved on close and on
    ''' overwrite-save.
    ''' </summary>
    Public Const FILE_FILTER As String = "filter.xml"
    Public Const FILE_STYLE As String = "style.xml"
    ''' <summary>
    ''' Holds the printer name that PrintDocument1 reported at startup.
    ''' </summary>
    Public sPrt_DefaultPrinter As String
    ''' <summary>
    ''' Lock held by the exit menu handler while it closes the form.
    ''' </summary>
    Private syncobj2 As New Object
    ''' <summary>
    ''' Windows COM call that unloads COM libraries no longer in use; subWeb_Close calls it after
    ''' the browsers are blanked.
    ''' </summary>
    Private Declare Sub CoFreeUnusedLibraries Lib "ole32.dll" ()

    ''' <summary>
    ''' Runs once when the form first appears, so every control exists by now. The order of steps
    ''' matters: settings are read before anything that uses iDrvRewriteType, sFileList or the
    ''' folder variables. The list is built before the filter and saved cursor are restored.
    ''' iMainMode1 moves to STATE20_Watch only at the very end.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        '変数初期化

        ToolStripMenuItem_DspEJgoo.Visible = False
        ' Hides this menu item and the ones after it at startup, so they are not offered unless
        ' later code shows them again.
        ToolStripMenuItem_DspEJAlk.Visible = False
        MenuT_GooEJ_ToolStripMenuItem1.Visible = False
        MenuT_選択Alk英和_ToolStripMenuItem.Visible = False
        MenuT_Net_ToolStripMenuItem.Visible = False ' Web検索

        MenuA_中止ToolStripMenuItem.Visible = False
        ' All three text boxes and Panel2 share one text context menu; the picture box gets its
        ' own.
        RichTextBox1.ContextMenuStrip = ContextMenuTxt
        RichTextBox2.ContextMenuStrip = ContextMenuTxt
        RichTextBox3.ContextMenuStrip = ContextMenuTxt
        PictureBox1.ContextMenuStrip = ContextMenuPic
        Panel2.ContextMenuStrip = ContextMenuTxt
        MenuP_SaveJpg_ToolStripMenuItem.Enabled = False 'JPEG化/保存メニュー無効化
        LineS_ToolStripMenuItem2.Checked = True '●罫線表示メニュー
        RichTextBox1.AcceptsTab = True
        RichTextBox2.AcceptsTab = True
        RichTextBox3.AcceptsTab = True
        ' URL detection is turned off only for the first text box; the other two keep the
        ' control's default.
        RichTextBox1.DetectUrls = False '自動URLリンク禁止

        LabelDoingHLight.Text = ""
        CheckBoxHLightOnOff.Checked = True
        bHighlightOn = True
        CheckBoxHLightOnOff.BackColor = C_COLOR_HL_BACK
        CheckBoxHLightOnOff.ForeColor = C_COLOR_HL_FORE

        ' Loads the find-word dialog's log before the list is built.
        DialogFindWord.subLogInit2() 'ログを読む

        MenuP_CopyToBoard_ToolStripMenuItem.Enabled = False '2010/10/25
        MenuP_RotL_StripMenuItem.Enabled = False
        MenuP_RotR_StripMenuItem.Enabled = False
        SplitContainer3.Panel2.AutoScroll = False

        LabelPicName.Text = ""

        WebBrowserLeft.Visible = False '初回表示時、真白で表示させる
        WebBrowserRight.Visible = False
        LabelLineNo.Text = "- / -"
        LabelDoingThread.Text = ""

        '-------------- リストの見出し・フィルタ--------------
        DataGridView1.AllowUserToAddRows = False 'ユーザー行追加禁止

        ' Loads saved settings; the path variables, the drive type and the read-only mode checked
        ' below all depend on this call.
        subCntr_ReadSetupData(SETUP_VER)


        ' Shows a warning when the current folder contains this build-output path. The message
        ' attributes this to a bad settings file or a folder name that must not be used.
        If InStr(sCurDir, "\WindowsApplication1\bin\Release") >= 1 Then
            MsgBox("[Any CPUモード] ?" & vbCrLf & vbCrLf & "(設定ファイル異常、または、利用禁止フォルダ名と一致した)", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "注意")
        End If

        'Backupの回数
        If iDrvRewriteType = 0 Then
            ' When iDrvRewriteType is 0, one list backup is kept. Any other value keeps none.
            iListBackupLimit = 1
        Else
            iListBackupLimit = 0
        End If

        DataGridView1.Focus()
        SetIndexFocus(0)

        'Indexを作成する
        subCntr_SetList(sFileList, iList_CurRow)

        ' Applies the saved filter. The restore steps below run only when the filter collection
        ' ends up non-empty.
        Filter_Exect(sGazDirSys & "\filter.xml")

        'Indexあり
        If oFilter.Count > 0 Then
            ' Restores list state and puts the cursor back on the saved row. Both change flags are
            ' then cleared, so this restore is not counted as an unsaved edit.
            S_ListResumeState()
            DataGridView1_CurrentCell_DataGridView1(0, iList_CurRow)
            subCntr_LabelLineNo_Set()
            bCntr_ChangedNormal = False
            bCntr_ChangedBackup = False
        End If

        iMainMode1 = 30
        ' When iDrvRewriteType is not 0, scans the user columns for user-memo or user-check
        ' columns. If either is found, the user is told these cannot be used from CD/DVD and the
        ' data must be copied to a hard disk.
        If iDrvRewriteType <> 0 Then

            Dim bUserMemo As Boolean = False
            Dim bUserCheck As Boolean = False
            For i As Integer = LIST_BASECOL To DataGridView1.ColumnCount - 1
                If DataGridView1.Columns.Item(i).Name.ToString = "#_ユーザメモ" Then
                    bUserMemo = True
                ElseIf DataGridView1.Columns.Item(i).Name.ToString = "#_ユーザチェック" Then
                    bUserCheck = True
                End If
            Next
            If bUserMemo Or bUserCheck Then
                MsgBox("CD/DVD起動の場合、ユーザチェック/ユーザメモは使用できません。" & vbCrLf & vbCrLf & _
                        "使用するには、" & vbCrLf & _
                        "TRViewerの全データを[ハードディスク]へコピーし" & vbCrLf & _
                        "[ハードディスク]上から起動して下さい。" _
                               )
            End If

        End If

        ' A highlight mode of 1 selects the fast text mode in the combo box; any other value
        ' selects normal mode.
        If iTxt_ModeHighlight = 1 Then
            ComboBoxHLightMode.SelectedItem = "" & C_HL_NAME_TXT_KOUSOKU & ""
        Else
            ComboBoxHLightMode.SelectedItem = "" & C_HL_NAME_TXT_NORMAL & ""
        End If

        subDispWorkFolder(sGazDirPar)

        TextBoxMemo.Text = ""
        ' Loads the memo text only if Memo.txt exists; otherwise the box stays empty.
        If System.IO.File.Exists(sGazDirSys & "Memo.txt") Then
            TextBoxMemo.Text = System.IO.File.ReadAllText(sGazDirSys & "Memo.txt")
        End If

        If intReadOnlyMode = 1 Then
            TextBoxMemo.ReadOnly = True
        End If

        ' With an empty list, default bibliographic columns are added and their headers formatted.
        ' The change flags are then cleared so these defaults do not count as edits.
        If DataGridView1.RowCount = 0 Then 'リストが空だったら。
            subList_SetShosiDefault()
            subChgColHeaderText()
            bCntr_ChangedNormal = False
            bCntr_ChangedBackup = False
        End If

        sPrt_DefaultPrinter = PrintDocument1.PrinterSettings.PrinterName
        iMainMode1 = STATE20_Watch

    End Sub

    ''' <summary>
    ''' Blanks both embedded browsers, then pumps messages so the navigation can be processed before
    ''' the COM libraries are released.
    ''' </summary>
    Private Sub subWeb_Close()

        WebBrowserLeft.Navigate("about:blank")
        WebBrowserRight.Navigate("about:blank")
        System.Windows.Forms.Application.DoEvents()

        ' ずっと Javascript を発動させるように設定してあった場合、
        ' about:blank を読み込んでもずっと発動し続ける
        ' ダイアログを出し続けるので手動で解放してやる
        CoFreeUnusedLibraries()

    End Sub

    ''' <summary>
    ''' Only sets the exit state and closes the form; all saving happens in Form1_Closing, which
    ''' Close raises. Any exception from Close is ignored.
    ''' </summary>
    Private Sub SMenu_End_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MenuA_終了_ToolStripMenuItem.Click
        iMainMode1 = STATE90_Exit
        SyncLock syncobj2
            Try
                If Not Me.IsDisposed Then
                    Me.Close()
                End If
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub


    ''' <summary>
    ''' The work depends on intReadOnlyMode. With 0, it saves everything without asking. With 1, it
    ''' asks for confirmation; Cancel keeps the form open and returns to STATE20_Watch. With any
    ''' other value, neither branch runs. subCntr_DelFileRecovery runs on every path through the
    ''' handler, including the cancelled one.
    ''' </summary>
    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim msgRtn As Integer

        iMainMode1 = STATE90_Exit

        If intReadOnlyMode = 0 Then

            ' Hides the secondary forms and blanks the browsers before the list file is written.
            Form4CodeWrt.Hide()
            DialogOption.Hide()
            DialogKeyWord.Hide()
            FormBusy.Hide()
            FormInfo.Hide()
            FormSort.Hide()
            Form7Marker.Hide()
            DialogFindWord.Hide()

            subWeb_Close()


            ' The list is written back to the file it was loaded from.
            subCntr_WriteListFile(sFileList)

            '****画面配置****
            If iDrvRewriteType = 0 Then

                sub_SaveXmlStyle(sGazDirSys & FILE_STYLE)
                sub_SaveXmlFilter(sGazDirSys & FILE_FILTER)

            End If

            subCntr_WriteSetupData()
            subCntr_WriteSubData(sFileList)

            ' Turning highlighting off and setting bFormClosing tells other code that the form is
            ' going away.
            bHighlightOn = False
            bFormClosing = True

        ElseIf intReadOnlyMode = 1 Then

            msgRtn = MessageBox.Show("閲覧モードですので、そのまま終了します。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If msgRtn = DialogResult.OK Then
                subWeb_Close()
                bHighlightOn = False
                bFormClosing = True

            ElseIf msgRtn = DialogResult.Cancel Then
                e.Cancel = True
                iMainMode1 = STATE20_Watch

            End If

        End If

        subCntr_DelFileRecovery()

    End Sub

    ''' <summary>
    ''' Sets display headers from the column names, starting at LIST_BASECOL. The fixed
    ''' bibliographic columns get their name in parentheses. A "?_" prefix is removed, so "?_Foo"
    ''' shows as "Foo". User-check columns show COL_UCHK in a 6-point wrapping font. User-memo
    ''' columns show COL_UMEMO. Any other column keeps its current header.
    ''' </summary>
    Public Sub subChgColHeaderText()

        For icol As Integer = LIST_BASECOL To DataGridView1.ColumnCount - 1
            Select Case DataGridView1.Columns.Item(icol).Name
                Case "発明の名称",
                  "出願人or権利者",
                  "出願番号",
                  "公開番号",
                  "登録番号",
                  "出願日",
                  "公開日",
                  "登録日",
                  "IPC",
                  "FI",
                  "FT"
                    DataGridView1.Columns.Item(icol).HeaderText = "(" & DataGridView1.Columns.Item(icol).Name & ")"

                Case Else
                    If Mid(DataGridView1.Columns.Item(icol).Name, 1, Len("?_")) = "?_" Then
                        'ユーザーコードのヘッダから、記号を除去
                        DataGridView1.Columns.Item(icol).HeaderText = Mid(DataGridView1.Columns.Item(icol).Name, 3)
                    ElseIf Mid(DataGridView1.Columns.Item(icol).Name, 1, Len("#_ユーザチェック")) = "#_ユーザチェック" Then
                        'チェック
                        DataGridView1.Columns.Item(icol).HeaderText = COL_UCHK
                        DataGridView1.Columns.Item(icol).HeaderCell.Style.Font = New Font("ＭＳ ゴシック", 6)
                        DataGridView1.Columns.Item(icol).HeaderCell.Style.WrapMode = DataGridViewTriState.True

                    ElseIf Mid(DataGridView1.Columns.Item(icol).Name, 1, Len("#_ユーザメモ")) = "#_ユーザメモ" Then
                        'メモ
                        DataGridView1.Columns.Item(icol).HeaderText = COL_UMEMO
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Overwrite-save writes the list to the list folder's index file and saves the filter. Only
    ''' the normal change flag is cleared; the backup flag stays set.
    ''' </summary>
    Private Sub MenuA_Trv_SaveList3_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MenuA_上書保存_ToolStripMenuItem.Click

        subCntr_WriteListFile(sGazDirLst & "_index.lst")
        sub_SaveXmlFilter(sGazDirSys & FILE_FILTER)

        bCntr_ChangedNormal = False


    End Sub

    ''' <summary>
    ''' Refreshes temp copies of three working files in the Sys folder next to the list file's
    ''' folder. For each pair, the old temp file is deleted and then replaced by a copy of the
    ''' current file. If the current file is missing, the temp file is left deleted.
    ''' </summary>
    Public Sub subCntr_CopyToTemp(ByRef aFileList As String)
        Dim i As Integer
        Dim sSysDir As String
        Dim sOldNames() As String
        Dim sNewNames() As String

        Try

            ' Takes the parent of the folder holding the list file. For "C:\A\Lst\_index.lst", the
            ' first step gives "C:\A\Lst" and the second gives "C:\A\", so sSysDir becomes
            ' "C:\A\Sys\". A path with no backslash makes Mid get a negative length, which ends up
            ' in the outer Catch.
            sSysDir = Mid(aFileList, 1, InStrRev(aFileList, "\") - 1) 'フォルダを取り出す
            sSysDir = Mid(sSysDir, 1, InStrRev(sSysDir, "\")) '最後の\まで

            sSysDir = sSysDir & "Sys\"

            sNewNames = New String() {"_orderTemp.txt", "_codeTemp.txt", "_GroupsTemp.xml"} '_xxx.TXT//Groups.XML -> _xxxTemp.TXT//GroupsTemp.XML
            sOldNames = New String() {"_order.txt", "_code.txt", "_Groups.xml"}

            ' Each file is handled in its own Try, so a failure on one does not stop the others.
            ' Access-denied errors are passed over silently; any other error is shown and the loop
            ' goes on.
            For i = 0 To sNewNames.Count - 1
                Try
                    If (System.IO.File.Exists(sSysDir & sNewNames(i))) Then
                        System.IO.File.Delete(sSysDir & sNewNames(i))
                    End If

                    If (System.IO.File.Exists(sSysDir & sOldNames(i))) Then
                        System.IO.File.Copy(sSysDir & sOldNames(i), sSysDir & sNewNames(i), True)
                    End If

                Catch uaEx As UnauthorizedAccessException

                Catch ex As Exception
                    MsgBox("エラーが発生しました[CopyToTemp](1)" & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                End Try
            Next
        Catch ex As Exception
            MsgBox("エラーが発生しました[CopyToTemp](2)" & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
        End Try

    End Sub


    ''' <summary>
    ''' Lets the user pick a .trv list file and replaces the current list with it. The grid's sort
    ''' marks and the filter are cleared, then the grid is rebuilt and saved as the list folder's
    ''' index file.
    ''' </summary>
    Private Sub MenuA_拡張子TRVファイル読込_ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MenuA_拡張子TRVファイル読込_ToolStripMenuItem.Click

        Dim sFileListOpen As String = ""
        Dim sDir As String

        iMainMode1 = 10

        Dim ObjOpenFD As New System.Windows.Forms.OpenFileDialog()

        ' Offers the work folder's own name as the default file name. It searches for the last
        ' backslash before the final character, so sGazDirPar is expected to end in "\". For
        ' "C:\Data\Case1\", sDir is "\Case1\", and the name becomes "Case1.trv".
        sDir = Mid(sGazDirPar, InStrRev(sGazDirPar, "\", Len(sGazDirPar) - 1))

        ObjOpenFD.FileName = Mid(sDir, 2, Len(sDir) - 1 - 1) & ".trv"

        ' If the work folder does not exist, the dialog starts in its parent instead, such as
        ' "C:\Data\" for the example above.
        If (System.IO.Directory.Exists(sGazDirPar) = False) Then
            sCntr_DirCsvOut = Mid(sGazDirPar, 1, InStrRev(sGazDirPar, "\", Len(sGazDirPar) - 1))
        Else
            sCntr_DirCsvOut = sGazDirPar
        End If
        ObjOpenFD.InitialDirectory = sCntr_DirCsvOut

        ObjOpenFD.Filter = "TRVファイル(*.trv)|*.trv|すべてのファイル(*.*)|*.*"
        ObjOpenFD.FilterIndex = 1
        ObjOpenFD.Title = "開くファイルを選択してください"

        ObjOpenFD.RestoreDirectory = True
        ObjOpenFD.CheckFileExists = True
        ObjOpenFD.CheckPathExists = True

        If (ObjOpenFD.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            sFileListOpen = ObjOpenFD.FileName
        Else
            ' Cancelling restores the watch state and leaves the current list untouched.
            iMainMode1 = STATE20_Watch
            Exit Sub
        End If

        If sFileListOpen <> "" Then

            DataGridView1.RowCount = 0
            For i As Integer = 0 To DataGridView1.Columns.Count - 1
                DataGridView1.Columns(i).HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            FilterSet_Clear()

            ' Loads the chosen file with the cursor on row 0; the recorded current row is not
            ' used.
            subCntr_SetList(sFileListOpen, 0)
            fCntr_PnBackColor(0, DataGridView1.RowCount)
        End If

        iMainMode1 = 40
        ' Background colouring is stopped while family colours, bibliographic data, column widths
        ' and headers are rebuilt, then restarted once all of them are done.
        subList_StopSetBackColor()
        subCntr_FamilyRowColor()
        subList_SetShosiAll(0, DataGridView1.RowCount)
        subList_ShosiColCopy()
        sub_SetColWidth()
        subChgColHeaderText()
        subList_RestartSetBackColor()

        ' The newly loaded list is saved at once as the index file in the list folder.
        subCntr_WriteListFile(sGazDirLst & "_Index.lst")

        iListCurrent = -1
        DataGridView1_CurrentCellChanged_Main()

        iMainMode1 = STATE20_Watch

    End Sub

    ''' <summary>
    ''' Writes the current list into the backup folder and resets the backup counters. If the folder
    ''' cannot be created, a message is shown, but the write is still attempted; any failure in that
    ''' write is reported by subCntr_WriteListFile itself.
    ''' </summary>
    Public Sub subCntr_BackupAndRecovery()
        Try
            If (System.IO.Directory.Exists(sGazDirBak) = False) Then
                Try
                    System.IO.Directory.CreateDirectory(sGazDirBak)

                Catch ex As Exception
                    MsgBox("Backupディレクトリの作成ができません", MsgBoxStyle.MsgBoxSetForeground)
                End Try

            End If

            subCntr_WriteListFile(sGazDirBak & "_Index.lst")

            iListBackupCount = 0
            iListBackupEdited = -1

        Catch ex As Exception
            MsgBox("予想外のエラーが発生しました [subCntr_BackupAndRecovery]" & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Tests whether a file can be written by creating or overwriting it with one line of text. It
    ''' returns False when the write succeeds. It returns True when access is denied, the file
    ''' cannot be found, or any other error occurs; that last case also shows a message.
    ''' </summary>
    Private Function i_CheckHd(ByRef sArgFile As String) As Boolean

        Try
            Dim sWk As String
            Dim swCheck As System.IO.StreamWriter

            swCheck = New System.IO.StreamWriter(sArgFile, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
            sWk = "このファイルは、CD/DVD上かHD上かの判断をするために書いたダミーファイルです。"
            swCheck.WriteLine(sWk)
            sWk = ""
            swCheck.Close()
            swCheck.Dispose()
            Return False

        Catch exUa As System.UnauthorizedAccessException
            Return True

        Catch exNt As System.IO.FileNotFoundException
            Return True

        Catch ex As Exception
            MsgBox("動作環境確認用ファイル(CD/HD判別)に異常があります", MsgBoxStyle.MsgBoxSetForeground)
            Return True

        End Try

    End Function

    '---------------------------------------------------------------------
    '　処理概要：リストをファイルに書き出す
    '---------------------------------------------------------------------------------------------------------------
    Private Sub subCntr_WriteListFile(ByRef aFileList As String)

        Dim iRow As Integer
        Dim i As Integer
        Dim sWorkData As String
        Dim sWkCol As String = ""
        Dim cSkip() As String = New String() {"チェック", "メモ", "コード", "要否"}
        Dim bSkip As Boolean
        Dim sLineData As String
        Dim sw As System.IO.StreamWriter = Nothing
        Dim sWk As String
        Dim sOutput As String
        Dim sValue As String

        bSkip = False
        If System.IO.File.Exists(aFileList) = False OrElse (System.IO.File.GetAttributes(aFileList) And IO.FileAttributes.ReadOnly) <> IO.FileAttributes.ReadOnly Then
            'ファイルがない、または読取専用でなければ書き込む

            Try

                sw = New System.IO.StreamWriter(aFileList, False, System.Text.Encoding.GetEncoding("Shift_JIS"))

                '見出し行
                sLineData = ""
                ' Fixed header names come first, with empty fields that pad out the fixed part of
                ' each row. Then come the names of the columns from LIST_BASECOL onward, and the
                ' trailing comma is cut.
                sLineData = sLineData & "No,ファイル名,公報番号,保存時フィルタ状態,発明の名称,,,,,,"
                For i = 0 To DataGridView1.Columns.Count - LIST_BASECOL - 1
                    sLineData = sLineData & DataGridView1.Columns.Item(LIST_BASECOL + i).Name & ","
                Next
                sLineData = Mid(sLineData, 1, Len(sLineData) - 1)
                sLineData = sLineData & vbCrLf

                If DataGridView1.RowCount > 0 Then
                    For iRow = 0 To DataGridView1.RowCount - 1 'iRow = 行数  i=列数
                        sWk = ""
                        ' The fixed part of a row uses cells in a set order that differs from the
                        ' grid order. The file name is quoted, and cells 2 and 3 are joined with a
                        ' dot, so "A" and "B" give "A.B". Only cell 9 has its commas replaced with
                        ' full-width commas.
                        sWk = sWk & """" & DataGridView1.Rows.Item(iRow).Cells.Item(0).Value & """," '(0) ファイル名
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(2).Value & "." & DataGridView1.Rows.Item(iRow).Cells.Item(3).Value & ","  '(2).(3) 公報番号
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(5).Value & "," 'フィルタ情報
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(6).Value & "," '(4) 発明の名称
                        sWk = sWk & Replace(DataGridView1.Rows.Item(iRow).Cells.Item(9).Value, ",", "，") & ","  '(5) 出願人 or 権利者
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(4).Value & "," ''(6) 出願番号
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(LIST_COL_FMDAT).Value & "," 'FMDAT
                        ' The user check in cell 1 is written as 1 when it holds True and as 0
                        ' otherwise, including when it is empty.
                        If DataGridView1.Rows.Item(iRow).Cells.Item(1).Value = True Then '(7)ユーザーチェック☆2006.03.27
                            sWk = sWk & "1,"
                        Else
                            sWk = sWk & "0,"
                        End If
                        sWk = sWk & DataGridView1.Rows.Item(iRow).Cells.Item(7).Value & "," '(8)ユーザーメモ☆2006.03.27
                        ' Adds one extra empty field after the user memo, before the user columns.
                        sWk = sWk & ","
                        For i = 0 To DataGridView1.Columns.Count - LIST_BASECOL - 1
                            sWkCol = DataGridView1.Columns.Item(LIST_BASECOL + i).Name
                            bSkip = False
                            ' A column whose name starts with any of the four prefixes in cSkip is
                            ' written in the coded form of the Else branch, not as plain text.
                            For iItr As Integer = 0 To cSkip.Count - 1
                                If Mid(sWkCol, 1, Len(cSkip(iItr))) = cSkip(iItr) Then
                                    bSkip = True
                                End If
                            Next

                            If Not bSkip Then

                                sWorkData = DataGridView1.Rows.Item(iRow).Cells.Item(LIST_BASECOL + i).Value
                                ' For plain columns, line breaks become "<br>" and commas become
                                ' full-width commas, so one row stays on one line and keeps its
                                ' field count. An empty user-check cell is written as "False".
                                sWorkData = Replace(sWorkData, vbCrLf, "<br>")
                                sWorkData = Replace(sWorkData, ",", "，")

                                If Mid(sWkCol, 1, Len("#_ユーザチェック")) = "#_ユーザチェック" And (sWorkData = "" Or sWorkData Is Nothing) Then
                                    sWorkData = "False"
                                End If

                                ' Existing "&tr_" text is escaped before the colour marker is
                                ' added. This keeps a "&tr_color1;" that was already part of the
                                ' value apart from the marker added for "?_" cells that have a
                                ' background colour set.
                                sWorkData = Replace(sWorkData, "&tr_", "&tr_&tr;")
                                If Mid(sWkCol, 1, Len("?_")) = "?_" And Not CType(DataGridView1.Rows.Item(iRow).Cells.Item(LIST_BASECOL + i).Style.BackColor, System.Drawing.Color).IsEmpty Then
                                    sWorkData = "&tr_color1;" & sWorkData
                                End If

                                sWk = sWk & sWorkData & ","

                            Else
                                sOutput = ""
                                ' Coded columns get a two-character prefix from the cell's text
                                ' colour: "!_" for COLOR_FAM_MAN, "&_" for COLOR_FAM_CPY, and "__"
                                ' for any other colour.
                                If DataGridView1.Rows.Item(iRow).Cells.Item(LIST_BASECOL + i).Style.ForeColor = COLOR_FAM_MAN Then
                                    sOutput = "!_"
                                ElseIf DataGridView1.Rows.Item(iRow).Cells.Item(LIST_BASECOL + i).Style.ForeColor = COLOR_FAM_CPY Then
                                    sOutput = "&_"
                                Else
                                    sOutput = "__"
                                End If
                                sValue = DataGridView1.Rows.Item(iRow).Cells.Item(LIST_BASECOL + i).Value
                                sValue = Replace(sValue, vbCrLf, "<br>")
                                ' "&" is escaped before "," so that the "&c" produced for commas
                                ' is not escaped again. For example, "a,b&c" becomes "a,b&ac" and
                                ' then "a&cb&ac".
                                sValue = Replace(sValue, "&", "&a")
                                sValue = Replace(sValue, ",", "&c")
                                sWk = sWk & sOutput & Replace(sValue, vbCrLf, "<br>") & ","
                            End If
                        Next
                        ' Cuts the last comma, then removes any line breaks still left in the row,
                        ' including bare line feeds that the earlier "<br>" swaps did not catch.
                        sWk = Mid(sWk, 1, Len(sWk) - 1)
                        sWk = Replace(sWk, vbCrLf, "")
                        sWk = Replace(sWk, vbLf, "")
                        sLineData = sLineData & sWk
                        sw.WriteLine(sLineData)
                        sLineData = ""
                    Next
                End If

                sw.Close()
                sw.Dispose()


            Catch ex As Exception
                ' On error, the writer is disposed so the file handle is released before the
                ' message is shown.
                If sw IsNot Nothing Then
                    Try
                        sw.Dispose()
                    Catch
                    End Try
                End If
                MsgBox("予想外のエラーが発生しました [subCntr_WriteListFile]" & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            End Try

        Else
            '読取専用なら保存しない
            'CD-ROMから取得するなど
            MsgBox("読み取り専用属性がありますので、保存できません", MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information)
        End If

    End Sub
End Class
