' Builds and drives the main document list grid. subCntr_SetList lays out the columns, loads rows
' from a list file, checks them against a stored parity value, selects a starting row and then
' sets iMainMode1 to the watch state. While in that state, each change of current row runs
' DataGridView1_CurrentCellChanged_Main, which refreshes the text, picture, bibliographic and
' marker views, moves the cyan highlight and may start a backup. iListCurrent, iList_BeforeRow and
' iList_BeforeColor carry the selected row and its original color from one row change to the next.
' Context menu handlers add clipboard copy, PDF opening through the shell and row clearing.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "宣言"
    ''' <summary>
    ''' Picture caption shown when the grid has no rows left after a row change.
    ''' </summary>
    Private Const C_PIC_CLEAR As String = "（図面なし)"

    ''リスト選択をキーボードで操作した場合
    Public iListCurrent As Integer
    '' 自動保存をする場合の最大回数
    '' リストを変更した回数
    Private iListBackupCount As Integer
    '' リストの状態
    Public iList_Parity As Integer
    '' 前の行の背景色
    '' 前の行の行数

    ''設定(書誌)
    Public Const LIST_COL_FT As Integer = 19
    '' ファミリ関連
    Public Const LIST_COL_FMERR As Integer = 22
    ''' <summary>
    ''' The family columns use consecutive indexes 22 to 25, and LIST_COL_FMELSE is also the last
    ''' column the setup loop hides.
    ''' </summary>
    Public Const LIST_COL_FMDAT As Integer = 23
    Public Const LIST_COL_FMJP As Integer = 24
    Public Const LIST_COL_FMELSE As Integer = 25


    '' PDF/TXT存在先

    '' 処理モード（起動直後・入力ウォッチ・存在チェック・書誌暗号解除・書誌暗号適用した終了）


    '' 自動バックアップ用
    Public bCntr_ChangedNormal As Boolean
    ''' <summary>
    ''' Both change flags are cleared after a list is loaded and set on every handled row change.
    ''' </summary>
    Public bCntr_ChangedBackup As Boolean
    '' ReadOnlyモード

    Private Const VK_ESCAPE As Integer = &H1B ''エスケープキー

    ''' <summary>
    ''' Reset to 0 whenever a new row is selected.
    ''' </summary>
    Private iPicVScroll As Integer
    ''' <summary>
    ''' While True, row changes are ignored by DataGridView1_CurrentCellChanged_Main.
    ''' </summary>
    Private bState_HighLight As Boolean

#End Region

#Region "ファイルオープン・セーブ"
    ''' <summary>
    ''' aFileList is ByRef, so if the file does not exist the caller's variable is blanked as well.
    ''' </summary>
    Public Sub subCntr_SetList(ByRef aFileList As String, ByVal aCurRow As Integer)
        ''読込中
        Application.DoEvents()

        ''コントロールの設定
        DataGridView1.ColumnCount = LIST_BASECOL '' 列数
        ' Setting ColumnCount creates text box columns, so column 1 is replaced by a checkbox
        ' column; removing first and then inserting keeps the column count the same.
        Dim colCheck As New DataGridViewCheckBoxColumn
        DataGridView1.Columns.RemoveAt(1)
        DataGridView1.Columns.Insert(1, colCheck) '' 列の置き換え

        '' ヘッダーの設定
        DataGridView1.Columns(0).Name = "No." '' ListSort
        DataGridView1.Columns(1).Name = "印刷" '' ListWrite
        DataGridView1.Columns(2).Name = "*ファイル名"
        DataGridView1.Columns(5).Name = "文献番号" '' *文献番号
        DataGridView1.Columns(3).Name = "*種類" '' *種類
        DataGridView1.Columns(6).Name = "保存時フィルタ状態" '' *保存時フィルタ状態
        DataGridView1.Columns(7).Name = "*元のPDF名" '' *元のPDF名
        DataGridView1.Columns(9).Name = "*題名" '' *題名
        DataGridView1.Columns(10).Name = "*出願人" '' *出願人
        DataGridView1.Columns(LIST_COL_SHUDAY).Name = "*出願日" '' *出願日
        DataGridView1.Columns(LIST_COL_SHUNO).Name = "*出願番号" '' *出願番号
        DataGridView1.Columns(LIST_COL_REGNO).Name = "*登録番号" '' *登録番号
        DataGridView1.Columns(14).Name = "*公開番号" '' *公開番号
        DataGridView1.Columns(LIST_COL_REGDAY).Name = "*登録日" '' *登録日
        DataGridView1.Columns(16).Name = "*公開日" '' *公開日
        DataGridView1.Columns(LIST_COL_IPC).Name = "*IPC" '' *IPC
        DataGridView1.Columns(LIST_COL_FI).Name = "*FI" '' *FI
        DataGridView1.Columns(LIST_COL_FT).Name = "*FT" '' *FT
        DataGridView1.Columns(8).Name = "*公報種別" '' *公報種別
        DataGridView1.Columns(4).Name = "ファミリー番号" '' *ファミリー番号
        DataGridView1.Columns(LIST_COL_FMERR).Name = "ファミリ取得結果"
        DataGridView1.Columns(LIST_COL_FMDAT).Name = "ファミリ取得全部"
        DataGridView1.Columns(LIST_COL_FMJP).Name = "ファミリ日本"
        DataGridView1.Columns(LIST_COL_FMELSE).Name = "ファミリ他"

        '' ヘッダーの表示形式
        DataGridView1.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        '' コントロールの設定
        Dim iCol As Integer

        ' Every column from 0 to LIST_COL_FMELSE starts hidden, read only and 10 wide; only the
        ' columns re-enabled below are shown, and columns past LIST_COL_FMELSE keep their
        ' defaults.
        For iCol = 0 To LIST_COL_FMELSE
            DataGridView1.Columns(iCol).ReadOnly = True
            DataGridView1.Columns(iCol).Visible = False
            DataGridView1.Columns(iCol).Width = 10
        Next

        DataGridView1.Columns(0).Visible = True
        DataGridView1.Columns(0).Width = STATE50_Save
        '' 印刷
        DataGridView1.Columns(1).Visible = False
        DataGridView1.Columns(1).Width = 35
        DataGridView1.Columns(1).ReadOnly = False
        '' 文献番号
        DataGridView1.Columns(5).Visible = True
        DataGridView1.Columns(5).Width = 100
        '' 保存時フィルタ状態
        DataGridView1.Columns(6).Width = STATE50_Save
        '' ヘッダー
        DataGridView1.RowHeadersWidth = 60
        DataGridView1.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.RowHeadersVisible = False

        ''メニュー
        DataGridView1.Columns(5).ContextMenuStrip = ContextMenuPatNo

        If System.IO.File.Exists(aFileList) = False Then
            aFileList = ""
        End If
        '' データ読み込み
        Dim sFileName() As String = Nothing
        Dim sFileNameKey() As String = Nothing
        Dim sCheck() As String = Nothing
        Dim sType() As String = Nothing
        Dim sReadOnly() As String = Nothing
        Dim sPDFName() As String = Nothing
        Dim sFamno() As String = Nothing
        Dim sFamDat() As String = Nothing
        Dim sPrnFlag() As String = Nothing
        Dim sFileOri() As String = Nothing
        Dim sShosi() As String = Nothing
        Dim ShosiSort As String = Nothing
        ''リストファイルの項目数（ヘッダーの項目数+行数に相当
        Dim iLine As Integer = 0
        If aFileList <> "" Then
            ' Fills the arrays ByRef and returns the item count; when there is no file, iLine
            ' stays 0 and the arrays stay Nothing.
            iLine = subCntr_ReadListFile(sFileNameKey, sFileName, sCheck, sType,
                                    sReadOnly, sPDFName, sFamno, sFamDat,
                                    sPrnFlag, sFileOri, sShosi, ShosiSort, aFileList)
        End If
        ''parityのチェック
        iList_Parity = fReadParity()
        ' On a parity mismatch, iLine is forced to 0, so the list falls through to the empty frame
        ' branch and no rows are shown.
        If fParityCheck(sCheck, iLine) <> iList_Parity Then
            MsgBox("リストファイルに異常があります。表示中断します。")
            iLine = 0
        End If

        ''リストの表示
        If iLine > 0 Then
            ' ButtonItemCol is changed only for read only modes 0 and 1; any other value leaves it
            ' as it was.
            If intReadOnlyMode = 0 Then
                ButtonItemCol.Enabled = True
            ElseIf intReadOnlyMode = 1 Then
                ButtonItemCol.Enabled = False
            End If

            Dim bFamExist As Boolean = False

            ' The row count comes from sFileName, and every non-optional array is indexed by the
            ' same row, so each must be at least that long.
            For iRow = 0 To sFileName.Length() - 1
                ' Adding a row with a single value fills cell 0, the "No." column, with the row's
                ' key.
                DataGridView1.Rows.Add(sFileNameKey(iRow))
                '' ファイル名
                DataGridView1.Rows(iRow).Cells(2).Value = sFileName(iRow)
                '' タイプ
                DataGridView1.Rows(iRow).Cells(3).Value = sType(iRow)
                '' 文献番号
                DataGridView1.Rows(iRow).Cells(5).Value = sCheck(iRow)
                '' 題名
                DataGridView1.Rows(iRow).Cells(9).Value = sPDFName(iRow)
                '' 保存時フィルタ状態
                If sReadOnly IsNot Nothing Then
                    ' Optional arrays that are Nothing leave an empty string in their cell, so
                    ' later ToString calls on these cells do not fail.
                    DataGridView1.Rows(iRow).Cells(6).Value = sReadOnly(iRow)
                    If sReadOnly(iRow) <> "" Then
                    End If
                Else
                    DataGridView1.Rows(iRow).Cells(6).Value = ""
                End If
                '' ファミリ番号
                If sFamno IsNot Nothing Then
                    DataGridView1.Rows(iRow).Cells(4).Value = sFamno(iRow)
                    If sFamno(iRow) <> "" Then
                        bFamExist = True
                    End If
                Else
                    DataGridView1.Rows(iRow).Cells(4).Value = ""
                End If


                ''ファミリ
                If sFamDat IsNot Nothing Then
                    Call Fam_SetFamily(iRow, sFamDat(iRow))
                End If
                '' 印刷の項目
                If sPrnFlag IsNot Nothing Then
                    ' Only the exact string "1" checks the print box; any other value leaves the
                    ' cell unset.
                    If sPrnFlag(iRow) = "1" Then
                        DataGridView1.Rows(iRow).Cells(1).Value = True
                    End If
                End If
                '' 元のファイル名
                If sFileOri IsNot Nothing Then
                    DataGridView1.Rows(iRow).Cells(7).Value = sFileOri(iRow)
                Else
                    DataGridView1.Rows(iRow).Cells(7).Value = ""
                End If
            Next

            fCntr_PnBackColor(0, DataGridView1.RowCount)

            '' 書誌項目
            Dim sShosiItem() As String
            ' The saved bibliographic order is a comma list; a limit of -1 keeps every part.
            sShosiItem = Split(ShosiSort, ",", -1)

            Call fc_SetShosiJun(sShosiItem, sShosiItem.Count)
            Call subList_SetShosiColForm()
            Call subList_ShosiSetData(sShosi) '' 書誌情報のセット
            Dim iCount As Integer
            ' Each row's bibliographic columns are filled one at a time after the column layout
            ' and data are set.
            For iCount = 0 To DataGridView1.RowCount - 1
                Call subList_ShosiColOne(iCount, False, False)
            Next

            If DataGridView1.RowCount > 0 Then
                Call sub_SetColWidth()
                Call subChgColHeaderText()

                ' A saved row beyond the end falls back to the first row; for example, with 5
                ' rows, aCurRow 7 becomes 0.
                If aCurRow > DataGridView1.RowCount - 1 Then
                    aCurRow = 0
                End If
                Call DataGridView1_CurrentCell_DataGridView1(0, aCurRow)
            Else
                subTxt_Clr("")
                subPic_Clr("（図面なし）")
                LabelPicName.Text = ""
            End If
        Else
            ''ファイルがない場合の枠だけ
            Call subList_SetShosiDefault() '' 書誌表示初期設定
            Call subChgColHeaderText()
            subTxt_Clr("")
            subPic_Clr("（図面なし）")
            LabelPicName.Text = ""
        End If

        ' The row change handler forwards to its main routine only in this mode, and the mode is
        ' set only after loading has finished.
        iMainMode1 = STATE20_Watch

        bCntr_ChangedNormal = False
        bCntr_ChangedBackup = False


        Exit Sub
    End Sub
#End Region

    Private Sub DataGridView1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        ' Cancelling this event stops the user from deleting rows with the Delete key.
        e.Cancel = True
    End Sub


#Region "リスト操作"
    Private Sub 全選択ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem列チェック全選択.Click
        Call ToolStripMenuItem列チェック_Click(sender, e)
    End Sub

    Private Sub 全解除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem列チェック全解除.Click
        Call ToolStripMenuItem列クリア_Click(sender, e)
    End Sub


    Private Sub 要否項目チェックToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 要否項目チェックToolStripMenuItem.Click
        Call ToolStripMenuItem要否項目チェック_Click(sender, e)
    End Sub

    Private Sub コード項目チェックToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles コード項目チェックToolStripMenuItem.Click
        Call ToolStripMenuItemコード項目チェック_Click(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' Column 0, which holds the row key, is kept. Checkbox cells become False, a column named
    ''' "PDF" becomes Nothing and every other cell becomes an empty string.
    ''' </summary>
    Public Sub subList_RowClear(ByVal iLine As Integer)
        Dim iCol As Integer
        For iCol = 1 To DataGridView1.ColumnCount - 1
            If DataGridView1.Columns(iCol).CellType.Name = "DataGridViewCheckBoxCell" Then
                DataGridView1.Rows(iLine).Cells(iCol).Value = False
            ElseIf DataGridView1.Columns(iCol).Name = "PDF" Then
                DataGridView1.Rows(iLine).Cells(iCol).Value = Nothing
            Else
                DataGridView1.Rows(iLine).Cells(iCol).Value = ""
            End If
        Next
    End Sub


    ''■■■PDF関連■■■

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Menu items are matched by their displayed text, so renaming an item sends it to the error
    ''' branch.
    ''' </summary>
    Private Sub MenuL_公報番号_PopupMenu(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles ContextMenuPatNo.ItemClicked

        Select Case e.ClickedItem.Text
            Case "コピー"
                Try
                    Dim s As String
                    ' A failure here, such as a cell with no value or a busy clipboard, is caught
                    ' and reported rather than thrown.
                    s = DataGridView1(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex).Value
                    ''クリップボードにコピーする
                    Clipboard.SetDataObject(s)
                Catch ex As Exception
                    MsgBox("クリップボードへのコピーを失敗しました。", vbMsgBoxSetForeground)
                End Try

            ' The edit item is accepted but does nothing.
            Case "編集"
            Case "PDF表示"
                ' PDFs open only in the watch state, so nothing opens while a list is loading.
                If iMainMode1 = Form1.STATE20_Watch Then
                    Call MenuGrid_PdfOpen()
                End If

            Case Else
                MsgBox("文献番号ポップアップメニューのエラー", vbCritical + vbMsgBoxSetForeground)
        End Select
    End Sub

    Private Sub MenuGrid_PdfOpen()
        If DataGridView1.RowCount > 0 Then
            ' The path is built by plain concatenation of sGazDirPdf, the document number in
            ' column 5 and ".pdf", so sGazDirPdf must end with a path separator.
            Dim sFile As String = sGazDirPdf & DataGridView1.CurrentRow.Cells(5).Value & ".pdf"
            If System.IO.File.Exists(sFile) = True Then
                Call subList_PdfOpen(sFile)
            Else
                MsgBox("PDFがPDFフォルダ内にありません")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the same path as MenuGrid_PdfOpen and returns False when the grid is empty.
    ''' </summary>
    Function fSub_PdfExist() As Boolean
        Dim bRet As Boolean = False

        If DataGridView1.RowCount > 0 Then
            Dim sFile As String = sGazDirPdf & DataGridView1.CurrentRow.Cells(5).Value & ".pdf"
            If System.IO.File.Exists(sFile) = True Then

                bRet = True
            Else
                bRet = False
            End If
        Else
            bRet = False
        End If
        fSub_PdfExist = bRet
    End Function

    Public Sub subList_PdfOpen(ByVal aFile As String)
        If System.IO.File.Exists(aFile) Then
            Try
                ' The file is started through the shell with the Open verb, so it opens in the
                ' program associated with PDFs; Using disposes only the Process object, not the
                ' viewer.
                Using newProcess As New System.Diagnostics.Process
                    newProcess.StartInfo.FileName = aFile
                    newProcess.StartInfo.Verb = "Open"
                    newProcess.StartInfo.CreateNoWindow = True
                    newProcess.Start()
                End Using
            Catch ex As Exception
                MsgBox("PDFが開けません。")
            End Try
        Else
            MsgBox("PDFファイルがありません")
        End If
    End Sub

    ''■■　無駄移動がある
    ''■ 複数の項目が変わると2回（3回）発生する→変わった時点では処理したくない
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Events raised while the grid is being built are ignored until subCntr_SetList sets the
        ' watch mode.
        If iMainMode1 = STATE20_Watch Then
            Call DataGridView1_CurrentCellChanged_Main()
        End If
    End Sub

    Public Sub DataGridView1_CurrentCellChanged_Main()
        ''■■　無駄移動がある
        ''■ 複数の項目が変わると2回（3回）発生する→変わった時点では処理したくない
        ''■ 玉突きする場合がある→マイナスがでる
        ''■ ソートした直後の０への移動は必要→キャンセルして設定を移動

        ''行選択されていない全ての場合
        If DataGridView1.CurrentCell Is Nothing Then
            ''行がない場合は空白にする
            If DataGridView1.RowCount <= 0 Then
                subTxt_Clr("")
                subPic_Clr(C_PIC_CLEAR)
                LabelPicName.Text = ""
                iListCurrent = -1
            End If

            Exit Sub
        Else
            ' Re-entering the same row does nothing, which filters the repeated events raised when
            ' several properties change at once.
            If iListCurrent = DataGridView1.CurrentCell.RowIndex Then
                ''同じ行の場合は何もしない
                Exit Sub
            End If
            If bState_HighLight = True Then
                Exit Sub
            End If
        End If

        Dim iNewListCurrent As Integer
        Dim bRet As Boolean
        iNewListCurrent = DataGridView1.CurrentCell.RowIndex

        Me.Cursor = Cursors.WaitCursor

        '' 大事な処理

        DataGridView1.Update()

        Call SplitPos_Save()
        ''エスケープキーの入力破棄
        GetAsyncKeyState(VK_ESCAPE)

        ''前処理を行ったフラグ
        bCntr_ChangedNormal = True
        ' Set on every handled row change, so later code can tell that a change took place.
        bCntr_ChangedBackup = True

        ''注意の有無
        Dim sAttention As String = ""
        If (sAttention <> "") Then
            MsgBox("注意事項があります" & vbCrLf & sAttention, MsgBoxStyle.Information)
        End If


        bRet = True


        ''事前チェック
        If bFcList_IsExistShosi(iNewListCurrent) = True Then
            ' The bibliographic data for the new row is set only when bFcList_IsExistShosi reports
            ' that it exists.
            Call bFcList_SetShosiOne(iNewListCurrent)
        End If

        LabelPicName.Text = ""

        ''' 大事
        ''' 常に書誌表示
        Try
            ' If column 2, 3 or 5 holds Nothing, ToString throws; this is caught and reported, and
            ' the rest of the routine still runs.
            Call subCntr_SetTxtAndPic(DataGridView1.Rows(iNewListCurrent).Cells(2).Value.ToString(), DataGridView1.Rows(iNewListCurrent).Cells(3).Value.ToString(), DataGridView1.Rows(iNewListCurrent).Cells(5).Value.ToString())
        Catch ex As Exception
            MsgBox("エラーが発生しました:" & ex.ToString(), vbCritical + vbMsgBoxSetForeground)
        End Try




        ''px_Allは変更

        If Convert.ToString(DataGridView1.Rows(iNewListCurrent).Cells(3).Value) = "px_All" Then
            ' A "px_All" type is narrowed once per visit. If the PDF exists and WebBrowserLeft is
            ' visible, it becomes "px_Pdf"; if the PDF exists and the browser is hidden, it stays
            ' "px_All". If the PDF is missing, it becomes "---" when the browser is visible and
            ' "px_Xml" otherwise.
            If System.IO.File.Exists(sGazDirPdf & Convert.ToString(DataGridView1.Rows(iNewListCurrent).Cells(5).Value) & ".pdf") = True Then
                If WebBrowserLeft.Visible = True Then
                    DataGridView1.Rows(iNewListCurrent).Cells(3).Value = "px_Pdf"
                End If
            Else
                If WebBrowserLeft.Visible = True Then
                    DataGridView1.Rows(iNewListCurrent).Cells(3).Value = "---"
                Else
                    ''どちらにもない
                    DataGridView1.Rows(iNewListCurrent).Cells(3).Value = "px_Xml"
                End If
            End If
        End If

        ' The document number in column 5 names the marker file, read from sGazDirTxt with the
        ' ".mxml" extension.
        Dim sFileNameKey As String = DataGridView1.Rows(iNewListCurrent).Cells(5).Value
        ''マーカー項目の再読込
        Call Form7Marker.subReadMarkedDataXml(sGazDirTxt & sFileNameKey & ".mxml")
        Call Form7Marker.subSetList_DataGridView73()
        ' The first marker row is selected only when iMarkedCount is positive.
        If iMarkedCount > 0 Then
            Form7Marker.DataGridView73.CurrentCell = Form7Marker.DataGridView73(0, 0)
            Form7Marker.iCurrentRow = 0
        End If
        Call Form7Marker.subSetText_RichTextBox71()

        ''行の色
        If iList_BeforeRow >= 0 Then
            ' The old row's saved color is restored before the new one is saved, so a saved color
            ' is never the cyan highlight, even when the new row is the previous highlighted row.
            DataGridView1.Rows(iList_BeforeRow).DefaultCellStyle.BackColor = iList_BeforeColor
        End If

        iList_BeforeColor = DataGridView1.Rows(iNewListCurrent).DefaultCellStyle.BackColor
        iList_BeforeRow = iNewListCurrent
        DataGridView1.Rows(iNewListCurrent).DefaultCellStyle.BackColor = Color.Cyan

        ''PDF表示
        iListCurrent = iNewListCurrent
        iPicVScroll = 0

        Call subList_BtnSet() '' リスト操作ボタンの有効無効のセット

        ''コード入力ウィンドウが開いていれば処理
        If Form4CodeWrt.Created = True Then
            ' The code input window follows the list only when it exists.
            Call Form4CodeWrt.subLineMove(iListCurrent)
        End If


        Call subCntr_LabelLineNo_Set()

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Call subFindWord_Reset()

        '' save_generationまでの処理回数に達成したらバックアップを 
        If (iListBackupLimit <> 0) And (iListBackupCount >= iListBackupLimit) Then
            Call subCntr_BackupAndRecovery()
        End If

    End Sub


End Class
