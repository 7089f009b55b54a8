' Builds and maintains the bibliographic columns of the list grid DataGridView1 from the ordered
' name list sList_ColJun. subList_SetShosiDefault picks the order, either four built-in names or
' up to 21 lines of a Shift_JIS order file. It saves that order under sGazDirSys, passes it to
' fc_SetShosiJun and then calls subList_SetShosiColForm. That method appends one typed and styled
' column per name, copies matching old column data into the new columns by column Name, and then
' deletes the old columns from LIST_BASECOL onward. One shared context-menu handler serves the
' copy menus, and subList_GetColNames reads the resulting column Names back into sList_ColJun, the
' form-level state shared with iList_FamilyInfo, iDrvRewriteType and intReadOnlyMode.
Imports System.IO                               'File I/O
Imports CmnFunc
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read only when the user columns are built: 0 makes the user memo and user check columns
    ''' editable with a light yellow background, and any other value makes them read-only with a
    ''' light gray background.
    ''' </summary>
    Dim iDrvRewriteType As Integer                              'ドライブの区分

    ''' <summary>
    ''' Read during the column build: the value 2 grays the text of check, 択一選択/要否, code and memo
    ''' columns, and any other value leaves their default text color.
    ''' </summary>
    Public iList_FamilyInfo As Integer                          'ファミリ情報の有無
    Private ReadOnly COLOR_FAM_EMP As Color = Color.Gray        'ファミリ情報なしの場合のカラー

    ''' <summary>
    ''' Background pair for the user memo and user check columns, chosen by iDrvRewriteType (0 gives
    ''' the first color, anything else the second).
    ''' </summary>
    Private ReadOnly COLOR_UMEMO_RW As Color = Color.LightYellow       'ユーザ欄（書き込み可）
    Private ReadOnly COLOR_UMEMO_RONLY As Color = Color.LightGray      'ユーザ欄（書き込み禁止）

    ''' <summary>
    ''' The 100-character limit in this tooltip matches the MaxInputLength of 100 that is set on the
    ''' same column.
    ''' </summary>
    Private Const COL_UMEMO_TIP As String = "ユーザメモ" + vbCrLf + "(最大100文字、改行不可)"
    Private Const COL_UMEMO As String = "ユーザメモ"
    ''' <summary>
    ''' The vbCrLf splits the header over two lines; the header cell's WrapMode True and small font
    ''' let it fit the 44-pixel user check column.
    ''' </summary>
    Private Const COL_UCHK As String = "ユーザ" + vbCrLf + "チェック"

    '色設定

    '#Region "進捗列関係"


    ''' <summary>
    ''' 一覧の書誌列を設定（後）
    ''' </summary>
    ''' <remarks></remarks>

    Sub subList_SetShosiColForm()

        ' Expands sList_ColJun, appends one new column per entry after the existing ones, styles
        ' each by name prefix, moves data from old same-named columns into them, and finally
        ' removes the old columns so the new set starts at LIST_BASECOL.
        Dim iCou1 As Integer
        Dim iCou2 As Integer
        Dim iCouRow As Integer
        Dim iCouPrint As Integer
        ' Starting at -1 makes the array on the next line empty (upper bound -1); the first ReDim
        ' Preserve then grows it to one element.
        Dim sList_ColJun2Count As Integer = -1              '↓の最大添字
        Dim sList_ColJun2(sList_ColJun2Count) As String     'フォーマット表示項目

        '保存状態を見て、チェック状態、択一選択状態、コード状態のみ特殊列を設けて表示する  150720
        'フォーマットからフィルタをするときには進捗列のデフォルトを基本２７列としてカラムを表示する　　150720


        'ファミリ取得一式の列を展開
        For iCou1 = 0 To sList_ColJunCount - 1

            ' Every source entry is appended first, so entries that are not family entries keep
            ' their order unchanged.
            sList_ColJun2Count += 1
            ReDim Preserve sList_ColJun2(sList_ColJun2Count)
            sList_ColJun2(sList_ColJun2Count) = sList_ColJun(iCou1)

            ' Prefix test: Mid takes as many leading characters as the key has, so any entry
            ' beginning with "ファミリ取得一式" matches, not only an exact match.
            If Mid(sList_ColJun(iCou1), 1, Len("ファミリ取得一式")) = "ファミリ取得一式" Then

                ' Adding 2 and then writing from count-2 to count overwrites the entry just
                ' copied, so one entry becomes three: ["A","ファミリ取得一式","B"] becomes
                ' ["A","ファミリ取得ボタン","ファミリ取得結果","ファミリ取得全部","B"], and the count goes from 3 to 5.
                sList_ColJun2Count += 2
                ReDim Preserve sList_ColJun2(sList_ColJun2Count)
                sList_ColJun2(sList_ColJun2Count) = sList_ColJun(iCou1)
                sList_ColJun2(sList_ColJun2Count - 2) = "ファミリ取得ボタン"
                sList_ColJun2(sList_ColJun2Count - 1) = "ファミリ取得結果"
                sList_ColJun2(sList_ColJun2Count - 0) = "ファミリ取得全部"

            End If

        Next

        ' Count and array are replaced together, so every later loop and every index iCouRow +
        ' iCou1 uses the expanded list.
        sList_ColJunCount = sList_ColJun2Count + 1
        sList_ColJun = sList_ColJun2

        'ここから先はチェックの場合
        iCouRow = DataGridView1.ColumnCount
        ' Raising ColumnCount appends text box columns; new column i sits at iCouRow + i, while
        ' the old columns stay in place until the copy loop has read them.
        DataGridView1.ColumnCount = iCouRow + sList_ColJunCount  '列を追加
        For iCou1 = 0 To sList_ColJunCount - 1
            ' Branches are tried in order and the first matching prefix wins; an entry matching
            ' none, such as "ファミリ取得結果", falls to the final Else and gets the read-only, width-100
            ' layout with a copy menu.
            If Mid(sList_ColJun(iCou1), 1, Len("チェック")) = "チェック" Then

                Dim clm As New DataGridViewCheckBoxColumn()

                ' Changing a column's type by RemoveAt and Insert at the same index keeps every
                ' later new column at iCouRow + iCou1.
                DataGridView1.Columns.RemoveAt(iCouRow + iCou1)                       '指定カラムを取り除く
                DataGridView1.Columns.Insert(iCouRow + iCou1, clm)                  '別カラムに置き換える
                '置き換えたカラムに値を設定する

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = False                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 50

                'ファミリー情報の文字色は灰色に表示する　1 = あり（４国以外）　2 = なし
                If iList_FamilyInfo = 2 Then
                    ''ファミリ情報 = 識別できるように淡くする
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                End If


                ' The header drops the "チェック_" prefix, so "チェック_X" shows as "[X]", while the
                ' column Name set at the end of the loop stays the full entry.
                DataGridView1.Columns(iCouRow + iCou1).HeaderText = "[" & Mid(sList_ColJun(iCou1), Len("チェック_") + 1) & "]"
                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True        '書き込み

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("択一選択")) = "択一選択" Or _
                Mid(sList_ColJun(iCou1), 1, Len("要否")) = "要否" Then

                ' The entry itself is rewritten, so both 択一選択 and 要否 entries end up with a column
                ' named "要否", and the copy loop below looks for an old column with that name.
                sList_ColJun(iCou1) = "要否"
                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = STATE50_Save

                'ファミリー情報の有無太字で表示し。他は灰色に表示する　1 = あり（４国以外）　2 = なし
                If iList_FamilyInfo = 2 Then
                    ''ファミリ情報 = 識別できるように淡くする
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                End If


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("コード")) = "コード" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     'コードは常に読み込み専用。コードの場合はコードをクリックするとコードテーブルを表示する
                DataGridView1.Columns(iCouRow + iCou1).Width = STATE50_Save

                'ファミリー情報の文字色は灰色に表示する　1 = あり（４国以外）　2 = なし
                If iList_FamilyInfo = 2 Then
                    ''ファミリ情報 = 識別できるように淡くする
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                End If

                ' ButtonCodeTable is enabled for mode 0 and disabled for mode 1; any other value
                ' leaves its current state unchanged.
                If intReadOnlyMode = 0 Then
                    ButtonCodeTable.Enabled = True
                ElseIf intReadOnlyMode = 1 Then               '読み込みモード(main.datが存在しない(2))
                    ButtonCodeTable.Enabled = False
                End If

                ' Same header rule as check columns: "コード_X" shows as "[X]".
                DataGridView1.Columns(iCouRow + iCou1).HeaderText = "[" & Mid(sList_ColJun(iCou1), Len("コード_") + 1) & "]"

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("メモ")) = "メモ" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ファミリー情報の文字色は灰色に表示する　1 = あり（４国以外）　2 = なし
                If iList_FamilyInfo = 2 Then
                    ''ファミリ情報 = 識別できるように淡くする
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.ForeColor = COLOR_FAM_EMP
                End If
                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.WrapMode = DataGridViewTriState.True     '表示方法。技認証の出願状態の場合は折り返して表示する

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                ' Each column gets its own ContextMenuStrip; all of them are wired to
                ' subList_MenuCopy_Select, which acts on the clicked item's text.
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("#_ユーザメモ")) = "#_ユーザメモ" Then

                ' This Name is reassigned from the list entry at the end of the loop, so the final
                ' Name is the full entry.
                DataGridView1.Columns(iCouRow + iCou1).Name = "#_ユーザメモ"   ''''' 新規
                DataGridView1.Columns(iCouRow + iCou1).Width = 100
                DataGridView1.Columns(iCouRow + iCou1).HeaderText = COL_UMEMO        ''''' 新規
                ' The cast holds because columns added through ColumnCount are
                ' DataGridViewTextBoxColumn and this one was not replaced.
                CType(DataGridView1.Columns(iCouRow + iCou1), DataGridViewTextBoxColumn).MaxInputLength = 100  'データ入力最大サイズ

                ' The value 0 makes the column editable.
                If iDrvRewriteType = 0 Then                                                         '書き込み禁止
                    DataGridView1.Columns(iCouRow + iCou1).ReadOnly = False                         'ユーザメモも書き込み可
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.BackColor = COLOR_UMEMO_RW
                Else
                    DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                         '書き込み禁止
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.BackColor = COLOR_UMEMO_RONLY
                End If

                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.WrapMode = DataGridViewTriState.False     '表示方法。折り返しなし
                DataGridView1.Columns(iCouRow + iCou1).HeaderCell.ToolTipText = COL_UMEMO_TIP        ''''' 新規

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("#_ユーザチェック")) = "#_ユーザチェック" Then

                ' Replaced by a check box column at the same index, as with the チェック entries.
                Dim clm As New DataGridViewCheckBoxColumn()

                DataGridView1.Columns.RemoveAt(iCouRow + iCou1)                       '指定カラムを取り除く
                DataGridView1.Columns.Insert(iCouRow + iCou1, clm)                  '別カラムに置き換える
                '置き換えたカラムに値を設定する

                DataGridView1.Columns(iCouRow + iCou1).Name = "#_ユーザチェック"   ''''' 新規
                DataGridView1.Columns(iCouRow + iCou1).Width = 44
                DataGridView1.Columns(iCouRow + iCou1).HeaderText = COL_UCHK        ''''' 新規

                ' A 6-point font with header wrapping lets the two-line COL_UCHK header fit the
                ' 44-pixel width.
                DataGridView1.Columns(iCouRow + iCou1).HeaderCell.Style.Font = New System.Drawing.Font("ＭＳ ゴシック", 6) 'ユーザ（2文字目）と同じフォント設定
                DataGridView1.Columns(iCouRow + iCou1).HeaderCell.Style.WrapMode = DataGridViewTriState.True     '表示方法。折り返し

                If iDrvRewriteType = 0 Then                                                         '書き込み禁止
                    DataGridView1.Columns(iCouRow + iCou1).ReadOnly = False                         'ユーザ欄は書き込み可
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.BackColor = COLOR_UMEMO_RW
                Else
                    DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                         '書き込み禁止
                    DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.BackColor = COLOR_UMEMO_RONLY
                End If

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("出願番号")) = "出願番号" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("発明の名称")) = "発明の名称" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("出願人or権利者")) = "出願人or権利者" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("登録番号")) = "登録番号" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("公開番号")) = "公開番号" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("出願日")) = "出願日" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("登録日")) = "登録日" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("公開日")) = "公開日" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("IPC")) = "IPC" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("FI")) = "FI" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("FT")) = "FT" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================


            ElseIf Mid(sList_ColJun(iCou1), 1, Len("ファミリ取得全部")) = "ファミリ取得全部" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                ' "詳細" is routed by the shared handler to subFam_MenuViewAll_Select.
                cms.Items.Add("詳細")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("ファミリ日本")) = "ファミリ日本" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                cms.Items.Add("J-PlatPatで開く")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("ファミリ他")) = "ファミリ他" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                cms.Items.Add("J-PlatPatで開く")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("ファミリ取得ボタン")) = "ファミリ取得ボタン" Then

                ' Button column at the same index; NullValue "取得" is the caption shown in any cell
                ' whose value is empty, which is every cell that the copy loop leaves unfilled.
                Dim btn As New DataGridViewButtonColumn()
                DataGridView1.Columns.RemoveAt(iCouRow + iCou1)
                DataGridView1.Columns.Insert(iCouRow + iCou1, btn)
                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True
                DataGridView1.Columns(iCouRow + iCou1).Width = 50
                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.NullValue = "取得"

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("フィルタ結果")) = "フィルタ結果" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 50

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("保存時フィルタ状態")) = "保存時フィルタ状態" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 50

            ElseIf sList_ColJun(iCou1) = "PDF" Then

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                DataGridView1.Columns(iCouRow + iCou1).Width = 40

                ' Empty cells display "PDF" in blue; the font is the grid's default cell font with
                ' underline added.
                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.NullValue = "PDF"
                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.ForeColor = Color.Blue

                Dim font As New System.Drawing.Font(DataGridView1.DefaultCellStyle.Font, FontStyle.Underline)
                DataGridView1.Columns(iCouRow + iCou1).DefaultCellStyle.Font = font

            ElseIf Mid(sList_ColJun(iCou1), 1, Len("?_")) = "?_" Then              'その他ボックス

                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True                     '書き込み
                ' Width taken from VK_RIGHT as it stands.
                DataGridView1.Columns(iCouRow + iCou1).Width = VK_RIGHT                   '右矢印８文字幅

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================

            Else
                DataGridView1.Columns(iCouRow + iCou1).ReadOnly = True          '読み込み専用
                DataGridView1.Columns(iCouRow + iCou1).Width = 100

                'ポップアップメニュー============================================================================
                Dim cms As New ContextMenuStrip()
                cms.Items.Add("コピー")
                DataGridView1.Columns(iCouRow + iCou1).ContextMenuStrip = cms
                AddHandler cms.ItemClicked, AddressOf subList_MenuCopy_Select
                'ポップアップメニュー===========================================================================
            End If

            ' The final Name is the list entry; both the copy loop below and subList_GetColNames
            ' match columns by this Name.
            DataGridView1.Columns(iCouRow + iCou1).Name = sList_ColJun(iCou1)        ''''' 新規
            DataGridView1.Columns(iCouRow + iCou1).Visible = True
        Next


        'ファイル内の列を移動
        For iCou2 = 0 To sList_ColJunCount - 1
            ' Scans the old data columns, LIST_BASECOL through iCouRow-1, for one whose Name
            ' equals the new column's entry.
            For iCou1 = 0 To iCouRow - LIST_BASECOL - 1
                If DataGridView1.Columns(LIST_BASECOL + iCou1).Name = sList_ColJun(iCou2) Then   ''''' 変更
                    For iCouPrint = 0 To DataGridView1.RowCount - 1
                        ' Values are copied row by row into the new column at iCouRow + iCou2,
                        ' whatever its new cell type.
                        DataGridView1.Rows(iCouPrint).Cells(iCouRow + iCou2).Value = DataGridView1.Rows(iCouPrint).Cells(LIST_BASECOL + iCou1).Value

                        'セルの背景色をコピーする（＊印の色を残すため）
                        If Not DataGridView1.Rows(iCouPrint).Cells(LIST_BASECOL + iCou1).Style.BackColor.IsEmpty Then

                            ' Only a back color set on the cell itself is copied; rebuilding it
                            ' with FromArgb(R,G,B) gives alpha 255 and drops any named-color
                            ' identity.
                            DataGridView1.Rows(iCouPrint).Cells(iCouRow + iCou2).Style.BackColor = Color.FromArgb( _
                              DataGridView1.Rows(iCouPrint).Cells(LIST_BASECOL + iCou1).Style.BackColor.R, _
                             DataGridView1.Rows(iCouPrint).Cells(LIST_BASECOL + iCou1).Style.BackColor.G, _
                              DataGridView1.Rows(iCouPrint).Cells(LIST_BASECOL + iCou1).Style.BackColor.B)

                        End If

                    Next
                    ' Jumping the counter to its last value ends the scan at the first old column
                    ' with that Name. A new column with no match stays empty and shows its
                    ' NullValue where one is set.
                    iCou1 = iCouRow - LIST_BASECOL - 1
                End If
            Next
        Next

        ' Removing at LIST_BASECOL, iCouRow - LIST_BASECOL times, deletes every old data column.
        ' With 3 old and 5 new, the new columns move from LIST_BASECOL+3…+7 to LIST_BASECOL…+4,
        ' and columns before LIST_BASECOL are untouched.
        For iCou1 = 0 To iCouRow - LIST_BASECOL - 1
            DataGridView1.Columns.RemoveAt(LIST_BASECOL)

        Next

    End Sub
    '#End Region

    '#Region "保存順列関係"

    '書誌順を選択する==================================================================================================================
    Public Sub subList_SetShosiDefault()


        ' Chooses the column order, saves it and triggers the rebuild; any exception from file
        ' access or the column build ends in one error message and is not rethrown.
        Try

            'デフォルト
            Dim sList2() As String = {"発明の名称", "出願人or権利者", "出願番号", "出願日"}

            ' The four built-in names are used unless the order file below replaces them.
            Dim sList As String() = sList2
            Dim sFile As String

            ' Reading and writing the order file both use Shift_JIS.
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

            '一時書誌順ファイルがあれば、それを書誌順に反映させる
            If (File.Exists(sCurDir + "\_orderTemp.txt")) Then
                ' Twenty-one slots, so at most 21 names are taken from the file.
                ReDim sList(20)

                Using sr As StreamReader = New StreamReader(sCurDir & "\_orderTemp.txt", enc)

                    For iCou1 = 0 To sList.Count - 1
                        sList(iCou1) = sr.ReadLine()
                        ' ReadLine returns Nothing at end of file, and VB's = treats Nothing as
                        ' equal to "", so a blank line and end of file both stop reading.
                        If sList(iCou1) = "" Then
                            ' The old upper bound (20) is kept before the ReDim. The For limit was
                            ' fixed at 20 when the loop began, so setting iCou1 to 20 makes Next
                            ' step to 21 and exit. Example: a 3-line file trims to sList(2), three
                            ' names; a blank first line gives sList(-1), an empty list.
                            Dim iCou2 As Integer = sList.Count - 1
                            ReDim Preserve sList(iCou1 - 1)
                            iCou1 = iCou2
                        End If
                    Next
                End Using
            End If

            '一時書誌順のコードテーブルをコピーする
            If (File.Exists(sCurDir + "\_codeTemp.txt")) Then
                ' Overwrites any existing copy in sGazDirSys.
                File.Copy(sCurDir + "\_codeTemp.txt", sGazDirSys & "_codeTemp.txt", True)
            End If

            sFile = sGazDirSys & "_orderTemp.txt"

            ' Append False, so the chosen order replaces any previous _orderTemp.txt in
            ' sGazDirSys.
            Using writer As StreamWriter = New StreamWriter(sFile, False, enc)

                For iCou1 = 0 To sList.Count - 1
                    writer.WriteLine(sList(iCou1))
                Next
            End Using

            Call fc_SetShosiJun(sList, sList.Count)              '選択した書誌順を、上位13番目までに表示する
            ' The column build reads sList_ColJun rather than sList, so it runs after
            ' fc_SetShosiJun has received the chosen list.
            Call subList_SetShosiColForm()                       '書誌順から書誌列を設定する()

        Catch expExcept As Exception
            MsgBox("エラーが発生しました(書誌列の設定)", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1)      '総情報を吐き出す
        End Try

    End Sub


    ''' <summary>
    ''' Runs each time a cell enters edit mode; for text cells, such as the editable user memo
    ''' column, the editor gets a vertical scrollbar so longer text can be scrolled.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        'テキストボックスコントロールの場合にのみ処理を行います
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then

            'テキストボックスコントロールを取得
            Dim dataGridViewTextBox As DataGridViewTextBoxEditingControl = DirectCast(e.Control, DataGridViewTextBoxEditingControl)

            '垂直スクロールバーの表示
            dataGridViewTextBox.ScrollBars = ScrollBars.Vertical

        End If

    End Sub

    'ポップアップメニューの選択
    Public Sub subList_MenuCopy_Select(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

        ' Shared handler for every column menu built above; it acts on the clicked item's text
        ' only.
        Dim str As String = e.ClickedItem.Text

        'DataGridView1.CurrentCellとか使えるので1個のポップアップメニューで対象列毎の処理も書ける
        If str = "コピー" Then
            Try
                ' Reads DataGridView1.CurrentCell, not the cell under the mouse; a missing current
                ' cell or a value CStr cannot convert throws, and the Catch shows the failure
                ' message.
                Dim vNewValue As String = CStr(DataGridView1.Item(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex).Value)

                ' A cell whose value is Nothing copies nothing.
                If Not vNewValue Is Nothing Then
                    'クリップボードにコピーする
                    System.Windows.Forms.Clipboard.SetDataObject(vNewValue)
                End If
            Catch ex As Exception
                MsgBox("クリップボードへのコピーを失敗しました。", MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground)      '総情報を吐き出す
            End Try

        ElseIf str = "詳細" Then

            ' Passes the same sender and arguments on unchanged.
            Call subFam_MenuViewAll_Select(sender, e)

        Else
            ' Any item text other than "コピー" and "詳細" ends here, and the message shows that text.
            MsgBox("右クリックのポップアップメニューでエラーです" & vbCrLf & "[" & str & "]", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1)      '総情報を吐き出す
        End If

    End Sub

    ''' <summary>
    ''' 書誌列をクリップボードにコピー   221122ユーザメモの追加
    ''' </summary>
    ''' <remarks></remarks>
    Sub subList_ShosiColCopy()
        ' Calls subList_ShosiColOne for each row from top to bottom with the arguments True and
        ' False; with zero rows it does nothing.
        Dim cou As Integer

        For cou = 0 To DataGridView1.RowCount - 1
            subList_ShosiColOne(cou, True, False)
        Next
    End Sub

    '一覧表のカラム名を取得（総合フィルタ用）
    Sub subList_GetColNames()

        ' Works in the opposite direction from the column build: after a build, the names read
        ' back are the expanded ones (ボタン/結果/全部, and "要否" for 択一選択). If ColumnCount equals
        ' LIST_BASECOL, the count is 0 and ReDim(-1) gives an empty array.
        sList_ColJunCount = DataGridView1.ColumnCount - LIST_BASECOL              'データを含まない列数を獲得
        ReDim sList_ColJun(sList_ColJunCount - 1)

        For i = 0 To sList_ColJunCount - 1
            sList_ColJun(i) = DataGridView1.Columns(LIST_BASECOL + i).Name
        Next

    End Sub

    '#End Region

End Class
