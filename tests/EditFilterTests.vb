Imports System.Reflection
Imports WindowsApplication1

''' <summary>
''' List editing, filters, the family page and keys on tests/data/edit:
''' rows 0001 (a PDF, no text; checked; memo ナノ粒子メモ; family page), 0002 (txt with ナノ粒子;
''' memo 普通メモ) and 0003 (txt with ばね; memo ナノ含むメモ).
''' </summary>
Public Class EditFilterTests

    ''' <summary>Raises a control's own input event (OnKeyDown, OnPreviewKeyDown, ...) as a key or click does.</summary>
    Private Shared Sub Raise(c As Control, sOn As String, e As EventArgs)
        ' The protected method is looked up by name and by the exact type of the event argument,
        ' so the event runs through the control's own handlers. If no method matches, GetMethod
        ' gives Nothing and the Invoke call fails.
        c.GetType().GetMethod(sOn, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Function ColOf(f As Form1, sName As String) As Integer
        Return TestApp.Get(Function() f.DataGridView1.Columns(sName).Index)
    End Function

    ''' <summary>Right-clicks a column header: the program opens its header menu for that column.</summary>
    Private Shared Sub HeaderMenu(f As Form1, iCol As Integer)
        ' A row index of -1 with the right button marks a header click. The 5, 5 point lies inside
        ' the header cell.
        TestApp.Run(Sub() Raise(f.DataGridView1, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(iCol, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))))
    End Sub

    Private Shared Function Form8() As Form8Filter
        ' Single fails the test unless exactly one filter dialog is open, so every step that opens
        ' the dialog must leave just one.
        Return TestApp.Get(Function() Application.OpenForms.OfType(Of Form8Filter)().Single())
    End Function

    ''' <summary>The document numbers of the visible rows, in grid order.</summary>
    Private Shared Function Shown(f As Form1) As String
        ' Hidden rows are left out and cell 0 holds the document number, so "0001,0003" means row
        ' 0002 is filtered away.
        Return TestApp.Get(Function() String.Join(",", f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(0).Value))))
    End Function

    ''' <summary>
    ''' Opens the memo column's text filter, enters one keyword and confirms it. The pumps let the
    ''' dialog appear and the filter take effect before the caller checks the rows.
    ''' </summary>
    Private Shared Sub TextFilter(f As Form1, sWord As String)
        HeaderMenu(f, ColOf(f, "#_ユーザメモ"))
        TestApp.Run(Sub() f.ToolStripMenuItemFilter列テキスト.PerformClick())
        TestApp.Pump(200)
        TestApp.Run(Sub()
                        Form8().ComboBoxKeyWord1.Text = sWord
                        Form8().ButtonOK1.PerformClick()
                    End Sub)
        TestApp.Pump(200)
    End Sub

    <Fact>
    Public Sub TextColumnFilterHidesRowsWithoutTheWordAndItsReleaseShowsThem()
        Dim f = TestApp.Start("edit")
        Try
            ' The memos ナノ粒子メモ and ナノ含むメモ contain ナノ, but 普通メモ does not, so only 0002 is hidden.
            TextFilter(f, "ナノ")
            Assert.Equal("0001,0003", Shown(f))
            ' The label shows the 2 visible rows out of the 3 in the list.
            Assert.Equal("1 / 2 (3)", TestApp.Get(Function() f.LabelLineNo.Text))
            HeaderMenu(f, ColOf(f, "#_ユーザメモ"))
            ' Releasing through the same column's header menu removes that column's filter.
            TestApp.Run(Sub() f.ToolStripMenuItemFilter列解除.PerformClick())
            Assert.Equal("0001,0002,0003", Shown(f))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FullTextFilterAReadsEachRowsDocument()
        Dim f = TestApp.Start("edit")
        Try
            TestApp.Run(Sub() f.全文書誌フィルタ設定1ToolStripMenuItem.PerformClick())
            TestApp.Pump(200)
            TestApp.Run(Sub()
                            ' The full-text filter dialog opens set to its first kind.
                            Assert.Equal(0, Form8().ComboBoxKind.SelectedIndex)
                            Form8().ComboBoxKeyWord1.Text = "ナノ粒子"
                            ' 0001 passes only because of this option. 0003 fails even though its
                            ' memo holds ナノ, because this filter reads the document text, where
                            ' 0003 has only ばね.
                            Form8().CheckBoxNoData.Checked = True   '0001 has no text: shown
                            Form8().ButtonOK1.PerformClick()
                        End Sub)
            TestApp.Pump(200)
            Assert.Equal("0001,0002", Shown(f))
            TestApp.Run(Sub() f.全文書誌フィルタ解除1ToolStripMenuItem.PerformClick())
            Assert.Equal("0001,0002,0003", Shown(f))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckColumnFilterShowsTheCheckedRows()
        Dim f = TestApp.Start("edit")
        Try
            HeaderMenu(f, ColOf(f, "#_ユーザチェック"))
            TestApp.Run(Sub() f.ToolStripMenuItemFilter列チェック.PerformClick())
            TestApp.Pump(200)
            TestApp.Run(Sub()
                            ' This option keeps the checked rows, and only 0001 is checked.
                            Form8().RadioButtonChkT.Checked = True
                            Form8().ButtonOK2.PerformClick()
                        End Sub)
            Assert.Equal("0001", Shown(f))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FilterFileIsSavedAndReadAndClearingAllShowsEveryRow()
        Dim f = TestApp.Start("edit")
        Dim sFile = TestApp.ExeDir & "Sys/saved_filter.xml"
        Try
            TextFilter(f, "ナノ")
            ' The method is called directly, so no file dialog is needed.
            TestApp.Run(Sub() f.sub_SaveXmlFilter(sFile))   'フィルタ設定保存 hands the chosen file on to this
            TestApp.Run(Sub() f.フィルタ全解除ToolStripMenuItem.PerformClick())
            Assert.Equal("0001,0002,0003", Shown(f))
            ' Clearing all filters also empties oFilter, so the rows shown next come only from the
            ' file.
            Assert.Equal(0, TestApp.Get(Function() f.oFilter.Count))
            TestApp.Run(Sub() f.Filter_Exect(sFile))        'フィルタ設定読込 likewise
            Assert.Equal("0001,0003", Shown(f))
            Assert.Equal({"ナノ"}, TestApp.Get(Function() f.oFilter(0).sWord1))
            Assert.Empty(TestApp.Messages)
            ' A keyword with & is saved and read back as typed.
            TestApp.Run(Sub() f.フィルタ全解除ToolStripMenuItem.PerformClick())
            ' The & has to survive being written to and read back from the XML file.
            TextFilter(f, "A&B")
            TestApp.Run(Sub() f.sub_SaveXmlFilter(sFile))
            TestApp.Run(Sub() f.Filter_Exect(sFile))
            Assert.Equal({"A&B"}, TestApp.Get(Function() f.oFilter(0).sWord1))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CodeToggledInTheCodeFormLandsInItsCell()
        Dim f = TestApp.Start("edit")
        Try
            TestApp.Run(Sub()
                            ' Space on the code cell opens Form4CodeWrt for that cell.
                            f.DataGridView1.CurrentCell = f.DataGridView1(ColOf(f, "コード_G1"), 0)
                            Raise(f.DataGridView1, "OnKeyDown", New KeyEventArgs(Keys.Space))   'Mono's grid moves down on Enter
                        End Sub)
            TestApp.Pump(300)
            TestApp.Run(Sub()
                            Dim cb = Application.OpenForms.OfType(Of Form4CodeWrt)().Single().Controls.OfType(Of CheckBox)().Single(Function(c) c.Name = "GB0-0")
                            ' Return on checkbox GB0-0 writes its code into the cell that opened
                            ' the form.
                            Raise(cb, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Return))
                        End Sub)
            Assert.Equal("[A]", TestApp.Get(Function() f.DataGridView1(ColOf(f, "コード_G1"), 0).Value))
            Assert.Empty(TestApp.Messages)
        Finally
            ' The code windows are closed here, before Form1 itself is closed.
            TestApp.Run(Sub() Array.ForEach(Application.OpenForms.OfType(Of Form4CodeWrt)().ToArray(), Sub(w) w.Close()))   'its owner goes with Form1
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnDataEraseEmptiesOnlyTheVisibleCells()
        Dim f = TestApp.Start("edit")
        Try
            TextFilter(f, "ナノ")
            HeaderMenu(f, ColOf(f, "#_ユーザメモ"))
            ' Only the visible rows 0001 and 0003 are emptied, while the hidden 0002 keeps 普通メモ.
            ' The confirmation box is the single message expected below.
            TestApp.Run(Sub() f.ToolStripMenuItem列データ消去.PerformClick())   '確認は OK
            Dim memos = TestApp.Get(Function() f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("#_ユーザメモ").Value)).ToArray())
            Assert.Equal({"", "", "普通メモ"}, memos)
            Assert.Single(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FamilyDetailOpensTheSavedFamilyPage()
        Dim f = TestApp.Start("edit")
        Try
            Dim sTitle = TestApp.Get(Function()
                                         ' The column name may belong to more than one column, so
                                         ' only the visible one is used. Single needs exactly one
                                         ' such column.
                                         Dim iCol = f.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Name = "ファミリ取得全部" And c.Visible).Index
                                         f.DataGridView1.CurrentCell = f.DataGridView1(iCol, 0)
                                         Dim cms = f.DataGridView1.Columns(iCol).ContextMenuStrip
                                         ' Raising ItemClicked with 詳細 opens a window whose title
                                         ' is the family page's path.
                                         Raise(cms, "OnItemClicked", New ToolStripItemClickedEventArgs(cms.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "詳細")))
                                         Dim page = Application.OpenForms.Cast(Of Form)().SingleOrDefault(Function(w) w.Text.EndsWith("_FAM.html"))
                                         ' When no page opens, the messages are returned instead,
                                         ' so the failed assertion shows why.
                                         If page Is Nothing Then Return String.Join("|", TestApp.Messages)
                                         page.Close()
                                         Return page.Text
                                     End Function)
            Assert.EndsWith("FamilyData\JP2020000001_FAM.html", sTitle)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TabMovesTheFocusToTheNextPane()
        Dim f = TestApp.Start("edit")
        Try
            TestApp.Run(Sub() f.subCntr_SetFocus(0))
            Assert.Equal(0, TestApp.Get(Function() f.iPreFocus))
            TestApp.Run(Sub() Raise(f.DataGridView1, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Tab)))
            ' Tab from the grid moves the focus to pane 1. Because row 0001 is a PDF, that pane is
            ' the left viewer.
            Assert.Equal(1, TestApp.Get(Function() f.iPreFocus))     '0001 is a PDF: the left viewer
            TestApp.Run(Sub() Raise(f, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Tab Or Keys.Shift)))   'the form's own (Form1_PreviewKeyDown)
            Assert.Equal(0, TestApp.Get(Function() f.iPreFocus))
            Assert.True(TestApp.Get(Function() f.DataGridView1.Focused))
        Finally
            TestApp.Close()
        End Try
    End Sub

    '----- the rules the filters rest on -----

    <Fact>
    Public Sub KeywordsSplitOnSpacesAndKeepQuotedPhrases()
        Dim f = TestApp.Start()
        Try
            ' Runs of half-width and full-width spaces both separate keywords, and a quoted phrase
            ' stays one keyword with its quotes kept.
            Assert.Equal({"ナノ", """nano tech""", "DNA"}, f.sFuncChgTextToXml_Keywords("ナノ  ""nano tech""　DNA"))
            ' A backslash before a quote keeps that quote from ending the phrase.
            Assert.Equal({"""a\""b""", "c"}, f.sFuncChgTextToXml_Keywords("""a\""b"" c"))
            Assert.Empty(f.sFuncChgTextToXml_Keywords(" 　"))
            ' An empty result means the keywords have no error. Each other result names the fault:
            ' a quote that starts inside a word, text right after a closing quote, or a missing
            ' closing quote.
            Assert.Equal("", f.sFuncCheck_Keywords("""nano tech"" DNA"))
            Assert.Contains("始めの", f.sFuncCheck_Keywords("ab""c d"" e"))
            Assert.Contains("終わりの", f.sFuncCheck_Keywords("""c d""e"))
            Assert.Contains("不足", f.sFuncCheck_Keywords("""c d"))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ContainsAndNotContainsIgnoreCaseAndWidthAndExceptWordsAreCutOut()
        Dim f = TestApp.Start()
        Try
            ' Mode 1 means contains and mode 2 means does not contain. The result is 1 for a pass
            ' and -1 for a fail, and full-width ＤＮＡ matches dna.
            Assert.Equal(1, f.iDoPassFilterElement("ＤＮＡ chip", {"dna"}, 1, Nothing))
            Assert.Equal(-1, f.iDoPassFilterElement("RNA chip", {"dna"}, 1, Nothing))
            ' In mode 2, a single word that is present is enough to fail the row.
            Assert.Equal(-1, f.iDoPassFilterElement("ＤＮＡ chip", {"x", "dna"}, 2, Nothing))
            Assert.Equal(1, f.iDoPassFilterElement("RNA chip", {"dna"}, 2, Nothing))
            Assert.Equal(1, f.iDoPassFilterElement("a NANO TECH b", {"""nano tech"""}, 1, Nothing))
            ' With no keywords the result is 0, meaning neither a pass nor a fail.
            Assert.Equal(0, f.iDoPassFilterElement("abc", New String() {}, 1, Nothing))
            'ログ only inside the except word プログラム does not count
            Assert.Equal(-1, f.iDoPassFilterElement("プログラム", {"ログ"}, 1, {"プログラム"}))
            ' This passes because ログ also appears outside the except word.
            Assert.Equal(1, f.iDoPassFilterElement("プログラムのログ", {"ログ"}, 1, {"プログラム"}))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FilterFileChecksItsVersionCountAndColumns()
        Dim f = TestApp.Start("edit")
        Dim sFile = TestApp.ExeDir & "Sys/rule_filter.xml"
        ' Writes a filter file with one filter, using the given version, stated filter count and
        ' column.
        Dim Write = Sub(sVer As String, iCount As Integer, sCol As String)
                        File.WriteAllText(sFile, "<?xml version=""1.0""?><GAZ><Name>Filter</Name><Version>" & sVer & "</Version><FilterCount>" & iCount & "</FilterCount>" &
                            "<Filter id="" 0""><Col>" & sCol & "</Col><TextFilterNo></TextFilterNo><Kind>列データ</Kind><Scope>なし</Scope>" &
                            "<Text1><keyword>ナノ</keyword></Text1><Limit1>を含む</Limit1><Except1></Except1><Text2></Text2><Limit2>を含む</Limit2>" &
                            "<Except2></Except2><Mode2>含む擬制</Mode2><And_Or>AND</And_Or></Filter></GAZ>")
                    End Sub
        Try
            Write("1.4", 1, "#_ユーザメモ")
            TestApp.Run(Sub() f.Filter_Exect(sFile))
            Assert.Equal("0001,0003", Shown(f))
            Assert.Empty(TestApp.Messages)

            Write("1.5", 1, "#_ユーザメモ")          'a newer file is refused
            TestApp.Run(Sub() f.Filter_Exect(sFile))
            ' A refused file leaves no filter behind and reports why in its message.
            Assert.Equal(0, TestApp.Get(Function() f.oFilter.Count))
            Assert.Contains("新バージョン", TestApp.Messages.Last())

            Write("1.4", 2, "#_ユーザメモ")          'more filters counted than written
            TestApp.Run(Sub() f.Filter_Exect(sFile))
            Assert.Equal(0, TestApp.Get(Function() f.oFilter.Count))
            Assert.Contains("指定外形式", TestApp.Messages.Last())

            Write("1.4", 1, "ないの列")              'a column the list does not show
            TestApp.Run(Sub() f.Filter_Exect(sFile))
            Assert.Equal(0, TestApp.Get(Function() f.oFilter.Count))
            Assert.Contains("フィルタ対象列がありません", TestApp.Messages.Last())
            Assert.Equal("0001,0003,0002", Shown(f))   'no filter left: all shown, the order is kept
        Finally
            TestApp.Close()
        End Try
    End Sub
End Class
