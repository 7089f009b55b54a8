' Loads a comma-delimited Shift_JIS CSV file into DataGridView1, placing its columns after the
' first LIST_BASECOL grid columns, provided the header row has a "公報番号" column (a "文献番号" column is
' renamed to it). Each imported column is then handled by its header name: its values are copied
' into a fixed leading column, it is restyled as a read-only column with a copy menu, or it is
' replaced by a checkbox or button column. Columns renamed "(削除)" are deleted only after their
' values have been copied, and unrecognised names get a "?_" prefix. Problems found on the way are
' collected in one message shown at the end, where answering No drops every loaded row. The names
' of the columns that remain are stored, in order, in sList_ColJun.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aFileList is used as a single file path. iArgMode picks the header mapping: ORG maps many
    ''' known names, SRP maps only the publication-number column and numbers the rows. Any other
    ''' mode keeps all columns, prefixes their names with "?_" and adds an error line per column.
    ''' </summary>
    Private Sub subCntr_CsvToList(ByRef aFileList As String, ByVal iArgMode As CSV_MODE)
        Dim blOpen As Boolean
        Dim sMsg As String
        Dim sFile As String
        Dim sline As String
        Dim myTbl As System.Collections.ArrayList
        Dim iCount As Integer
        Dim col As Integer
        Dim icol0 As Integer
        Dim icol As Integer
        Dim jrow1 As Integer
        Dim jrow2 As Integer
        Dim binary As Boolean

        sMsg = ""


        DataGridView1.Rows.Clear()

        myTbl = New System.Collections.ArrayList
        sFile = aFileList

        ' The parser decodes the file as Shift_JIS. Quoted fields may contain commas and line
        ' breaks, and surrounding spaces are trimmed from each field.
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(
            sFile, System.Text.Encoding.GetEncoding("Shift_JIS"))
        parser.TextFieldType = FileIO.FieldType.Delimited

        '文字列を区切り文字で分割
        parser.Delimiters = {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True


        ' A read error ends the loop but keeps the rows read so far. The error text goes into
        ' sMsg, so it shows either in the "cannot handle" box below or in the final continue
        ' prompt.
        Try
            Dim fields As String()

            While Not parser.EndOfData

                fields = parser.ReadFields()
                myTbl.Add(fields)

            End While
        Catch ex As System.Exception
            sMsg = sMsg & ex.Message & vbCrLf

        End Try

        ' The parser is closed outside the Try block. This works because every exception is
        ' caught, so the close line is always reached.
        parser.Close()


        blOpen = False
        ' An empty table means the file was empty or failed on its first line. Nothing has been
        ' shown yet, so the method leaves the grid with no rows.
        If myTbl.Count = 0 Then
            MsgBox("取り扱えないファイルです。" & vbCrLf & vbCrLf & sMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If
        ' Setting iCount to the last index makes the following Next step past the bound, so the
        ' search stops at the first match. An exact match keeps the header name unchanged.
        For iCount = 0 To myTbl(0).Length - 1
            If myTbl(0)(iCount) = "公報番号" Then
                blOpen = True
                iCount = myTbl(0).Length - 1
            End If
        Next

        ' This is the second try: a header that only starts with "公報番号" is accepted, and its name
        ' is left as is.
        If blOpen = False Then
            For iCount = 0 To myTbl(0).Length - 1
                If Mid(myTbl(0)(iCount), 1, Len("公報番号")) = "公報番号" Then
                    blOpen = True
                    iCount = myTbl(0).Length - 1
                End If
            Next
        End If

        ' This is the last try: the first "文献番号" header is renamed to "公報番号", so later steps treat
        ' both file layouts the same way.
        If blOpen = False Then
            For iCount = 0 To myTbl(0).Length - 1
                If myTbl(0)(iCount) = "文献番号" Then
                    myTbl(0)(iCount) = "公報番号"
                    blOpen = True
                    iCount = myTbl(0).Length - 1

                End If
            Next

        End If

        If blOpen = False Then
            MsgBox("取り扱えないファイルです。" & vbCrLf & vbCrLf & _
                "よくある原因" & vbCrLf & _
                "・１行目に「公報番号」または「文献番号」の列名セルが無い場合" & "・「コンマ区切り」のCSVファイルでない場合", MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If

        ' Line feeds and commas are removed from every header cell. The report lists each cleaned
        ' name, shown after removal, with its 1-based column number.
        sline = ""
        For iCount = 0 To myTbl(0).Length - 1
            If InStr(myTbl(0)(iCount), vbLf) > 0 Then
                myTbl(0)(iCount) = Replace(myTbl(0)(iCount), vbLf, "")
                sline = sline + "改行を削除しました [" & myTbl(0)(iCount) & "] (" & (iCount + 1).ToString & "列目)" & vbCrLf
            End If

            If InStr(myTbl(0)(iCount), ",") > 0 Then
                myTbl(0)(iCount) = Replace(myTbl(0)(iCount), ",", "")
                sline = sline + "コンマを削除しました [" & myTbl(0)(iCount) & "] (" & (iCount + 1).ToString & "列目)" & vbCrLf
            End If

        Next

        If sline <> "" Then
            MsgBox(sline)
        End If

        ' The For bound is fixed when the loop starts, and each pass removes the column at index
        ' LIST_BASECOL. This removes every column from a previous load and keeps the first
        ' LIST_BASECOL columns.
        For col = 0 To DataGridView1.ColumnCount - LIST_BASECOL - 1
            DataGridView1.Columns.RemoveAt(LIST_BASECOL)
        Next

        icol0 = LIST_BASECOL

        ' Raising ColumnCount appends plain text-box columns, one per header cell. The cast to
        ' DataGridViewTextBoxColumn further down depends on this.
        DataGridView1.ColumnCount = icol0 + myTbl(0).Length

        ' Grid row jrow1 takes file row jrow1+1 because row 0 of the table is the header. For
        ' example, a file with a header and 2 data lines gives jrow1 = 0 and 1.
        For jrow1 = 0 To myTbl.Count - 1 - 1
            DataGridView1.Rows.Add()
            ' The value in Cells(3) is written for every row, even when this row has no data of
            ' its own.
            DataGridView1.Rows(jrow1).Cells(3).Value = "" '入力モード設定のため何か入れる

            ' A row longer than the header is cut to the header's length so it fits in the grid.
            ' The message uses jrow1+2, the 1-based line number in the file. Shorter rows simply
            ' leave their last cells empty.
            If myTbl(jrow1 + 1).Length > myTbl(0).Length Then
                sMsg = sMsg + "データNo." & myTbl(jrow1 + 1)(0) & " (" & (jrow1 + 2).ToString & "行目" & "):配列数がヘッダより多い" & vbCrLf
                ReDim Preserve myTbl(jrow1 + 1)(myTbl(0).Length - 1)
            End If

            For col = 0 To myTbl(jrow1 + 1).Length - 1 '(id列は護る)
                ' Each data field is written at col + icol0, so the leading LIST_BASECOL columns
                ' are never overwritten here.
                DataGridView1.Item(col + icol0, jrow1).Value = myTbl(jrow1 + 1)(col)
            Next

        Next

        ' Column Name, not HeaderText, takes the header text. Every later test matches against
        ' Name.
        For col = 0 To myTbl(0).Length - 1
            DataGridView1.Columns.Item(col + icol0).name = myTbl(0)(col)
        Next col

        ' In SRP mode each row is numbered from 1. The row header gets a plain number and column 0
        ' gets four digits, so row index 0 becomes "0001".
        If iArgMode = CSV_MODE.SRP Then
            For jrow1 = 0 To DataGridView1.RowCount - 1
                DataGridView1.Rows(jrow1).HeaderCell.Value = Format(jrow1 + 1, "####0")

                DataGridView1.Rows(jrow1).Cells(0).Value = (jrow1 + 1).ToString("0000")
            Next

        End If

        ' binary records that a publication-number column has already been mapped in SRP mode.
        ' Once it is True, headers that only start with "公報番号" are no longer mapped.
        binary = False

        ' The bound is fixed here. Each Insert below is paired with a RemoveAt, so the count does
        ' not change during the loop. col is the fixed grid column that receives this column's
        ' values, and -1 means no copy. A name of "(削除)" marks the column for deletion once the
        ' copy has been done.
        For icol = icol0 To DataGridView1.ColumnCount - 1
            col = -1
            If iArgMode = CSV_MODE.ORG Then
                If DataGridView1.Columns.Item(icol).name = "No." Then
                    col = 0
                    DataGridView1.Columns.Item(icol).name = "(削除)"
                ElseIf DataGridView1.Columns.Item(icol).name = "ファイル名" Then
                    ' "ファイル名" is deleted without its values being copied anywhere.
                    col = -1
                    DataGridView1.Columns.Item(icol).name = "(削除)"
                ElseIf DataGridView1.Columns.Item(icol).name = "公報番号" Then
                    col = 5
                    DataGridView1.Columns.Item(icol).name = "(削除)"
                ElseIf DataGridView1.Columns.Item(icol).name = "フィルタ結果" Then
                    col = 6
                    DataGridView1.Columns.Item(icol).name = "(削除)"

                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ" Then
                    col = 4
                    DataGridView1.Columns.Item(icol).name = "(削除)"
                    'ここまでは固定だった
                ElseIf DataGridView1.Columns.Item(icol).name = "出願番号" Then
                    ' Named columns like this one are copied into their fixed column and also stay
                    ' visible. They become read-only, 100 wide, and get their own "コピー" menu that
                    ' is handled by subList_MenuCopy_Select.
                    col = LIST_COL_SHUNO
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100
                    Dim cms_shouno As New ContextMenuStrip()
                    cms_shouno.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_shouno
                    AddHandler cms_shouno.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "発明の名称" Then
                    col = 9
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_hatsmei As New ContextMenuStrip()
                    cms_hatsmei.Items.Add("コピー")
                    AddHandler cms_hatsmei.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_hatsmei

                ElseIf DataGridView1.Columns.Item(icol).name = "出願人or権利者" Then
                    col = 10
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_regnum As New ContextMenuStrip()
                    cms_regnum.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_regnum
                    AddHandler cms_regnum.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "登録番号" Then
                    col = LIST_COL_REGNO
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_regnum As New ContextMenuStrip()
                    cms_regnum.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_regnum
                    AddHandler cms_regnum.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "公開番号" Then
                    col = 14
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_regnum As New ContextMenuStrip()
                    cms_regnum.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_regnum
                    AddHandler cms_regnum.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "出願日" Then
                    col = LIST_COL_SHUDAY
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_shuday As New ContextMenuStrip()
                    cms_shuday.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_shuday
                    AddHandler cms_shuday.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "登録日" Then
                    col = LIST_COL_REGDAY
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100


                    Dim cms_regday As New ContextMenuStrip()
                    cms_regday.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_regday
                    AddHandler cms_regday.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "公開日" Then
                    col = 16
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_kokaiday As New ContextMenuStrip()
                    cms_kokaiday.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_kokaiday
                    AddHandler cms_kokaiday.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "IPC" Then
                    col = LIST_COL_IPC
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_ipc As New ContextMenuStrip()
                    cms_ipc.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_ipc
                    AddHandler cms_ipc.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)


                ElseIf DataGridView1.Columns.Item(icol).name = "FI" Then
                    col = LIST_COL_FI
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_fi As New ContextMenuStrip()
                    cms_fi.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_fi
                    AddHandler cms_fi.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "FT" Then
                    col = LIST_COL_FT
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100

                    Dim cms_ft As New ContextMenuStrip()
                    cms_ft.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_ft
                    AddHandler cms_ft.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ取得全部" Then
                    ' The family columns are not copied to a fixed column, because col stays -1.
                    ' This one's menu also has "詳細", which is handled by the same copy handler.
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100
                    Dim cms_famall As New ContextMenuStrip()
                    cms_famall.Items.Add("コピー")
                    cms_famall.Items.Add("詳細")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_famall
                    AddHandler cms_famall.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ日本" Then
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100
                    Dim cms_famja As New ContextMenuStrip()
                    cms_famja.Items.Add("コピー")
                    cms_famja.Items.Add("J-PlatPatで開く")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_famja
                    AddHandler cms_famja.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ他" Then
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 100
                    Dim cms_fam_etc As New ContextMenuStrip()
                    cms_fam_etc.Items.Add("コピー")
                    cms_fam_etc.Items.Add("J-PlatPatで開く")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_fam_etc
                    AddHandler cms_fam_etc.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)


                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ取得ボタン" Then
                    'ちょっと面倒なルート
                    '他の列はCSV外部エディタで編集できるけど、
                    'ボタンカラムは操作できない

                    'ボタンカラムをオンラインで取得したCSV列と置き換える

                    Dim dgtc As DataGridViewButtonColumn
                    ' A text column cannot act as a button, so a button column is inserted in
                    ' front of it, which shifts the text column to icol+1. The name and values are
                    ' moved across and the text column is removed. The loop then goes on at the
                    ' next original column.
                    dgtc = New DataGridViewButtonColumn()
                    DataGridView1.Columns.Insert(icol, dgtc)
                    DataGridView1.Columns.Item(icol).Name = "ファミリ取得ボタン"
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save
                    ' NullValue makes empty cells show "取得" as the button text.
                    DataGridView1.Columns.Item(icol).DefaultCellStyle.NullValue = "取得"

                    ' Name ends up as the old column's name, which is also "ファミリ取得ボタン" because
                    ' this branch matched on it.
                    DataGridView1.Columns.Item(icol).Name = DataGridView1.Columns.Item(icol + 1).Name

                    For jrow1 = 0 To DataGridView1.RowCount - 1
                        DataGridView1.Item(icol, jrow1).Value = DataGridView1.Item(icol + 1, jrow1).Value
                    Next

                    DataGridView1.Columns.RemoveAt(icol + 1)


                ElseIf DataGridView1.Columns.Item(icol).name = "ファミリ取得結果" Then

                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save

                    Dim cms_famget As New ContextMenuStrip()
                    cms_famget.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_famget
                    AddHandler cms_famget.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("チェック")) = "チェック" Then
                    ' Same swap as the button column, but the values are turned into booleans.
                    ' Only text equal to "TRUE", in any case, gives True, and anything else,
                    ' including blanks, gives False.
                    Dim dgtc As DataGridViewCheckBoxColumn
                    dgtc = New DataGridViewCheckBoxColumn()
                    DataGridView1.Columns.Insert(icol, dgtc)
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save

                    DataGridView1.Columns.Item(icol).Name = DataGridView1.Columns.Item(icol + 1).Name

                    For jrow1 = 0 To DataGridView1.RowCount - 1
                        If UCase(DataGridView1.Item(icol + 1, jrow1).Value) = "TRUE" Then
                            DataGridView1.Item(icol, jrow1).Value = True
                        Else
                            DataGridView1.Item(icol, jrow1).Value = False
                        End If
                    Next

                    DataGridView1.Columns.RemoveAt(icol + 1)
                    ' iList_FamilyInfo = 2 draws the fore colour COLOR_FAM_EMP. The check, 要否,
                    ' code and user-check branches all do the same.
                    If iList_FamilyInfo = 2 Then
                        DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                    End If


                    ' The header shows the name without its "チェック_" prefix, in brackets. For
                    ' example, "チェック_A" gives Mid from position 6, which is "[A]".
                    DataGridView1.Columns.Item(icol).HeaderText = "[" & Mid(DataGridView1.Columns.Item(icol).Name, Len("チェック_") + 1) & "]"

                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("要否")) = "要否" Then
                    Dim dgtc As ContextMenuStrip
                    dgtc = New ContextMenuStrip()

                    ' The popup menu is built from the first iList_MenuPopCount entries of
                    ' sList_MenuPopItem. A click goes to subList_MenuPopup_Select, not to the copy
                    ' handler.
                    For jrow1 = 0 To iList_MenuPopCount - 1
                        dgtc.Items.Add(sList_MenuPopItem(jrow1))
                    Next
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = dgtc

                    AddHandler dgtc.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuPopup_Select)


                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save
                    If iList_FamilyInfo = 2 Then
                        DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                    End If

                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("コード")) = "コード" Then
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save

                    If iList_FamilyInfo = 2 Then
                        DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                    End If

                    ' When a code column is present, ButtonCodeTable is enabled for
                    ' intReadOnlyMode 0 and disabled for 1. Any other mode leaves the button as it
                    ' was.
                    If intReadOnlyMode = 0 Then
                        ButtonCodeTable.Enabled = True
                    Else
                        If intReadOnlyMode = 1 Then
                            ButtonCodeTable.Enabled = False
                        End If
                    End If

                    ' "[X]" is shown for a name like "コード_X", by dropping its 4-character prefix.
                    DataGridView1.Columns.Item(icol).HeaderText = "[" & Mid(DataGridView1.Columns.Item(icol).Name, Len("コード_") + 1) & "]"


                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("メモ")) = "メモ" Then
                    ' 'メモ' columns are the only columns here that can still be edited, apart from
                    ' the user-check and user-memo columns. Their text wraps inside the cell.
                    DataGridView1.Columns.Item(icol).ReadOnly = False
                    DataGridView1.Columns.Item(icol).Width = 100

                    If iList_FamilyInfo = 2 Then
                        DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                    End If

                    DataGridView1.Columns.Item(icol).DefaultCellStyle.WrapMode = DataGridViewTriState.True


                    Dim cms_copy As New ContextMenuStrip()
                    cms_copy.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_copy
                    AddHandler cms_copy.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf DataGridView1.Columns.Item(icol).name = "PDF" Then
                    ' Stored values are cleared so that every cell shows the NullValue "PDF". Blue
                    ' underlined text makes the cell look like a link.
                    DataGridView1.Columns.Item(icol).ReadOnly = True
                    DataGridView1.Columns.Item(icol).Width = 40
                    DataGridView1.Columns.Item(icol).DefaultCellStyle.NullValue = "PDF"
                    DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = Color.Blue
                    Dim font2 As Font

                    font2 = New Font(DataGridView1.DefaultCellStyle.Font, FontStyle.Underline)

                    DataGridView1.Columns.Item(icol).DefaultCellStyle.Font = font2

                    For jrow1 = 0 To DataGridView1.RowCount - 1
                        DataGridView1.Item(icol, jrow1).Value = Nothing
                    Next


                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("#_ユーザチェック")) = "#_ユーザチェック" Then
                    '先頭に「 #_ユーザチェック」が付いている列
                    'ユーザの操作をうけつける列
                    'CSV→formatぐらになった後スレーブ追加

                    Dim dgtc As DataGridViewCheckBoxColumn
                    ' Same checkbox swap as the "チェック" columns, but it stays editable and gets the
                    ' user colour COLOR_UMEMO_RW. Name tests run in order, and "#_ユーザチェック" does
                    ' not start with "チェック", so it reaches this branch.
                    dgtc = New DataGridViewCheckBoxColumn()
                    DataGridView1.Columns.Insert(icol, dgtc)
                    DataGridView1.Columns.Item(icol).ReadOnly = False
                    DataGridView1.Columns.Item(icol).DefaultCellStyle.BackColor = COLOR_UMEMO_RW
                    DataGridView1.Columns.Item(icol).Width = STATE50_Save


                    DataGridView1.Columns.Item(icol).Name = DataGridView1.Columns.Item(icol + 1).Name

                    For jrow1 = 0 To DataGridView1.RowCount - 1
                        If UCase(DataGridView1.Item(icol + 1, jrow1).Value) = "TRUE" Then
                            DataGridView1.Item(icol, jrow1).Value = True
                        Else
                            DataGridView1.Item(icol, jrow1).Value = False
                        End If
                    Next

                    DataGridView1.Columns.RemoveAt(icol + 1)
                    If iList_FamilyInfo = 2 Then
                        DataGridView1.Columns.Item(icol).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                    End If

                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("#_ユーザメモ")) = "#_ユーザメモ" Then
                    '先頭に「 #_ユーザメモ」が付いている列
                    'ユーザの操作をうけつける列
                    'CSV→formatぐらになった後スレーブ追加

                    DataGridView1.Columns.Item(icol).ReadOnly = False
                    DataGridView1.Columns.Item(icol).Width = 100
                    DataGridView1.Columns.Item(icol).DefaultCellStyle.BackColor = COLOR_UMEMO_RW

                    ' The cast is valid because the column was created as a text-box column by the
                    ' ColumnCount assignment above. It limits user input to 100 characters.
                    CType(DataGridView1.Columns.Item(icol), DataGridViewTextBoxColumn).MaxInputLength = 100

                    DataGridView1.Columns.Item(icol).DefaultCellStyle.WrapMode = DataGridViewTriState.False

                    Dim cms_copy As New ContextMenuStrip()
                    cms_copy.Items.Add("コピー")
                    DataGridView1.Columns.Item(icol).ContextMenuStrip = cms_copy
                    AddHandler cms_copy.ItemClicked, New System.Windows.Forms.ToolStripItemClickedEventHandler(AddressOf subList_MenuCopy_Select)

                ElseIf Mid(DataGridView1.Columns.Item(icol).name, 1, Len("保存時フィルタ状態")) = "保存時フィルタ状態" Then
                    ' The filter state stored with a saved file is dropped on import.
                    col = -1
                    DataGridView1.Columns.Item(icol).name = "(削除)"

                Else
                    col = -1
                    ' Unknown names get a "?_" prefix only once, so loading a file saved with
                    ' prefixed names does not stack prefixes.
                    If Not Mid(DataGridView1.Columns.Item(icol).name, 1, 2) = "?_" Then
                        Dim ctmp As String
                        ctmp = DataGridView1.Columns.Item(icol).name
                        DataGridView1.Columns.Item(icol).name = "?_" & ctmp

                    End If
                End If

            ElseIf iArgMode = CSV_MODE.SRP Then


                ' An exact "公報番号" header is mapped whenever it is found. A header that only starts
                ' with it is mapped only while binary is still False.
                If DataGridView1.Columns.Item(icol).name = "公報番号" Then
                    col = 5
                    DataGridView1.Columns.Item(icol).Name = "(削除)"
                    binary = True
                ElseIf binary = False AndAlso Mid(DataGridView1.Columns.Item(icol).name, 1, Len("公報番号")) = "公報番号" Then
                    col = 5
                    DataGridView1.Columns.Item(icol).Name = "(削除)"
                    binary = True
                Else
                    col = -1
                    If Not Mid(DataGridView1.Columns.Item(icol).name, 1, 2) = "?_" Then
                        Dim ctmp As String
                        ctmp = DataGridView1.Columns.Item(icol).name

                        ' A comma in an unknown name becomes a full-width comma, and the change is
                        ' reported to the user.
                        If InStr(ctmp, ",") > 0 Then
                            sMsg = sMsg + "ヘッダ列名中の[,]を全角の[，]に変えました" + ":[" + ctmp + "]" + vbCrLf
                            ctmp = Replace(ctmp, ",", "，")
                        End If

                        DataGridView1.Columns.Item(icol).name = "?_" & ctmp
                    End If
                End If
            Else
                ' The column index is added to the message, with no line break between entries.
                sMsg = sMsg + "異常が発生しました。(CsvToListコマンド)[" & icol & "]"
            End If


            ' Values are copied into the fixed column before any "(削除)" column is removed.
            ' Reversing these steps would lose the data.
            If col >= 0 Then
                For jrow1 = 0 To DataGridView1.RowCount - 1
                    DataGridView1.Item(col, jrow1).Value = DataGridView1.Item(icol, jrow1).Value
                Next
            End If

        Next

        ' Columns are removed from the end back to icol0, so each RemoveAt shifts only columns
        ' that have already been checked. The leading fixed columns are never removed.
        For icol = DataGridView1.ColumnCount - 1 To icol0 Step -1
            If DataGridView1.Columns.Item(icol).name = "(削除)" Then
                DataGridView1.Columns.RemoveAt(icol)
            End If
        Next


        ' ReDim of size n creates n+1 slots, and only the first n are filled with the names of the
        ' imported columns that remain.
        sList_ColJunCount = DataGridView1.ColumnCount - icol0
        ReDim sList_ColJun(sList_ColJunCount)

        For icol = 0 To sList_ColJunCount - 1
            sList_ColJun(icol) = DataGridView1.Columns.Item(icol0 + icol).Name
        Next

        For jrow1 = 0 To DataGridView1.RowCount - 1

            If DataGridView1.Item(5, jrow1).Value = "" Then
                For jrow2 = jrow1 To DataGridView1.RowCount - 1
                    If DataGridView1.Item(5, jrow2).Value <> "" Then

                        Exit For
                    End If
                Next
                sMsg = sMsg + "公報番号のない行があります。(" + (jrow1 + 2).ToString + "行目" + "～" + (jrow2 + 1).ToString + "行目)" + vbCrLf + vbCrLf + "※CSV変換前のエクセルシートの末尾に、余計な行(空白行)が混じっていないかを確認してください"
                ' Jumping to jrow2 skips the blank run. The Next then also passes over the filled
                ' row at jrow2, which is already known not to be blank.
                jrow1 = jrow2
            End If
        Next


        ' Only the messages are shown, cut to 1000 characters. Answering No clears every row but
        ' keeps the columns and sList_ColJun as built.
        myTbl.Clear()
        If Not (sMsg = "") Then
            If Len(sMsg) > 1000 Then
                sMsg = Mid(sMsg, 1, 1000) & "......"
            End If

            If MsgBox("継続しますか？" & vbCrLf & vbCrLf & sMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground) = MsgBoxResult.No Then
                DataGridView1.RowCount = 0
            End If

        End If

    End Sub

End Class
