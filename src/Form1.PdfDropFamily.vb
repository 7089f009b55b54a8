' Builds a PDF list from files or folders passed on the command line, and fills family-data
' columns in DataGridView1. MainA collects PDF paths from the arguments, using GetFilesMostDeep
' for folders. It copies each PDF into sOutDir and writes a Shift_JIS CSV index to sOutFile,
' showing progress on FormBusy. The grid helpers share strArrInput: S_GetInputNo loads it from
' grid column 5, and S_RefreshGrid and S_ShowInGrid write its fields back to the grid.
' Fam_SetFamily writes the grid cells directly and does not touch the array.
Imports System.IO
Imports System.IO.Path
Imports Microsoft.VisualBasic
Imports System.Xml.XPath
Imports System.Text

Imports System.Security.Cryptography


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indexes into the second dimension of strArrInput, used by S_GetInputNo, S_ShowInGrid
    ''' and S_RefreshGrid; their values are assigned outside this code.
    ''' </summary>
    Public intArDg_ColInput As Integer
    Public intArDg_ColChkErr As Integer
    Public intArDg_ColFamData As Integer
    Public intArDg_ColFamJP As Integer
    Public intArDg_ColFamNotJP As Integer


    ''' <summary>
    ''' Copy destination: each PDF is copied to this folder under its bare file name, so two sources
    ''' with the same name share one target.
    ''' </summary>
    Private Const sOutDir As String = "C:\ぎゃず～る_Temp\"
    Private Const sOutFile As String = "C:\ぎゃず～る_Temp\lst\_index.lst"

    ''' <summary>
    ''' One row per grid row and seven fields (0 to 6) once S_GetInputNo has sized it.
    ''' </summary>
    Public strArrInput As String(,)


#Region "" ' アイコンのドロップ
    Sub MainA()
        '本体
        'コマンドライン引数の取得

        Dim cmds As String() = System.Environment.GetCommandLineArgs()
        ' Element 0 is the executable itself, so work is done only when at least one file or
        ' folder was passed.
        If cmds.Length > 1 Then
            Dim strTempA As String = String.Empty
            Dim strTempB As String = String.Empty
            Dim dtmNow As DateTime
            Dim dtmStart As DateTime = DateTime.Now
            FormBusy.Show()
            FormBusy.TopMost = True
            With FormBusy
                ' Centres FormBusy over this form; the same centring is repeated for the copy
                ' phase.
                .Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width / 2 - FormBusy.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2 - FormBusy.Size.Height / 2)
                FormBusy.Label1.Text = "PDFファイルのリスト作成中"
                FormBusy.Label2.Text = "処理時間 00:00"
                FormBusy.ProgressBar1.Value = 0

                For i2 As Integer = 1 To cmds.Length - 1
                    dtmNow = DateTime.Now
                    ' Shows the elapsed time as minutes.seconds from the TimeSpan parts, e.g. 75
                    ' seconds gives "01.15"; the hours part is not shown.
                    FormBusy.Label2.Text = ("処理時間:" & dtmNow.Subtract(dtmStart).Minutes.ToString("00") & "." & dtmNow.Subtract(dtmStart).Seconds.ToString("00"))
                    ' The bar tracks arguments processed: with three arguments (Length 4) it shows
                    ' 25, 50 and 75.
                    FormBusy.ProgressBar1.Value = CInt((100 * i2) / (cmds.Length))
                    Application.DoEvents()

                    ' Any argument that is not an existing file is treated as a folder; if
                    ' enumeration throws, the message is shown and StrArrTemp stays empty, so that
                    ' argument adds nothing.
                    If Not System.IO.File.Exists(cmds(i2)) Then
                        '引数はフォルダ名だった時

                        Dim StrArrTemp As String() = New String() {}
                        Try
                            StrArrTemp = GetFilesMostDeep(cmds(i2), "*.pdf")
                        Catch ex As Exception
                            MsgBox("フォルダを読み込めません" & vbCrLf & ex.Message, vbOKOnly + vbCritical + vbMsgBoxSetForeground)
                        End Try

                        For Each StrFile1 As String In StrArrTemp
                            If StrFile1 <> String.Empty Then
                                ' strTempB gets the bare name and strTempA the full path, both
                                ' '|'-terminated, so the two lists stay in step entry for entry.
                                strTempB = strTempB & Path.GetFileName(StrFile1) & "|"
                                strTempA = strTempA & StrFile1 & "|"
                            End If
                        Next

                    Else
                        '引数はファイル名だった時はMain時点では、Argフォルダはないはず
                        If System.IO.Directory.Exists(cmds(i2)) = False Then

                            If cmds(i2) <> String.Empty Then

                                strTempB = strTempB & Path.GetFileName(cmds(i2)) & "|"
                                strTempA = strTempA & cmds(i2) & "|"

                            End If

                        End If

                    End If

                Next

                FormBusy.Dispose()

                If strTempA <> String.Empty Then

                    Dim strListAdd As String = ""
                    Dim strErr As String = ""
                    Dim strArr6 As String() = Split(strTempA, "|")
                    Dim strArr5 As String() = Split(strTempB, "|")

                    ' Both strings always end with a separator, so Split leaves one empty last
                    ' element. Both arrays drop it, keeping strArr6 (full paths) and strArr5
                    ' (names) index-aligned.
                    If strArr5(strArr5.Count - 1) = "" Then
                        ReDim Preserve strArr6(strArr6.Count - 1 - 1)
                        ReDim Preserve strArr5(strArr5.Count - 1 - 1)
                    End If

                    FormBusy.Show()
                    FormBusy.TopMost = True
                    With FormBusy
                        .Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width / 2 - FormBusy.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2 - FormBusy.Size.Height / 2)
                        FormBusy.Label1.Text = "PDFファイルのコピー中"
                        FormBusy.Label2.Text = "処理時間 00:00"
                        FormBusy.ProgressBar1.Value = 0

                        For i3 As Integer = 0 To strArr6.Count - 1
                            dtmNow = DateTime.Now
                            FormBusy.Label2.Text = ("処理時間:" & dtmNow.Subtract(dtmStart).Minutes.ToString("00") & "." & dtmNow.Subtract(dtmStart).Seconds.ToString("00"))
                            FormBusy.ProgressBar1.Value = CInt((100 * i3) / (strArr6.Count))
                            Application.DoEvents()

                            strArr6(i3) = Replace(strArr6(i3), vbCrLf, "")
                            strArr5(i3) = Replace(strArr5(i3), vbCrLf, "")

                            ' A source that vanished between collection and copy is only recorded
                            ' in strErr; its list row is still written below.
                            If Not System.IO.File.Exists(strArr6(i3)) Then
                                strErr = strErr & "コピー元ファイルが消失しました  : " & strArr6(i3) & vbCrLf

                            Else
                                ' An existing target is never overwritten: the copy is skipped,
                                ' and CopyFile is also called with overwrite False, so any other
                                ' copy failure only raises a message box.
                                If Not System.IO.File.Exists(sOutDir & strArr5(i3)) Then
                                    Try
                                        My.Computer.FileSystem.CopyFile(
                                        strArr6(i3),
                                        sOutDir & strArr5(i3),
                                        False)

                                    Catch ex As Exception
                                        MsgBox("ファイルコピー (上書き不可)" & vbCrLf & ex.ToString, vbOKOnly + vbCritical + vbMsgBoxSetForeground)

                                    End Try
                                End If
                            End If

                            ' Finds ".pdf" case-insensitively to cut the stem, e.g. "ABC.PDF"
                            ' gives iPt 4 and stem "ABC"; with no match iPt becomes Len+1 and the
                            ' whole name is used.
                            Dim iPt As Integer = InStr(strArr5(i3), ".pdf", CompareMethod.Text)
                            If iPt = 0 Then iPt = Len(strArr5(i3)) + 1
                            ' Each row is a quoted 1-based four-digit number, the file name, the
                            ' stem and seven empty fields, e.g. "0001",ABC.PDF,ABC,,,,,,, — ten
                            ' fields, matching the header.
                            strListAdd = strListAdd _
                                & """" & (i3 + 1).ToString("0000") & """," _
                                & strArr5(i3) & "," _
                                & Mid(strArr5(i3), 1, iPt - 1) & ",,,,,,," _
                                & vbCrLf

                        Next

                        FormBusy.Dispose()

                        ' Writes only when the list file is absent or lacks the ReadOnly
                        ' attribute; otherwise the whole list is discarded with a notice.
                        If Not (System.IO.File.Exists(sOutFile) AndAlso _
                            (System.IO.File.GetAttributes(sOutFile) And System.IO.FileAttributes.ReadOnly) = _
                            System.IO.FileAttributes.ReadOnly) Then

                            Try
                                '書き込むファイル
                                'StreamWriterの作成（Shift-JISで書き込む）
                                Using sw As New StreamWriter(sOutFile, False, System.Text.Encoding.GetEncoding("Shift_JIS"))

                                '書き込む
                                sw.Write("No,ファイル名,公報番号,グループ番号,タイトル,,,,," & vbCrLf)
                                ' The file is overwritten (append False) with the header plus all
                                ' rows built above.
                                sw.Write(strListAdd)

                                '閉じる
                                sw.Close()
                                End Using
                            Catch ex As Exception
                                MsgBox("予想外のエラーが発生しました" & vbCrLf & ex.ToString, vbOKOnly + vbCritical + vbMsgBoxSetForeground)

                            End Try

                        Else
                            MsgBox("読み取り専用属性がありますので、リスト保存できません", vbInformation + vbMsgBoxSetForeground)

                        End If

                        ' Missing-source entries are reported together once, after the list has
                        ' been saved or refused.
                        If strErr <> "" Then
                            MsgBox(strErr, vbInformation + vbMsgBoxSetForeground, "注意")

                        End If

                    End With

                End If

            End With

        End If

    End Sub


#End Region

    '復帰値としてストリング型配列を返すpublicな関数GetFilesMostDeep定義
    Public Function GetFilesMostDeep(ByVal stRootPath As String, ByVal stPattern As String) As String()
        '一時格納用コレクション
        Dim scCol As New System.Collections.Specialized.StringCollection()

        'ファイルの取得
        Dim stFile As String
        ' Takes the matching files of this folder first and then descends into each subfolder, so
        ' results are depth-first with parent files ahead of child files; any access exception
        ' propagates to the caller.
        For Each stFile In System.IO.Directory.GetFiles(stRootPath, stPattern)
            scCol.Add(stFile)
        Next

        'ディレクトリの取得
        Dim stDir As String
        For Each stDir In System.IO.Directory.GetDirectories(stRootPath)
            '再帰的に取得
            Dim stSuball As String() = GetFilesMostDeep(stDir, stPattern)
            If Not stSuball Is Nothing Then
                scCol.AddRange(stSuball)
            End If
        Next

        '一時格納用コレクションからstring配列にコピー
        GetFilesMostDeep = New String(scCol.Count - 1) {}
        scCol.CopyTo(GetFilesMostDeep, 0)

    End Function


#Region "Fam_DataGridView1"

    ''' <summary>
    ''' Menu handler: acts only when the current cell is in the column named "ファミリ取得全部". It takes
    ''' the grid's column-5 value, removes "#" and appends "_FAM.html" under sGazDirFam, e.g. "#X1"
    ''' becomes "X1_FAM.html". It opens that page in Internet Explorer through late-bound COM.
    ''' </summary>
    Public Sub subFam_MenuViewAll_Select(sender As Object, e As System.EventArgs)
        '検索結果一覧メニュー表示クリック時に、取得した全部を表示する処理

        If DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name = "ファミリ取得全部" Then

            ' An empty column-5 value skips the file lookup and reports an unusable number
            ' instead.
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value <> "" Then
                Dim axIE
                If File.Exists(sGazDirFam & DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value.Replace("#", "") & "_FAM.html") Then
                    axIE = CreateObject("InternetExplorer.application")
                    axIE.Visible = True
                    axIE.Navigate(sGazDirFam & DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value.Replace("#", "") & "_FAM.html")

                Else
                    MsgBox("ファミリ情報がありません。" & vbCrLf _
                           & "（ファミリ情報は、「ファミリ取得ボタン」の列にある「取得」ボタンを押すと取得できます)", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)

                End If

            Else
                MsgBox("公報番号が不適切と思われます。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)

            End If

        Else
            MsgBox("対象外のセルで関数を使用しています", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)

        End If

    End Sub



    Public Sub Fam_DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Clicks are ignored unless iMainMode1 equals STATE20_Watch; header-row clicks (RowIndex
        ' -1) are ignored too, and nothing further is done otherwise.
        If iMainMode1 <> STATE20_Watch Then Exit Sub

        If e.RowIndex < 0 Then Exit Sub


    End Sub


    Private Sub S_GetInputNo()

        ' ReDim Preserve may change only the last dimension, so this resize depends on strArrInput
        ' being Nothing or already having the grid's row count.
        ReDim Preserve strArrInput(DataGridView1.RowCount - 1, 6)

        ' Copies grid column 5 of every row into the intArDg_ColInput field, keeping array rows
        ' index-aligned with grid rows.
        For iAr1 As Integer = 0 To DataGridView1.RowCount - 1
            Dim strTemp1 As String = DataGridView1.Rows(iAr1).Cells(5).Value
            strArrInput(iAr1, intArDg_ColInput) = strTemp1

        Next

    End Sub

    Private Sub S_ShowInGrid(ByVal CntIn As Integer)

        ' Pushes the four family fields of one array row into the matching grid cells; the array
        ' must already hold row CntIn.
        DataGridView1.Rows(CntIn).Cells(LIST_COL_FMERR).Value = strArrInput(CntIn, intArDg_ColChkErr)
        DataGridView1.Rows(CntIn).Cells(LIST_COL_FMDAT).Value = strArrInput(CntIn, intArDg_ColFamData)
        DataGridView1.Rows(CntIn).Cells(LIST_COL_FMJP).Value = strArrInput(CntIn, intArDg_ColFamJP)
        DataGridView1.Rows(CntIn).Cells(LIST_COL_FMELSE).Value = strArrInput(CntIn, intArDg_ColFamNotJP)


    End Sub


    ''' <summary>
    ''' Stores the result mark, redraws the row and pumps messages so the grid updates visibly while
    ''' a long loop is running.
    ''' </summary>
    Private Sub S_RefreshGrid(ByVal CntIn As Integer, ByVal strOK_NG As String)

        strArrInput(CntIn, intArDg_ColChkErr) = strOK_NG
        S_ShowInGrid(CntIn)
        Me.Refresh()

        Application.DoEvents()

    End Sub


    ''' <summary>
    ''' Sorts the ';'-separated entries of aOrgDat into two strings: entries beginning with "JP"
    ''' (case-sensitive), "特" or "実" go to the first, all others to the second. Each string is
    ''' rejoined with ';', keeping input order. For example "JP1;US2;特3" gives "JP1;特3" and "US2".
    ''' </summary>
    Private Sub Fam_SetFamily(ByVal aRow As Integer, ByVal aOrgDat As String)

        If aOrgDat <> "" Then
            Dim arr0 As String() = Split(aOrgDat, ";")
            Dim strR As String

            Dim strJP As String = ""
            Dim strElse As String = ""

            For i0 As Integer = 0 To arr0.Count - 1
                strR = arr0(i0)

                If Microsoft.VisualBasic.Left(strR, 2) = "JP" Or Microsoft.VisualBasic.Left(strR, 1) = "特" Or Microsoft.VisualBasic.Left(strR, 1) = "実" Then

                    If strJP = "" Then
                        strJP = strR
                    Else
                        strJP = strJP & ";" & strR
                    End If

                Else
                    If strElse = "" Then
                        strElse = strR
                    Else
                        strElse = strElse & ";" & strR
                    End If

                End If

            Next

            ' A non-empty input marks the row "○" and keeps the raw string alongside the split
            ' results.
            DataGridView1.Item(LIST_COL_FMERR, aRow).Value = "○"
            DataGridView1.Item(LIST_COL_FMDAT, aRow).Value = aOrgDat
            DataGridView1.Item(LIST_COL_FMJP, aRow).Value = strJP
            DataGridView1.Item(LIST_COL_FMELSE, aRow).Value = strElse

        Else '空で来た時

            ' Empty input clears all four family cells of the row rather than leaving old values.
            DataGridView1.Item(LIST_COL_FMERR, aRow).Value = ""
            DataGridView1.Item(LIST_COL_FMDAT, aRow).Value = ""
            DataGridView1.Item(LIST_COL_FMJP, aRow).Value = ""
            DataGridView1.Item(LIST_COL_FMELSE, aRow).Value = ""

        End If

    End Sub


#End Region


End Class
