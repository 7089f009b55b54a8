' Builds the popup menus for DataGridView1 and keeps the filter list oFilter, which decides which
' filter items in those menus can be used. Filter2Menu_Show and SetMenu_Filter read the form-wide
' flags bExistFilterForm and bFilterHLight. They also query oFilter through iFindFilterNo_Col and
' iFindFilterNo_Text, so a 解除 item is disabled when no matching entry exists. Entries of type
' 公報データ are found by their slot iTxN, and all other entries by their column iCol. iFilterAdd
' appends, iFilterReNew overwrites in place and FilterDel removes by shifting, all by array index,
' so an index found before a delete no longer points at the same entry after it.
Imports WindowsApplication1.FilterClass
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of these four public arrays has ten elements, indices 0 to 9, and every element starts
    ''' as an empty string.
    ''' </summary>
    Public sLogFilterWord1() As String = {"", "", "", "", "", "", "", "", "", ""}
    Public sLogFilterWord2() As String = {"", "", "", "", "", "", "", "", "", ""}
    Public sLogFilterExcept1() As String = {"", "", "", "", "", "", "", "", "", ""}
    Public sLogFilterExcept2() As String = {"", "", "", "", "", "", "", "", "", ""}


    Private Sub DataGridView1_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' This is stored before the button is checked, so every click on any cell updates
        ' iList_SelectCol, left or right. It also runs for a row-header click, where e.ColumnIndex
        ' is -1.
        iList_SelectCol = e.ColumnIndex

        ' Only a right-click on a real column, index 0 or more, is acted on, so the
        ' Columns(e.ColumnIndex) lookup below is never given -1. Of those, only the columns named
        ' 発明の名称 or 出願番号 open a menu; right-clicks on other columns show nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            '左クリック
        ElseIf e.Button = Windows.Forms.MouseButtons.Right AndAlso e.ColumnIndex >= 0 Then
            '右クリック
            If DataGridView1.Columns(e.ColumnIndex).Name = "発明の名称" Or DataGridView1.Columns(e.ColumnIndex).Name = "出願番号" Then
                ' The copy item is shown and the test item hidden each time before the menu opens,
                ' so their state from any earlier showing does not carry over.
                ToolStripMenuItem_Copy.Visible = True
                テスト用ToolStripMenuItem.Visible = False '20140520
                ' ToolStripSeparator30 is hidden together with the test item so no stray separator
                ' is left in the menu.
                ToolStripSeparator30.Visible = False
                ' MousePosition is the shared screen-coordinate cursor position of Control, read
                ' here through the late-bound sender.
                MenuPos.iX = sender.MousePosition.X

                ' Both coordinates are taken at the same moment, so the menu opens where the
                ' cursor is now, not where the cell lies.
                MenuPos.iY = sender.MousePosition.Y
                ' Show(Point) treats its argument as screen coordinates, which matches the
                ' MousePosition values stored in MenuPos.
                ContextMenuCell.Show(New Point(MenuPos.iX, MenuPos.iY))
            ElseIf DataGridView1.Columns(e.ColumnIndex).CellType.Name = "DataGridViewCheckBoxCell" Then
            End If

        End If
    End Sub
    ''' <summary>
    ''' Prepares PopMenuColHeader for the clicked column header and opens it just under that header.
    ''' First, every set and 解除 item is enabled or disabled by bExistFilterForm. Then the branch for
    ''' iArgMode chooses which items are visible and disables 解除 items that have no filter entry.
    ''' For PDFリンク列, or any value not handled below, no branch runs, and the items keep the
    ''' visibility and texts left by the previous showing.
    ''' </summary>
    Public Sub Filter2Menu_Show(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs, ByVal iArgMode As C_MENU_FILTER)
        Dim iCol As Integer = e.ColumnIndex()
        ' The column is stored in the form-wide field so it is still known after this method
        ' returns; iCol is the local copy used below.
        iFilter_SelectingCol = e.ColumnIndex()

        ' When bExistFilterForm is True, every set and 解除 item starts disabled. The mode branches
        ' below only ever set these to False, except the チェック列 and ユーザ定型列 branches, which set 列解除
        ' from the filter lookup alone.
        If bExistFilterForm = False Then
            ToolStripMenuItemFilter列アイテム.Enabled = True
            ToolStripMenuItemFilter列テキスト.Enabled = True
            ToolStripMenuItemFilter列チェック.Enabled = True
            ToolStripMenuItemFilter列解除.Enabled = True
            ToolStripMenuItemFilter公報データ設定A.Enabled = True
            ToolStripMenuItemFilter公報データ解除A.Enabled = True
            ToolStripMenuItemFilter公報データ設定B.Enabled = True
            ToolStripMenuItemFilter公報データ解除B.Enabled = True
            ToolStripMenuItemFilter公報データ設定C.Enabled = True
            ToolStripMenuItemFilter公報データ解除C.Enabled = True
        Else
            ToolStripMenuItemFilter列アイテム.Enabled = False
            ToolStripMenuItemFilter列テキスト.Enabled = False
            ToolStripMenuItemFilter列チェック.Enabled = False
            ToolStripMenuItemFilter列解除.Enabled = False
            ToolStripMenuItemFilter公報データ設定A.Enabled = False
            ToolStripMenuItemFilter公報データ解除A.Enabled = False
            ToolStripMenuItemFilter公報データ設定B.Enabled = False
            ToolStripMenuItemFilter公報データ解除B.Enabled = False
            ToolStripMenuItemFilter公報データ設定C.Enabled = False
            ToolStripMenuItemFilter公報データ解除C.Enabled = False
        End If


        ' 整理番号列 mode hides the column filter and sort items and shows the 公報データ slots A, B and C
        ' plus the highlight toggle. Their texts are set here because every other handled mode
        ' blanks them.
        If iArgMode = C_MENU_FILTER.整理番号列 Then
            ToolStripMenuItemFilter列アイテム.Visible = False
            ToolStripMenuItemFilter列チェック.Visible = False
            ToolStripMenuItemFilter列テキスト.Visible = False
            ToolStripMenuItemFilter列解除.Visible = False
            ToolStripSeparatorSort.Visible = False
            ToolStripMenuItemSort.Visible = False

            ToolStripMenuItemFilter公報データ設定A.Visible = True
            ToolStripMenuItemFilter公報データ解除A.Visible = True
            ToolStripMenuItemFilter公報データ設定B.Visible = True
            ToolStripMenuItemFilter公報データ解除B.Visible = True
            ToolStripMenuItemFilter公報データ設定C.Visible = True
            ToolStripMenuItemFilter公報データ解除C.Visible = True
            ToolStripMenuItemFilter公報データ設定A.Text = "全文・書誌等フィルタの設定 A"
            ToolStripMenuItemFilter公報データ解除A.Text = "　　　　　　フィルタの解除 A"
            ToolStripMenuItemFilter公報データ設定B.Text = "全文・書誌等フィルタの設定 B"
            ToolStripMenuItemFilter公報データ解除B.Text = "　　　　　　フィルタの解除 B"
            ToolStripMenuItemFilter公報データ設定C.Text = "全文・書誌等フィルタの設定 C"
            ToolStripMenuItemFilter公報データ解除C.Text = "　　　　　　フィルタの解除 C"

            ToolStripMenuItemFilterハイライトOnOff.Text = "フィルタ検索語のハイライト表示"


            ToolStripSeparatorデータ消去.Visible = False
            ToolStripMenuItem列チェック全選択.Visible = False
            ToolStripMenuItem列チェック全解除.Visible = False
            要否項目チェックToolStripMenuItem.Visible = False
            コード項目チェックToolStripMenuItem.Visible = False
            ToolStripMenuItem列データ消去.Visible = False

            ToolStripSeparatorフィルタハイライト.Visible = True
            ToolStripMenuItemFilterハイライトOnOff.Visible = True

            ' The check mark mirrors bFilterHLight each time the menu opens; this method never
            ' changes the flag itself.
            If bFilterHLight = True Then
                ToolStripMenuItemFilterハイライトOnOff.Checked = True
            Else
                ToolStripMenuItemFilterハイライトOnOff.Checked = False
            End If

            ' Slots A, B and C map to iTxN 1, 2 and 3. A 解除 item is disabled when
            ' iFindFilterNo_Text returns -1 for its slot; for example, 解除B is disabled when no
            ' 公報データ entry has iTxN 2.
            If (iFindFilterNo_Text(1) < 0) Then
                ToolStripMenuItemFilter公報データ解除A.Enabled = False
            End If
            If (iFindFilterNo_Text(2) < 0) Then
                ToolStripMenuItemFilter公報データ解除B.Enabled = False
            End If
            If (iFindFilterNo_Text(3) < 0) Then
                ToolStripMenuItemFilter公報データ解除C.Enabled = False
            End If
        ElseIf iArgMode = C_MENU_FILTER.文献番号列 Then
            ' 文献番号列 mode shows the text filter and 列解除, and it is the only mode that makes the
            ' sort items visible.
            ToolStripMenuItemFilter列アイテム.Visible = False
            ToolStripMenuItemFilter列テキスト.Visible = True
            ToolStripMenuItemFilter列チェック.Visible = False
            ToolStripMenuItemFilter列解除.Visible = True
            ToolStripSeparatorSort.Visible = True
            ToolStripMenuItemSort.Visible = True
            ' An iSortMode of 1 checks 登録優先, and any other value checks 特許優先, so exactly one of
            ' the two is checked after this branch.
            If iSortMode = 1 Then
                ToolStripMenuItemSortMode登録優先.Checked = True
                ToolStripMenuItemSortMode特許優先.Checked = False
            Else
                ToolStripMenuItemSortMode登録優先.Checked = False
                ToolStripMenuItemSortMode特許優先.Checked = True
            End If


            ' The 公報データ items are hidden and their texts blanked, so 整理番号列 is the only mode that
            ' shows them with text.
            ToolStripMenuItemFilter公報データ設定A.Visible = False
            ToolStripMenuItemFilter公報データ解除A.Visible = False
            ToolStripMenuItemFilter公報データ設定B.Visible = False
            ToolStripMenuItemFilter公報データ解除B.Visible = False
            ToolStripMenuItemFilter公報データ設定C.Visible = False
            ToolStripMenuItemFilter公報データ解除C.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Text = ""
            ToolStripMenuItemFilter公報データ解除A.Text = ""
            ToolStripMenuItemFilter公報データ設定B.Text = ""
            ToolStripMenuItemFilter公報データ解除B.Text = ""
            ToolStripMenuItemFilter公報データ設定C.Text = ""
            ToolStripMenuItemFilter公報データ解除C.Text = ""
            ToolStripMenuItemFilterハイライトOnOff.Text = ""
            ToolStripSeparatorデータ消去.Visible = False
            ToolStripMenuItem列チェック全選択.Visible = False
            ToolStripMenuItem列チェック全解除.Visible = False
            要否項目チェックToolStripMenuItem.Visible = False
            コード項目チェックToolStripMenuItem.Visible = False
            ToolStripMenuItem列データ消去.Visible = False

            ToolStripSeparatorフィルタハイライト.Visible = False
            ToolStripMenuItemFilterハイライトOnOff.Visible = False

            ' This is a column-based lookup: 列解除 is disabled when no non-公報データ entry has iCol
            ' equal to the clicked column.
            If (iFindFilterNo_Col(iCol) < 0) Then
                ToolStripMenuItemFilter列解除.Enabled = False
            End If

        ElseIf iArgMode = C_MENU_FILTER.書誌項目列 Then
            ' 書誌項目列 mode sets the same items as 文献番号列, except that the sort items stay hidden.
            ToolStripMenuItemFilter列アイテム.Visible = False
            ToolStripMenuItemFilter列テキスト.Visible = True
            ToolStripMenuItemFilter列チェック.Visible = False
            ToolStripMenuItemFilter列解除.Visible = True
            ToolStripSeparatorSort.Visible = False
            ToolStripMenuItemSort.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Visible = False
            ToolStripMenuItemFilter公報データ解除A.Visible = False
            ToolStripMenuItemFilter公報データ設定B.Visible = False
            ToolStripMenuItemFilter公報データ解除B.Visible = False
            ToolStripMenuItemFilter公報データ設定C.Visible = False
            ToolStripMenuItemFilter公報データ解除C.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Text = ""
            ToolStripMenuItemFilter公報データ解除A.Text = ""
            ToolStripMenuItemFilter公報データ設定B.Text = ""
            ToolStripMenuItemFilter公報データ解除B.Text = ""
            ToolStripMenuItemFilter公報データ設定C.Text = ""
            ToolStripMenuItemFilter公報データ解除C.Text = ""
            ToolStripMenuItemFilterハイライトOnOff.Text = ""
            ToolStripSeparatorデータ消去.Visible = False
            ToolStripMenuItem列チェック全選択.Visible = False
            ToolStripMenuItem列チェック全解除.Visible = False
            要否項目チェックToolStripMenuItem.Visible = False
            コード項目チェックToolStripMenuItem.Visible = False
            ToolStripMenuItem列データ消去.Visible = False

            ToolStripSeparatorフィルタハイライト.Visible = False
            ToolStripMenuItemFilterハイライトOnOff.Visible = False

            If (iFindFilterNo_Col(iCol) < 0) Then
                ToolStripMenuItemFilter列解除.Enabled = False
            End If

        ElseIf iArgMode = C_MENU_FILTER.チェック列 Then
            ' チェック列 mode shows the check filter item. The select-all and clear-all check items
            ' appear only when the column's ReadOnly is False.
            ToolStripMenuItemFilter列アイテム.Visible = False
            ToolStripMenuItemFilter列チェック.Visible = True
            ToolStripMenuItemFilter列テキスト.Visible = False
            ToolStripMenuItemFilter列解除.Visible = True
            ToolStripSeparatorSort.Visible = False
            ToolStripMenuItemSort.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Visible = False
            ToolStripMenuItemFilter公報データ解除A.Visible = False
            ToolStripMenuItemFilter公報データ設定B.Visible = False
            ToolStripMenuItemFilter公報データ解除B.Visible = False
            ToolStripMenuItemFilter公報データ設定C.Visible = False
            ToolStripMenuItemFilter公報データ解除C.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Text = ""
            ToolStripMenuItemFilter公報データ解除A.Text = ""
            ToolStripMenuItemFilter公報データ設定B.Text = ""
            ToolStripMenuItemFilter公報データ解除B.Text = ""
            ToolStripMenuItemFilter公報データ設定C.Text = ""
            ToolStripMenuItemFilter公報データ解除C.Text = ""
            ToolStripMenuItemFilterハイライトOnOff.Text = ""

            ToolStripSeparatorフィルタハイライト.Visible = False
            ToolStripMenuItemFilterハイライトOnOff.Visible = False

            If DataGridView1.Columns(iCol).ReadOnly = False Then
                ToolStripSeparatorデータ消去.Visible = True
                ToolStripMenuItem列チェック全選択.Visible = True
                ToolStripMenuItem列チェック全解除.Visible = True
                要否項目チェックToolStripMenuItem.Visible = False
                コード項目チェックToolStripMenuItem.Visible = False
                ToolStripMenuItem列データ消去.Visible = False
            Else
                ToolStripSeparatorデータ消去.Visible = False
                ToolStripMenuItem列チェック全選択.Visible = False
                ToolStripMenuItem列チェック全解除.Visible = False
                要否項目チェックToolStripMenuItem.Visible = False
                コード項目チェックToolStripMenuItem.Visible = False
                ToolStripMenuItem列データ消去.Visible = False
            End If

            ' Here 列解除 is set both ways from the lookup, so its state depends only on whether this
            ' column has a filter entry, not on bExistFilterForm.
            If iFindFilterNo_Col(iCol) >= 0 Then
                ToolStripMenuItemFilter列解除.Enabled = True
            Else
                ToolStripMenuItemFilter列解除.Enabled = False
            End If
        ElseIf iArgMode = C_MENU_FILTER.ユーザ定型列 Then
            ' ユーザ定型列 mode shows the item filter. The data-erase item and its separator are made
            ' visible first and then set again from the column's ReadOnly flag, which decides
            ' their final state.
            ToolStripMenuItemFilter列アイテム.Visible = True
            ToolStripMenuItemFilter列テキスト.Visible = False
            ToolStripMenuItemFilter列チェック.Visible = False
            ToolStripMenuItemFilter列解除.Visible = True
            ToolStripSeparatorSort.Visible = False
            ToolStripMenuItemSort.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Visible = False
            ToolStripMenuItemFilter公報データ解除A.Visible = False
            ToolStripMenuItemFilter公報データ設定B.Visible = False
            ToolStripMenuItemFilter公報データ解除B.Visible = False
            ToolStripMenuItemFilter公報データ設定C.Visible = False
            ToolStripMenuItemFilter公報データ解除C.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Text = ""
            ToolStripMenuItemFilter公報データ解除A.Text = ""
            ToolStripMenuItemFilter公報データ設定B.Text = ""
            ToolStripMenuItemFilter公報データ解除B.Text = ""
            ToolStripMenuItemFilter公報データ設定C.Text = ""
            ToolStripMenuItemFilter公報データ解除C.Text = ""
            ToolStripMenuItemFilterハイライトOnOff.Text = ""
            ToolStripSeparatorフィルタハイライト.Visible = False
            ToolStripMenuItemFilterハイライトOnOff.Visible = False

            ToolStripSeparatorデータ消去.Visible = True
            ToolStripMenuItem列データ消去.Visible = True
            ToolStripMenuItem列チェック全選択.Visible = False
            ToolStripMenuItem列チェック全解除.Visible = False
            If DataGridView1.Columns(iCol).ReadOnly = False Then
                ToolStripSeparatorデータ消去.Visible = True
                ToolStripMenuItem列データ消去.Visible = True
                ToolStripMenuItem列チェック全選択.Visible = False
                ToolStripMenuItem列チェック全解除.Visible = False
                要否項目チェックToolStripMenuItem.Visible = False
                コード項目チェックToolStripMenuItem.Visible = False
            Else
                ToolStripSeparatorデータ消去.Visible = False
                ToolStripMenuItem列データ消去.Visible = False
                ToolStripMenuItem列チェック全選択.Visible = False
                ToolStripMenuItem列チェック全解除.Visible = False
                要否項目チェックToolStripMenuItem.Visible = False
                コード項目チェックToolStripMenuItem.Visible = False
            End If

            ' As in チェック列 mode, 列解除 is enabled exactly when the column has a non-公報データ filter
            ' entry.
            If iFindFilterNo_Col(iCol) >= 0 Then
                ToolStripMenuItemFilter列解除.Enabled = True
            Else
                ToolStripMenuItemFilter列解除.Enabled = False
            End If
        ElseIf iArgMode = C_MENU_FILTER.ユーザ自由列 Then
            ' ユーザ自由列 mode shows the text filter, and the data-erase item appears only for an
            ' editable column. Here 列解除 is only ever disabled, never enabled, so it keeps the
            ' state set from bExistFilterForm.
            ToolStripMenuItemFilter列アイテム.Visible = False
            ToolStripMenuItemFilter列テキスト.Visible = True
            ToolStripMenuItemFilter列チェック.Visible = False
            ToolStripMenuItemFilter列解除.Visible = True
            ToolStripSeparatorSort.Visible = False
            ToolStripMenuItemSort.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Visible = False
            ToolStripMenuItemFilter公報データ解除A.Visible = False
            ToolStripMenuItemFilter公報データ設定B.Visible = False
            ToolStripMenuItemFilter公報データ解除B.Visible = False
            ToolStripMenuItemFilter公報データ設定C.Visible = False
            ToolStripMenuItemFilter公報データ解除C.Visible = False
            ToolStripMenuItemFilter公報データ設定A.Text = ""
            ToolStripMenuItemFilter公報データ解除A.Text = ""
            ToolStripMenuItemFilter公報データ設定B.Text = ""
            ToolStripMenuItemFilter公報データ解除B.Text = ""
            ToolStripMenuItemFilter公報データ設定C.Text = ""
            ToolStripMenuItemFilter公報データ解除C.Text = ""
            ToolStripMenuItemFilterハイライトOnOff.Text = ""
            ToolStripMenuItem列チェック全選択.Visible = False
            ToolStripMenuItem列チェック全解除.Visible = False
            要否項目チェックToolStripMenuItem.Visible = False
            コード項目チェックToolStripMenuItem.Visible = False

            If DataGridView1.Columns(iCol).ReadOnly = False Then
                ToolStripSeparatorデータ消去.Visible = True
                ToolStripMenuItem列データ消去.Visible = True
            Else
                ToolStripSeparatorデータ消去.Visible = False
                ToolStripMenuItem列データ消去.Visible = False
            End If

            ToolStripSeparatorフィルタハイライト.Visible = False
            ToolStripMenuItemFilterハイライトOnOff.Visible = False

            If (iFindFilterNo_Col(iCol) < 0) Then
                ToolStripMenuItemFilter列解除.Enabled = False
            End If
        ElseIf iArgMode = C_MENU_FILTER.PDFリンク列 Then
        End If

        ' MousePosition.X minus e.X, the click offset inside the header cell, gives the screen x
        ' of the header's left edge, and 60% of the column width is then added. Example: cursor at
        ' 500, e.X 40 and width 100 give 460 + 60 = 520.
        MenuPos.iX = sender.MousePosition.X - e.X + (DataGridView1.Columns(e.ColumnIndex()).Width * 0.6)
        ' Likewise, the header cell's top plus ColumnHeadersHeight places the menu at the bottom
        ' of the header row. Example: cursor y 300, e.Y 10 and header height 25 give 290 + 25 =
        ' 315.
        MenuPos.iY = sender.MousePosition.Y - e.Y + DataGridView1.ColumnHeadersHeight

        PopMenuColHeader.Show(New Point(MenuPos.iX, MenuPos.iY))
    End Sub
    ''' <summary>
    ''' Sets the 全文書誌 set and 解除 items 1 to 3, the highlight toggle, reapply, clear-all, save and
    ''' load items in the same two steps as Filter2Menu_Show. First all items follow
    ''' bExistFilterForm, then each 解除 item whose slot has no entry is disabled.
    ''' </summary>
    Private Sub SetMenu_Filter()

        If bExistFilterForm = False Then

            全文書誌フィルタ設定1ToolStripMenuItem.Enabled = True
            全文書誌フィルタ解除1ToolStripMenuItem.Enabled = True
            全文書誌フィルタ設定2ToolStripMenuItem.Enabled = True
            全文書誌フィルタ解除2ToolStripMenuItem.Enabled = True
            全文書誌フィルタ設定3ToolStripMenuItem.Enabled = True
            全文書誌フィルタ解除3ToolStripMenuItem.Enabled = True
            FilterハイライトOnOff_ToolStripMenuItem.Enabled = True
            フィルタ再適用ToolStripMenuItem.Enabled = True
            フィルタ全解除ToolStripMenuItem.Enabled = True
            フィルタ設定保存ToolStripMenuItem.Enabled = True
            フィルタ設定読込ToolStripMenuItem.Enabled = True
        Else
            全文書誌フィルタ設定1ToolStripMenuItem.Enabled = False
            全文書誌フィルタ解除1ToolStripMenuItem.Enabled = False
            全文書誌フィルタ設定2ToolStripMenuItem.Enabled = False
            全文書誌フィルタ解除2ToolStripMenuItem.Enabled = False
            全文書誌フィルタ設定3ToolStripMenuItem.Enabled = False
            全文書誌フィルタ解除3ToolStripMenuItem.Enabled = False
            FilterハイライトOnOff_ToolStripMenuItem.Enabled = False
            フィルタ再適用ToolStripMenuItem.Enabled = False
            フィルタ全解除ToolStripMenuItem.Enabled = False
            フィルタ設定保存ToolStripMenuItem.Enabled = False
            フィルタ設定読込ToolStripMenuItem.Enabled = False
        End If

        ' This runs after the bExistFilterForm step and can only disable items. So a 解除 item ends
        ' enabled only when the flag is False and slot 1, 2 or 3 respectively has a 公報データ entry.
        If (iFindFilterNo_Text(1) < 0) Then
            全文書誌フィルタ解除1ToolStripMenuItem.Enabled = False
        End If
        If (iFindFilterNo_Text(2) < 0) Then
            全文書誌フィルタ解除2ToolStripMenuItem.Enabled = False
        End If
        If (iFindFilterNo_Text(3) < 0) Then
            全文書誌フィルタ解除3ToolStripMenuItem.Enabled = False
        End If
        ' The check mark follows bFilterHLight even when the item itself is disabled.
        If bFilterHLight = True Then
            FilterハイライトOnOff_ToolStripMenuItem.Checked = True
        Else
            FilterハイライトOnOff_ToolStripMenuItem.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The first argument to FilterSettingForm8_Show is 0 for the text filter, 3 for the item
    ''' filter, 2 for the check filter and 1 for the 全文等 filters. The second argument is the slot 1
    ''' to 3 for 全文等 and 0 otherwise.
    ''' </summary>
    Private Sub ToolStripMenuItemフィルタ_テキスト列_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(0, 0)
    End Sub
    Private Sub ToolStripMenuItemフィルタ_アイテム列_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(3, 0)
    End Sub
    ''' <summary>
    ''' Slot numbers 1, 2 and 3 here are the iTxN values that iFindFilterNo_Text looks up to enable
    ''' the matching 解除 items.
    ''' </summary>
    Private Sub ToolStripMenuItemFilter_全文等1_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(1, 1)
    End Sub
    Private Sub ToolStripMenuItemFilter_全文等2_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(1, 2)
    End Sub
    Private Sub ToolStripMenuItemFilter_全文等3_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(1, 3)
    End Sub
    Private Sub ToolStripMenuItemフィルタ_チェック列_Click(sender As System.Object, e As System.EventArgs)
        FilterSettingForm8_Show(2, 0)
    End Sub
    ''' <summary>
    ''' Returns the index of the first oFilter entry whose iDatType is not 公報データ and whose iCol
    ''' equals iArgCol. It returns -1 when there is none, including when oFilter is empty and the
    ''' loop never runs.
    ''' </summary>
    Public Function iFindFilterNo_Col(ByVal iArgCol As Integer) As Integer
        Dim iFoundFilterNo As Integer = -1
        Dim l As Integer

        For l = 0 To oFilter.Count - 1
            If oFilter(l).iDatType <> I_TYPE.公報データ And oFilter(l).iCol = iArgCol Then
                iFoundFilterNo = l
                ' Setting the loop variable to its last value makes Next step past the end, so the
                ' loop stops at the first match. Without this, a later match would overwrite the
                ' result and the last match would be returned.
                l = oFilter.Count - 1
            End If
        Next
        Return iFoundFilterNo
    End Function
    ''' <summary>
    ''' Same search as iFindFilterNo_Col, but over 公報データ entries keyed by slot iTxN. With entries
    ''' [column filter on column 3, 公報データ with iTxN 2], a call with 2 returns 1 and a call with 1
    ''' returns -1.
    ''' </summary>
    Public Function iFindFilterNo_Text(ByVal iArgFilterNo As Integer) As Integer
        Dim iFoundFilterNo As Integer = -1
        Dim l As Integer

        For l = 0 To oFilter.Count - 1
            If oFilter(l).iDatType = I_TYPE.公報データ And oFilter(l).iTxN = iArgFilterNo Then
                iFoundFilterNo = l
                l = oFilter.Count - 1
            End If
        Next
        Return iFoundFilterNo
    End Function
    ''' <summary>
    ''' Appends a copy of oArgForm's fields as a new last entry and returns its index; oArgForm is
    ''' only read. It does not check for an existing entry with the same column or slot. Because
    ''' both finders return the first match, a duplicate added later is not found by them.
    ''' </summary>
    Public Function iFilterAdd(ByRef oArgForm As FilterColumn) As Integer
        Dim iFoundFilterNo As Integer = -1
        ' ReDim Preserve with an upper bound equal to the current count grows the array by one and
        ' keeps the existing entries. Example: 3 entries (0 to 2) become 4, and the new one is at
        ' index 3.
        ReDim Preserve oFilter(oFilter.Count)
        Dim iInsertFiterNo As Integer = oFilter.Count - 1
        ' Fields are copied one by one in the same set and order as iFilterReNew, so both paths
        ' store identical values for the same oArgForm.
        oFilter(iInsertFiterNo).iCol = oArgForm.iCol
        oFilter(iInsertFiterNo).iTxN = oArgForm.iTxN 'ユーザ定型列
        oFilter(iInsertFiterNo).iDatType = oArgForm.iDatType
        oFilter(iInsertFiterNo).iScope = oArgForm.iScope 'フィルタの種類:1=公報データ、2=チェック列、0=それ以外
        oFilter(iInsertFiterNo).sWord1 = oArgForm.sWord1
        oFilter(iInsertFiterNo).iLimit1 = oArgForm.iLimit1
        oFilter(iInsertFiterNo).sExcept1 = oArgForm.sExcept1
        oFilter(iInsertFiterNo).sWord2 = oArgForm.sWord2
        oFilter(iInsertFiterNo).iLimit2 = oArgForm.iLimit2
        oFilter(iInsertFiterNo).sExcept2 = oArgForm.sExcept2
        oFilter(iInsertFiterNo).iNoData = oArgForm.iNoData
        oFilter(iInsertFiterNo).iAndOr = oArgForm.iAndOr '検索条件のリレーション:1=AND、0=OR
        iFoundFilterNo = iInsertFiterNo
        Return iFoundFilterNo
    End Function
    ''' <summary>
    ''' Overwrites entry iArgFilterNo with oArgForm's fields and returns the same index. A negative
    ''' index returns at once without touching oFilter, so the -1 from iFindFilterNo_Col or
    ''' iFindFilterNo_Text can be passed straight through and tested afterwards. An index at or past
    ''' the end throws IndexOutOfRangeException.
    ''' </summary>
    Public Function iFilterReNew(ByVal iArgFilterNo As Integer, ByRef oArgForm As FilterColumn) As Integer
        If iArgFilterNo < 0 Then
            Return iArgFilterNo
        End If

        oFilter(iArgFilterNo).iCol = oArgForm.iCol
        oFilter(iArgFilterNo).iTxN = oArgForm.iTxN 'ユーザ定型列
        oFilter(iArgFilterNo).iDatType = oArgForm.iDatType
        oFilter(iArgFilterNo).iScope = oArgForm.iScope 'フィルタの種類:1=公報データ、2=チェック列、0=それ以外
        oFilter(iArgFilterNo).sWord1 = oArgForm.sWord1
        oFilter(iArgFilterNo).iLimit1 = oArgForm.iLimit1
        oFilter(iArgFilterNo).sExcept1 = oArgForm.sExcept1
        oFilter(iArgFilterNo).sWord2 = oArgForm.sWord2
        oFilter(iArgFilterNo).iLimit2 = oArgForm.iLimit2
        oFilter(iArgFilterNo).sExcept2 = oArgForm.sExcept2
        oFilter(iArgFilterNo).iNoData = oArgForm.iNoData
        oFilter(iArgFilterNo).iAndOr = oArgForm.iAndOr '検索条件のリレーション:1=AND、0=OR


        Return iArgFilterNo
    End Function
    ''' <summary>
    ''' Removes entry iArgNo by moving every later entry down one place and then dropping the last
    ''' slot, which keeps the order of the rest. Example: with entries 0 to 3, deleting 1 moves
    ''' entry 2 to 1 and entry 3 to 2, and the array shrinks to 0 to 2. Later indices each fall by
    ''' one, so an index found before the call must be looked up again. Unlike iFilterReNew, there
    ''' is no guard for -1.
    ''' </summary>
    Public Sub FilterDel(ByVal iArgNo As Integer)
        Dim iD As Integer

        ' When iArgNo is the last index, the loop does not run and only the shrink below happens.
        For iD = iArgNo + 1 To oFilter.Count - 1
            oFilter(iD - 1).iCol = oFilter(iD).iCol
            oFilter(iD - 1).iTxN = oFilter(iD).iTxN 'ユーザ定型列
            oFilter(iD - 1).iDatType = oFilter(iD).iDatType
            oFilter(iD - 1).iScope = oFilter(iD).iScope 'フィルタの種類:1=公報データ、2=チェック列、0=それ以外
            oFilter(iD - 1).sWord1 = oFilter(iD).sWord1
            oFilter(iD - 1).iLimit1 = oFilter(iD).iLimit1
            oFilter(iD - 1).sExcept1 = oFilter(iD).sExcept1
            oFilter(iD - 1).sWord2 = oFilter(iD).sWord2
            oFilter(iD - 1).iLimit2 = oFilter(iD).iLimit2
            oFilter(iD - 1).sExcept2 = oFilter(iD).sExcept2
            oFilter(iD - 1).iNoData = oFilter(iD).iNoData
            oFilter(iD - 1).iAndOr = oFilter(iD).iAndOr '検索条件のリレーション:1=AND、0=OR
        Next
        ' An upper bound of Count - 2 leaves Count - 1 elements. With one entry the bound becomes
        ' -1, which in Visual Basic gives an empty array rather than an error.
        ReDim Preserve oFilter(oFilter.Count - 1 - 1)
    End Sub
End Class
