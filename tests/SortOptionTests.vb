Imports System.Reflection
Imports WindowsApplication1

''' <summary>
''' Sorting (header click, 並び替え menu, 複数キーソート = FormSort) and オプション (DialogOption), on the
''' list data\sortopt: rows 0001-0005 with 文献番号 特開, 実登, 特許, 特表, 実開, 要否 = 不要, 要, "", 要, 再検討,
''' T = b, a, c, b, a, S = ？, "", x, False, True and チェック_A = True, False, True, False, False.
''' </summary>
Public Class SortOptionTests

    Private Shared Function Order(f As Form1) As String
        Return String.Join(",", f.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
    End Function

    Private Shared Function Row(f As Form1, no As String) As Integer
        Return f.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = no).Index
    End Function

    ''' <summary>
    ''' The order a column sort gives with the program's SortCompare handler, as DataGridView.Sort
    ''' raises it on .NET (Mono's grid sorts with its own comparison and never raises SortCompare),
    ''' followed by the Sorted event.
    ''' </summary>
    Private Shared Function SortCompareOrder(f As Form1, colName As String) As String
        Dim g = f.DataGridView1
        Dim col = g.Columns(colName)
        Dim raise = GetType(DataGridView).GetMethod("OnSortCompare", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim rows = Enumerable.Range(0, g.RowCount).ToList()
        rows.Sort(Function(a, b)
                      Dim e As New DataGridViewSortCompareEventArgs(col, g(col.Index, a).Value, g(col.Index, b).Value, a, b)
                      raise.Invoke(g, {e})
                      Return e.SortResult
                  End Function)
        GetType(DataGridView).GetMethod("OnSorted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
        Return String.Join(",", rows.Select(Function(i) CStr(g(0, i).Value)))
    End Function

    Private Shared Sub ClickHeader(f As Form1, colName As String, button As MouseButtons)
        Dim e As New DataGridViewCellMouseEventArgs(f.DataGridView1.Columns(colName).Index, -1, 5, 5, New MouseEventArgs(button, 1, 5, 5, 0))
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.DataGridView1, {e})
    End Sub

    <Fact>
    Public Sub HeaderClickSortsTextColumnAndPatentNumberInBothModes()
        Dim f = TestApp.Start("sortopt")
        Try
            TestApp.Run(Sub()
                            Assert.Equal("0002,0005,0001,0004,0003", SortCompareOrder(f, "T"))
                            ' 並び替え in the header menu of 文献番号 sets the mode and sorts that column.
                            ClickHeader(f, "文献番号", MouseButtons.Right)
                            Assert.True(f.ToolStripMenuItemSort.Available)
                            f.ToolStripMenuItemSortMode登録優先.PerformClick()
                            Assert.Equal("0003,0002,0001,0004,0005", SortCompareOrder(f, "文献番号"))
                            f.ToolStripMenuItemSortMode特許優先.PerformClick()
                            Assert.Equal("0003,0001,0004,0002,0005", SortCompareOrder(f, "文献番号"))
                            ClickHeader(f, "文献番号", MouseButtons.Right)
                            Assert.True(f.ToolStripMenuItemSortMode特許優先.Checked)
                            f.PopMenuColHeader.Close()
                            Assert.Equal(f.STATE20_Watch, f.iMainMode1)
                        End Sub)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FormSortSortsByTwoKeysWithHiddenRowsLast()
        Dim f = TestApp.Start("sortopt")
        Try
            Dim fs As FormSort = Nothing
            TestApp.Run(Sub()
                            f.DataGridView1.Rows(Row(f, "0003")).Visible = False
                            ' ButtonSort sits in the hidden 設定 group, so its Click is raised directly.
                            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ButtonSort, {EventArgs.Empty})
                            fs = WindowsApplication1.My.MyProject.Forms.FormSort
                            Assert.True(fs.Visible)
                            fs.ComboBoxKey1.SelectedIndex = fs.ComboBoxKey1.Items.IndexOf(f.DataGridView1.Columns("要否").HeaderText)
                            fs.ComboBoxKey2.SelectedIndex = fs.ComboBoxKey2.Items.IndexOf("T")
                            fs.ComboBoxDir2.SelectedIndex = 1
                            fs.ButtonSort.PerformClick()
                        End Sub)
            TestApp.Pump(100)
            TestApp.Run(Sub()
                            Assert.Equal("0004,0002,0005,0001,0003", Order(f))
                            Assert.Equal(f.STATE20_Watch, f.iMainMode1)
                            Assert.Null(f.DataGridView1.Columns("sort1"))
                            ' The title-bar X only hides the form.
                            fs.Close()
                            Assert.False(fs.IsDisposed)
                            Assert.False(fs.Visible)
                        End Sub)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    ''' <summary>Opens オプション>オプション (modal) and hands the open dialog to the test.</summary>
    Private Shared Function OpenOptions(f As Form1) As DialogOption
        TestApp.Run(Sub() f.BeginInvoke(New MethodInvoker(Sub() f.MenuA_オプションToolStripMenuItem1.PerformClick())))
        Dim d As DialogOption = Nothing
        For i = 1 To 50
            TestApp.Pump(100)
            d = TestApp.Get(Function() Application.OpenForms.OfType(Of DialogOption).FirstOrDefault(Function(x) x.Visible))
            If d IsNot Nothing Then Exit For
        Next
        Assert.NotNull(d)
        Return d
    End Function

    <Fact>
    Public Sub DialogOptionOkWritesCancelKeepsAndConfigKeepsThem()
        Dim f = TestApp.Start("sortopt")
        Dim d As DialogOption
        Try
            Assert.True(TestApp.Get(Function() f.bFocus_HoverChange))   ' FocusOnMouse is True by default
            d = OpenOptions(f)
            TestApp.Run(Sub()
                            Assert.Equal(0, d.TabControl1.SelectedIndex)
                            Assert.True(d.CheckBoxFocusOnMouse.Checked)
                            d.CheckBoxFocusOnMouse.Checked = False
                            d.ComboBoxTakuNext.SelectedIndex = 2
                            d.Cancel_Button.PerformClick()
                        End Sub)
            TestApp.Pump(200)
            TestApp.Run(Sub()
                            Assert.True(f.bFocus_HoverChange)
                            Assert.Equal(0, f.bList_TakuNext)
                        End Sub)
            d = OpenOptions(f)
            TestApp.Run(Sub()
                            d.CheckBoxFocusOnMouse.Checked = False
                            d.ComboBoxTakuNext.SelectedIndex = 2
                            d.OK_Button.PerformClick()
                        End Sub)
            TestApp.Pump(200)
            TestApp.Run(Sub()
                            Assert.False(f.bFocus_HoverChange)
                            Assert.Equal(2, f.bList_TakuNext)
                        End Sub)
        Finally
            TestApp.Close()
        End Try
        ' Closing saved config.xml; a start on it reads the options back.
        Dim cfgSet = TestApp.DataDir & "sortopt_config/"
        TestApp.CopyDir(TestApp.DataDir & "sortopt", cfgSet)
        File.Copy(TestApp.ExeDir & "config.xml", cfgSet & "config.xml", True)
        f = TestApp.Start("sortopt_config")
        Try
            TestApp.Run(Sub()
                            Assert.False(f.bFocus_HoverChange)
                            Assert.Equal(2, f.bList_TakuNext)
                        End Sub)
            ' The first page is chosen for -1 and for an index past the last page.
            d = TestApp.Get(Function() New DialogOption)
            TestApp.Run(Sub()
                            d.Set_DialogOption_TabPage(2)
                            Assert.Equal(2, d.TabControl1.SelectedIndex)
                            d.Set_DialogOption_TabPage(-1)
                            Assert.Equal(0, d.TabControl1.SelectedIndex)
                            d.Set_DialogOption_TabPage(4)
                            Assert.Equal(0, d.TabControl1.SelectedIndex)
                            d.Dispose()
                        End Sub)
        Finally
            TestApp.Close()
            Directory.Delete(cfgSet, True)
        End Try
    End Sub

    <Fact>
    Public Sub CompareCellRules()
        Dim f = TestApp.Start("sortopt")
        Try
            TestApp.Run(Sub()
                            Dim r = Function(no As String) Row(f, no)
                            Dim cmp = Function(col As String, a As String, b As String) Math.Sign(f.fnList_CompareCell(f.DataGridView1.Columns(col), r(a), r(b)))
                            ' 要否: 要 < 再検討 < "" < 不要
                            Assert.Equal(-1, cmp("要否", "0002", "0005"))
                            Assert.Equal(-1, cmp("要否", "0005", "0003"))
                            Assert.Equal(-1, cmp("要否", "0003", "0001"))
                            ' "？" after other values, "" after "？"
                            Assert.Equal(1, cmp("S", "0001", "0003"))
                            Assert.Equal(-1, cmp("S", "0001", "0002"))
                            Assert.Equal(1, cmp("S", "0002", "0003"))
                            ' "True" after "False" and "", which are equal
                            Assert.Equal(1, cmp("S", "0005", "0004"))
                            Assert.Equal(1, cmp("S", "0005", "0002"))
                            Assert.Equal(0, cmp("S", "0002", "0004"))
                            Assert.Equal(1, cmp("チェック_A", "0001", "0002"))
                            ' A hidden row comes after a visible one in every column.
                            f.DataGridView1.Rows(r("0002")).Visible = False
                            Assert.Equal(1, cmp("T", "0002", "0003"))
                            Assert.Equal(1, cmp("要否", "0002", "0001"))
                            ' Keys that are equal fall back to No. ascending, also for a descending key.
                            Assert.Equal(-1, Math.Sign(f.fnList_CompareKeys({"T"}, {False}, r("0001"), r("0004"))))
                            Assert.Equal(-1, Math.Sign(f.fnList_CompareKeys({"T"}, {True}, r("0001"), r("0004"))))
                        End Sub)
        Finally
            TestApp.Close()
        End Try
    End Sub
End Class
