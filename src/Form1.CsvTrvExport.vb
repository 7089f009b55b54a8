' Exports the list grid to a Shift_JIS CSV file, saves it as a TRV list file through
' subCntr_WriteListFile, and loads a saved list from a folder whose path ends in "Lst". The read
' path sets sGazDirPar and the sibling folder paths, and the save dialogs build their default
' names and folders from these. sCntr_DirCsvOut remembers the last save folder between exports.
' oFilter being non-empty marks an active filter: it blocks TRV export, adds a notice after CSV
' export and triggers state restore after a read. iMainMode1 is held at 10 while a list is being
' read.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'write csv file; Private and strings chang japanese version v40c
    Dim sFileList As String


    ''' <summary>
    ''' Current list row. A read resets it to 0 before the list is loaded, and the filter restore
    ''' then uses it to reposition the grid.
    ''' </summary>
    Public iList_CurRow As Integer 'IsolationWhenRowChanged v40c
    ''' <summary>
    ''' Set to Red on every list read, together with iList_BeforeRow.
    ''' </summary>
    Private iList_BeforeColor As Color 'IsolationWhenRowChanged v40c
    ''' <summary>
    ''' Set to -1 on every list read, so no grid row index matches it after a reload.
    ''' </summary>
    Private iList_BeforeRow As Integer 'IsolationWhenRowChanged v40c
    ''' <summary>
    ''' Index of the first grid column exported as a data column. Columns from here to the last one
    ''' are written after the fixed columns in both the header and each row.
    ''' </summary>
    Public Const LIST_BASECOL As Integer = 26
    'v47i Directory name Global
    Public sGazDirPar As String ', DirTxt, DirPdf, dirLst, DirSys, DirBak
    Public sGazDirPdf As String 'v49d add Cpdf
    Public sGazDirTxt As String 'v49d add Cpdf
    Public sGazDirLst As String 'v49d add Cpdf
    Public sGazDirSys As String 'v49d add Cpdf
    Public sGazDirBak As String 'v49d add Cpdf
    Public sGazDirFam As String 'v51b 20130919 FamilyData

    ''' <summary>
    ''' Value given to iMainMode1 when a list read finishes or is rejected. During the read it holds
    ''' 10.
    ''' </summary>
    Public Const STATE20_Watch As Integer = 20 'カレント行変更していた時に、次Threadがかからないようにする。  v04c Mode 10 20  20150316
    Public Const STATE90_Exit As Integer = 90

    Public iMainMode1 As Integer ' //スレッド多重起動制限   1...処理中 ..20140111

    'V44zj
    Public sCntr_DirLstIn As String ' 設定 Lst
    ''' <summary>
    ''' Folder of the last save dialog, kept with its trailing backslash. The CSV save starts there,
    ''' while the TRV save first resets it from sGazDirPar.
    ''' </summary>
    Private sCntr_DirCsvOut As String ' 設定 Lst

    'TRV 20150107
    Public intReadOnlyMode As Integer ' 0: Normal (R/W),  1: TrvReadonly

    'v04c 20150120
    Dim sRecursionLimit As Integer

    '2016(H28)/02/16 [フィルタ]
    Public oFilter(-1) As FilterColumn                        ' フィルタ用内部テーブル
    ''' <summary>
    ''' Grid column indexes of the fixed columns that the CSV export reads directly.
    ''' </summary>
    Public Enum EnListXCol_NO
        FamilyNo = 4
        FileName = 5
        Result = 6
    End Enum
    ''' <summary>
    ''' Builds the whole file in memory as lines of text. The header comes first, then one line per
    ''' grid row in grid order, including rows the filter has hidden. The Result and Family columns
    ''' appear in both the header and the rows only when the grid shows them.
    ''' </summary>
    Private Sub subCntr_WriteExcelCsvFile(ByRef aFileList As String) 'V49 2012/08/17 
        Dim ix As Integer : Dim iy As Integer
        Dim sRec As String : sRec = ""
        Dim sCode_Name As String
        ' An empty path writes nothing.
        If aFileList = "" Then Exit Sub

        Dim sw As StreamWriter
        Dim sRecBase, sRecMemo As String
        ' A read-only target is refused with a message before any stream is opened, so the
        ' existing file is left untouched.
        If File.Exists(aFileList) Then
            Dim attr As FileAttributes
            attr = File.GetAttributes(aFileList)
            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                MsgBox("読み取り専用属性がありますので保存できません",
                   MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
                Exit Sub
            End If
        End If
        Try
            ' False means overwrite: the file is rewritten from scratch on each export.
            sw = New StreamWriter(aFileList, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
            'ファイルヘッダの書き込み
            sRec = sRec & "No.," & "文献番号,"
            If DataGridView1.Columns(CInt(Form1.EnListXCol_NO.Result)).Visible Then
                sRec = sRec & "フィルタ結果,"
            End If
            If DataGridView1.Columns(CInt(Form1.EnListXCol_NO.FamilyNo)).Visible Then
                sRec = sRec & "ファミリ,"
            End If
            ' Header names lose their prefix. "チェック_X" and "コード_X" become "[X]", while "#_X" and
            ' "?_X" become "X". Other names are kept as they are, and every name is quoted.
            For iy = LIST_BASECOL To DataGridView1.Columns.Count() - 1
                sCode_Name = DataGridView1.Columns(iy).Name
                If Mid(sCode_Name, 1, Len("チェック_")) = "チェック_" Then
                    sCode_Name = "[" & Mid(sCode_Name, Len("チェック_") + 1) & "]"

                ElseIf Mid(sCode_Name, 1, Len("コード_")) = "コード_" Then
                    sCode_Name = "[" & Mid(sCode_Name, Len("コード_") + 1) & "]"

                ElseIf Mid(sCode_Name, 1, Len("#_")) = "#_" Then
                    sCode_Name = Mid(sCode_Name, Len("#_") + 1)
                ElseIf Mid(sCode_Name, 1, Len("?_")) = "?_" Then
                    sCode_Name = Mid(sCode_Name, Len("?_") + 1)

                End If
                sRec = sRec & Chr(34) & sCode_Name & Chr(34) & ","
            Next iy
            ' Drops the trailing comma left by the loop.
            sRec = Mid(sRec, 1, Len(sRec) - 1)
            ' The header stays in sRec with its line break and goes out in the same WriteLine as
            ' the first row. sRec is cleared after every write, so only that first row carries it.
            ' With no rows it is written on its own.
            sRec = sRec & vbCrLf
            If DataGridView1.RowCount > 0 Then 'Datagridにデータあった場合
                For ix = 0 To DataGridView1.RowCount - 1
                    sRecBase = ""
                    ' Column 0 is quoted, but the file name and the optional Result and Family
                    ' values are written unquoted.
                    sRecBase = sRecBase & Chr(34) & DataGridView1.Rows(ix).Cells(0).Value & Chr(34) & ","
                    sRecMemo = DataGridView1.Rows(ix).Cells(CInt(Form1.EnListXCol_NO.FileName)).Value
                    sRecBase = sRecBase & sRecMemo & ","
                    If DataGridView1.Columns(CInt(Form1.EnListXCol_NO.Result)).Visible Then
                        sRecBase = sRecBase & DataGridView1.Rows(ix).Cells(CInt(EnListXCol_NO.Result)).Value & ","
                    End If
                    If DataGridView1.Columns(CInt(EnListXCol_NO.FamilyNo)).Visible Then
                        sRecBase = sRecBase & DataGridView1.Rows(ix).Cells(CInt(EnListXCol_NO.FamilyNo)).Value & ","
                    End If
                    '改行対応
                    sRecBase = Replace(sRecBase, vbCrLf, "") 'V40Ac setstate の　改行（行頭）, があった場合置換(削除）で回避
                    ' iy runs over the offsets of columns LIST_BASECOL onward. With 30 columns, iy
                    ' goes 0 to 3, which covers columns 26 to 29.
                    For iy = 0 To (DataGridView1.Columns.Count() - (LIST_BASECOL + 1))
                        ' Check columns become "*" when the value reads "true" in any case. Empty
                        ' or any other value becomes a quoted space.
                        If TypeOf DataGridView1.Columns(LIST_BASECOL + iy) Is DataGridViewCheckBoxColumn Then
                            'check
                            If Len(DataGridView1.Rows(ix).Cells(LIST_BASECOL + iy).Value) = 0 Then
                                sRecBase = sRecBase & Chr(34) & " " & Chr(34) & ","
                            ElseIf UCase(DataGridView1.Rows(ix).Cells(LIST_BASECOL + iy).Value) = "TRUE" Then
                                sRecBase = sRecBase & Chr(34) & "*" & Chr(34) & ","
                            Else
                                sRecBase = sRecBase & Chr(34) & " " & Chr(34) & ","
                            End If
                        Else
                            ' Commas inside text become full-width commas, so a value never splits
                            ' into extra CSV fields.
                            sRecBase = sRecBase & Chr(34) & Replace(DataGridView1.Rows(ix).Cells(LIST_BASECOL + iy).Value, ",", "，") & Chr(34) & ","
                        End If
                    Next iy
                    ' Removes the final comma of the row.
                    sRecBase = Mid(sRecBase, 1, Len(sRecBase) - 1)
                    sRec = sRec & sRecBase
                    'レコードの書き込み
                    sw.WriteLine(sRec)
                    sRec = ""
                Next ix
            Else
                sw.Write(sRec)
            End If
            sw.Close()
            sw.Dispose()
        Catch ex As Exception
            ' On any failure the writer is disposed quietly and a message is shown. A partly
            ' written file may remain.
            If sw IsNot Nothing Then
                Try
                    sw.Dispose()
                Catch
                End Try
            End If
            MsgBox("ファイル保存失敗しました" & vbCrLf _
                    & "(ファイルを現在、開いていませんか)" & vbCrLf, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End Try

    End Sub

    '********************************************************
    '@機能: CSVファイルエクスポート処理
    '@引数: sender,e     -> システム定義
    '@戻値: なし
    '********************************************************
    Private Sub MenuA_CSVファイル書出_ToolStripMenuItem_Click(ByVal sender As Object,
     ByVal e As System.EventArgs) Handles MenuA_ビュワー用CSV保存_ToolStripMenuItem.Click
        ' Passes a real sender, so the re-prompt counter in FSave starts again at 1.
        FSave_ToolStripMenuItem_Click(sender, e)
    End Sub
    '********************************************************
    '@機能: TRVファイルエクスポート処理
    '@引数: sender,e     -> システム定義
    '@戻値: なし
    '********************************************************
    Private Sub MenuA_拡張子TRVファイル書出_ToolStripMenuItem_Click(ByVal sender As Object,
     ByVal e As System.EventArgs) Handles MenuA_拡張子TRVファイル保存_ToolStripMenuItem.Click

        ' TRV export is refused while a filter is active.
        If oFilter.Count > 0 Then 'v48g フィルタが実施されている場合警告
            MsgBox("フィルタ実施中に、TRVファイル書出はできません")
            Exit Sub
        End If

        FSaveTRV_ToolStripMenuItem_Click(sender, e)
        Exit Sub

    End Sub
    '********************************************************
    '@機能: TRVファイルエクスポート処理
    '@引数: sender,e     -> システム定義
    '@戻値: なし
    '********************************************************
    Private Sub FSaveTRV_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Called with the fixed path in the Lst folder before the dialog opens, so it runs even
        ' when the user cancels.
        subCntr_WriteListFile(sGazDirLst & "_index.lst")
        Dim delBuf As String

        Dim objDlg As SaveFileDialog
        objDlg = New SaveFileDialog

        '初期表示するファイル名を設定する
        delBuf = Mid(sGazDirPar, InStrRev(sGazDirPar, "\", Len(sGazDirPar) - 1))
        objDlg.FileName = Mid(delBuf, 2, Len(delBuf) - 1 - 1) & ".trv"

        ' If the work root is gone, the dialog starts one level up, for example in C:\Work\.
        If Not Directory.Exists(sGazDirPar) Then
            sCntr_DirCsvOut = Mid(sGazDirPar, 1, InStrRev(sGazDirPar, "\", Len(sGazDirPar) - 1))  'v49f修正  V45y
        Else
            sCntr_DirCsvOut = sGazDirPar 'v43j
        End If
        objDlg.InitialDirectory = sCntr_DirCsvOut

        objDlg.Filter = "TRVファイル(*.trv)|*.trv|すべてのファイル(*.*)|*.*"
        objDlg.FilterIndex = 1

        objDlg.Title = "保存先のファイルを選択してください"

        objDlg.RestoreDirectory = True
        objDlg.OverwritePrompt = True
        objDlg.CheckPathExists = True

        'ダイアログを表示する
        If (objDlg.ShowDialog() = DialogResult.OK) Then
            ' Stores the chosen folder, including its trailing backslash, for the next save.
            sCntr_DirCsvOut = Mid(objDlg.FileName, 1, InStrRev(objDlg.FileName, "\")) 'V44zj add
            ' A name that is only ".trv" ends in "\.trv" and is ignored without any message.
            If Mid(objDlg.FileName, Len(objDlg.FileName) - Len("\.trv") + 1) <> "\.trv" Then

                subCntr_WriteListFile(objDlg.FileName)
            End If
        End If

    End Sub
    '********************************************************
    '@機能: CSVファイルエクスポート処理
    '@引数: sender,e     -> システム定義
    '@戻値: なし
    '********************************************************
    Private Sub FSave_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Called before the dialog, so it runs even if the save is cancelled.
        S_ListSaveState() 'V40ab

        Dim objDlg As SaveFileDialog
        Dim delBuf As String
        '追加
        objDlg = New SaveFileDialog

        '初期表示するファイル名を設定する

        delBuf = Mid(sGazDirPar, InStrRev(sGazDirPar, "\", Len(sGazDirPar) - 1))
        objDlg.FileName = Mid(delBuf, 2, Len(delBuf) - 1 - 1) & ".csv"

        ' Goes up only one level, so C:\Out\Old\ becomes C:\Out\. If that folder is also missing,
        ' the path is still passed to the dialog.
        If Not Directory.Exists(sCntr_DirCsvOut) Then
            sCntr_DirCsvOut = Mid(sCntr_DirCsvOut, 1, InStrRev(sCntr_DirCsvOut, "\", Len(sCntr_DirCsvOut) - 1)) 'v49a v43k v48j v43j
        End If
        objDlg.InitialDirectory = sCntr_DirCsvOut   'v42i v44

        objDlg.Filter = "CSVファイル(*.csv;*.txt)|*.csv;*.txt|すべてのファイル(*.*)|*.*"
        objDlg.FilterIndex = 1


        objDlg.Title = "保存先のファイルを選択してください"

        objDlg.RestoreDirectory = True
        objDlg.OverwritePrompt = True
        objDlg.CheckPathExists = True

        'ダイアログを表示する
        If (objDlg.ShowDialog() = DialogResult.OK) Then
            sCntr_DirCsvOut = Mid(objDlg.FileName, 1, InStrRev(objDlg.FileName, "\")) 'v43k add v45y v44zj add
            'ダイアログ OKが選択された場合の処理
            If Mid(objDlg.FileName, Len(objDlg.FileName) - Len("\.csv") + 1) <> "\.csv" Then
                subCntr_WriteExcelCsvFile(objDlg.FileName) 'v48G

                ' Shown after the export while a filter is active, because the rows are written in
                ' the grid's current order.
                If oFilter.Count > 0 Then 'v48g
                    MsgBox("【CSVファイル】 " & vbCrLf _
                         & "リスト順は、" & vbCrLf _
                         & " ①表示行　(フィルタ抽出分)、" & vbCrLf _
                         & " ②非表示行(フィルタ除去分)　" & vbCrLf _
                         & "となります。", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground) 'v45B
                End If

            Else 'If \.csv or \\.csv then
                ' Nothing as sender marks the recursive call below. A user call sets the counter
                ' to 1 and each recursion adds 1, so the values 1 and 2 re-prompt and 3 stops.
                ' That allows at most two re-prompts.
                If sender IsNot Nothing Then sRecursionLimit = 1 Else sRecursionLimit += 1

                If sRecursionLimit < 3 Then
                    MsgBox("ファイル名を指定して下さい", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground _
                           )
                    FSave_ToolStripMenuItem_Click(Nothing, e)
                Else
                    MsgBox("システム保護のため、中止します", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)

                End If

            End If
        End If

    End Sub
    '********************************************************
    '@機能: List読み込み処理
    '@引数: sender,e     -> システム定義
    '@戻値: なし
    '********************************************************
    Private Sub ButtonReadList_Click(ByVal sender As System.Object,
     ByVal e As System.EventArgs) Handles ButtonReadList.Click, MenuA_保存データ読込_ToolStripMenuItem.Click
        Dim objDlg As OpenFileDialog
        Dim iCd As Integer
        Dim delBuf As String
        ' Holds 10 while the read runs. Both the folder-rejection exit and the normal end set it
        ' back to STATE20_Watch.
        iMainMode1 = 10


        iCd = 1

        iCd = 1

        ' This leftover list file from the Lst folder is deleted before each read, and any failure
        ' to delete it is ignored.
        If DataGridView1.RowCount = 0 Or iCd = 1 Then
            If File.Exists(sGazDirLst & "異常終了直前の_Index.lst") Then
                Try
                    File.Delete(sGazDirLst & "異常終了直前の_Index.lst")
                Catch exp As Exception
                End Try
            End If
            objDlg = New OpenFileDialog()
            ' A missing start folder is replaced by its parent, one level up.
            If Not Directory.Exists(sCntr_DirLstIn) Then
                sCntr_DirLstIn = Mid(sCntr_DirLstIn, 1, InStrRev(sCntr_DirLstIn, "\", Len(sCntr_DirLstIn) - 1)) 'v49d
            End If
            objDlg.InitialDirectory = sCntr_DirLstIn
            objDlg.Filter = "リストファイル(*.lst)|*.lst|All files (*.*)|*.*"
            ' Opens on the "All files" filter, although the default name is _index.lst.
            objDlg.FilterIndex = 2
            objDlg.RestoreDirectory = True


            'v47e v47k debug chenge folder name  sGazDirPar  and  SavePar
            '1   sGazDirPar が初期化されない
            '2 初期化されて、 SavePar > sGazDirPar > 初期化されない 
            objDlg.FileName = "_index.lst"

            If objDlg.ShowDialog() = DialogResult.OK Then
                ' Form4CodeWrt is put back in the Ready state as soon as the user confirms a file.
                Form4CodeWrt.iForm4State = Form4CodeWrt.EnForm4Mode.Ready 'v04i 20170710

                iList_BeforeRow = -1 'IsolationWhenRowChanged v40AD
                iList_BeforeColor = Color.Red 'IsolationWhenRowChanged v40ac
                DataGridView1.RowCount = 0
                sFileList = ""
                sFileList = objDlg.FileName
                '---------------------------------------------------------------------

                delBuf = Mid(sFileList, 1, InStrRev(sFileList, "\"))
                '2017/04 「Lst」フォルダ確認 後ろから検索
                If Len(delBuf) <> InStrRev(delBuf.ToLower(), "lst\") - 1 + Len("Lst\") Then
                    MsgBox("「Lst」フォルダ内のリストファイルのみ利用できます。",
                           MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                    iMainMode1 = STATE20_Watch 'v40ab
                    Exit Sub
                End If
                Dim sDirTop0 As String

                ' C:\Work\Proj\Lst\ gives C:\Work\Proj\Lst, and then sGazDirPar becomes
                ' C:\Work\Proj\, the parent of the Lst folder.
                sDirTop0 = Mid(delBuf, 1, InStrRev(delBuf, "\") - 1)

                sGazDirPar = Mid(sDirTop0, 1, InStrRev(sDirTop0, "\"))

                sGazDirTxt = sGazDirPar & "Txt\"
                sGazDirPdf = sGazDirPar & "Pdf\"
                sGazDirLst = sGazDirPar & "Lst\"
                sGazDirSys = sGazDirPar & "Sys\"
                sGazDirBak = sGazDirPar & "Backup\"
                sGazDirFam = sGazDirPar & "FamilyData\" ' V51b

                'v41c フォルダ作成
                If Not Directory.Exists(sGazDirLst) Then Directory.CreateDirectory(sGazDirLst)
                If Not Directory.Exists(sGazDirPdf) Then Directory.CreateDirectory(sGazDirPdf)
                If Not Directory.Exists(sGazDirTxt) Then Directory.CreateDirectory(sGazDirTxt)
                If Not Directory.Exists(sGazDirSys) Then Directory.CreateDirectory(sGazDirSys)

                'v47k
                If Not Directory.Exists(sGazDirBak) Then
                    ' Lack of permission to create Backup is ignored silently. Other errors only
                    ' show a message, and the read continues.
                    Try
                        Directory.CreateDirectory(sGazDirBak)
                    Catch ex As UnauthorizedAccessException
                    Catch exp As Exception
                        MsgBox("Backupフォルダ作成できません", MsgBoxStyle.MsgBoxSetForeground)
                    End Try
                End If

                ' V47h 何度、読み込んでも＊なので、修正

                intReadOnlyMode = 0 'v04i .ReadOnly = False

                iList_CurRow = 0 'V40Ab LISTリセット

                ' Runs before subCntr_SetList, with iList_CurRow already reset to 0.
                subCntr_ReadSubData() 'v45g = V40Ag

                subCntr_SetList(sFileList, iList_CurRow) 'V40Ab

                'v46i フィルター設定があったら起動
                Filter_Exect(sGazDirSys & "\filter.xml")
                If oFilter.Count > 0 Then
                    S_ListResumeState()
                    DataGridView1_CurrentCell_DataGridView1(0, iList_CurRow)
                    subCntr_LabelLineNo_Set()
                End If


                'v46i  v41c フォルダ記入
                subDispWorkFolder(sGazDirPar)

                'v48? box2 を開いていたら、更新
                If Form4CodeWrt.IsHandleCreated Then
                    Form4CodeWrt.Close()
                    Form4CodeWrt.Show(Me)
                End If
                'v48?
                TextBoxMemo.Text = ""

                If File.Exists(sGazDirSys & "Memo.txt") Then
                    TextBoxMemo.Text = File.ReadAllText(sGazDirSys & "Memo.txt")
                End If

                'v47? 20140125
                If intReadOnlyMode = 1 Then
                    TextBoxMemo.ReadOnly = True
                End If
            End If
        End If
        iMainMode1 = STATE20_Watch
    End Sub


End Class
