''' <summary>
''' Multi-key sort dialog for Form1.DataGridView1. Each time it becomes visible or active, it
''' rebuilds the three key lists from the grid's visible columns. sKeyColName is kept parallel to
''' the list items, with index 0 meaning no key, and earlier choices are restored by column name.
''' The sort button takes the chosen keys from top to bottom, with descending taken from direction
''' index 1, and passes them to Form1.SortColumnKeys, but only when the grid has rows and Form1 is
''' in STATE20_Watch. Closing only hides the form unless Form1 is exiting, so the choices survive to
''' the next showing.
''' </summary>
Public Class FormSort

    ''' <summary>
    ''' ComboBoxKey1～3 の項目と同じ順の列名。先頭の "" は「キーなし」
    ''' </summary>
    Private sKeyColName As New List(Of String)

    ''' <summary>
    ''' Index 0 is the direction that ButtonSort reads as not descending, so every key starts
    ''' ascending.
    ''' </summary>
    Private Sub FormSort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ComboBoxDir1.SelectedIndex = 0
        ComboBoxDir2.SelectedIndex = 0
        ComboBoxDir3.SelectedIndex = 0
    End Sub

    '項目設定で列が変わることがあるので、表示とアクティブになる度に列の一覧を作り直す
    Private Sub FormSort_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.VisibleChanged
        ' VisibleChanged also fires when the form is hidden, and this check skips the rebuild in
        ' that case.
        If Me.Visible Then
            subSort_SetColList()
        End If
    End Sub

    '--------------------------------------------------
    'キー欄に一覧の表示列を入れる（見出しを表示し、列名を覚える）
    '選択中の列がまだあれば、その選択を残す
    '--------------------------------------------------
    Public Sub subSort_SetColList()
        Dim cbKey() As ComboBox = {ComboBoxKey1, ComboBoxKey2, ComboBoxKey3}
        Dim sBefore(cbKey.Length - 1) As String
        Dim iLoop As Integer
        Dim iCol As Integer

        ' Choices are remembered by column name because their indexes can shift: if a column
        ' before B is hidden, B moves from item 2 to item 1, and the old index would point at
        ' another column.
        For iLoop = 0 To cbKey.Length - 1
            If cbKey(iLoop).SelectedIndex > 0 Then
                ' This reads the old sKeyColName, so the whole loop must run before the list is
                ' cleared.
                sBefore(iLoop) = sKeyColName(cbKey(iLoop).SelectedIndex)
            Else
                sBefore(iLoop) = ""
            End If
        Next

        sKeyColName.Clear()
        sKeyColName.Add("")
        ' Only visible columns become keys, so a hidden column cannot be chosen.
        For iCol = 0 To Form1.DataGridView1.ColumnCount - 1
            If Form1.DataGridView1.Columns(iCol).Visible Then
                sKeyColName.Add(Form1.DataGridView1.Columns(iCol).Name)
            End If
        Next

        For iLoop = 0 To cbKey.Length - 1
            cbKey(iLoop).Items.Clear()
            cbKey(iLoop).Items.Add("（なし）")
            ' The loop starts at 1 to skip the "" entry, so item i of each combo matches
            ' sKeyColName(i).
            For iCol = 1 To sKeyColName.Count - 1
                '見出しの改行（ユーザチェック等）は詰めて表示する
                cbKey(iLoop).Items.Add(Replace(Form1.DataGridView1.Columns(sKeyColName(iCol)).HeaderText, vbCrLf, ""))
            Next
            ' A remembered "" finds index 0. A column that is no longer shown gives -1, which
            ' Math.Max turns into 0, meaning no key.
            cbKey(iLoop).SelectedIndex = Math.Max(0, sKeyColName.IndexOf(sBefore(iLoop)))
        Next
    End Sub

    Private Sub ButtonSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSort.Click
        Dim cbKey() As ComboBox = {ComboBoxKey1, ComboBoxKey2, ComboBoxKey3}
        Dim cbDir() As ComboBox = {ComboBoxDir1, ComboBoxDir2, ComboBoxDir3}
        Dim sKey As New List(Of String)
        Dim bDesc As New List(Of Boolean)
        Dim iLoop As Integer

        If Form1.DataGridView1.RowCount = 0 Then
            MsgBox("複数キーソート：行データがありません", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If
        '他の処理中（ソート中、フィルタ中など）は並び替えない
        If Form1.iMainMode1 <> Form1.STATE20_Watch Then
            Exit Sub
        End If

        '「なし」以外のキーを上から順に使う
        For iLoop = 0 To cbKey.Length - 1
            ' Keys set to none are skipped rather than left as gaps: with Key1 none, Key2 X and
            ' Key3 Y, the sort uses X then Y.
            If cbKey(iLoop).SelectedIndex > 0 Then
                sKey.Add(sKeyColName(cbKey(iLoop).SelectedIndex))
                ' Only direction index 1 is descending; any other index sorts ascending.
                bDesc.Add(cbDir(iLoop).SelectedIndex = 1)
            End If
        Next

        Form1.SortColumnKeys(sKey.ToArray(), bDesc.ToArray())
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Hide()
    End Sub

    Private Sub FormSort_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '終了処理中以外は閉じずに隠す（次の表示でキーの選択が残る）
        If Form1.iMainMode1 <> Form1.STATE90_Exit Then
            ' Cancelling keeps this instance, so sKeyColName still matches the combos' items when
            ' the form is shown again.
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
