Imports WindowsApplication1

''' <summary>
''' Start-up with a list, 上書き保存 and the periodic backup, CSV保存, TRV save/load and exit,
''' and the bibliographic members, on tests/data/list: a two-row list (row 1 a px_Xml document
''' with txt\JP2020000222A.gxml, row 2 a txt document with the SGML txt\JP2019000111A.txt) whose
''' lst\checksum.xml holds PCheck1 = (XOR of every character of the 公報番号 fields) Xor 7.
''' </summary>
Public Class ListTests
    ''' <summary>
    ''' The list, backup and CSV files are read in Shift_JIS, the encoding the program writes them
    ''' in.
    ''' </summary>
    Private Shared ReadOnly SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' The first ten fields are fixed list fields; the grid's columns after LIST_BASECOL match the
    ''' fields from index 10 on.
    ''' </summary>
    Private Const HEADER As String = "No,ファイル名,公報番号,保存時フィルタ状態,発明の名称,,,,,,発明の名称,出願人or権利者,出願番号,出願日,#_ユーザチェック,#_ユーザメモ,要否,メモ_A,チェック_B"

    ''' <summary>
    ''' Returns the raw cell value, so a String "True" and a Boolean True are distinct to the
    ''' asserts below.
    ''' </summary>
    Private Shared Function Cell(f As Form1, row As Integer, col As String) As Object
        Return TestApp.Get(Function() f.DataGridView1.Rows(row).Cells(col).Value)
    End Function

    Private Shared Sub SetCell(f As Form1, row As Integer, col As String, value As Object)
        TestApp.Run(Sub() f.DataGridView1.Rows(row).Cells(col).Value = value)
    End Sub

    ''' <summary>
    ''' Wraps each value in double quotes and joins them with commas, e.g. Q("1", "a") gives
    ''' "1","a".
    ''' </summary>
    Private Shared Function Q(ParamArray values() As String) As String
        Return String.Join(",", values.Select(Function(v) """" & v & """"))
    End Function

    ''' <summary>
    ''' Paths are relative to ExeDir; the default is the working list.
    ''' </summary>
    Private Shared Function ListLines(Optional name As String = "lst/_index.lst") As String()
        Return File.ReadAllLines(TestApp.ExeDir & name, SJIS)
    End Function

    <Fact>
    Public Sub StartupFillsTheGridFromTheList()
        Dim f = TestApp.Start("list")
        Try
            Assert.Equal(2, TestApp.Get(Function() f.DataGridView1.RowCount))
            Dim names = TestApp.Get(Function() f.DataGridView1.Columns.Cast(Of DataGridViewColumn).Skip(Form1.LIST_BASECOL).Select(Function(c) c.Name).ToArray())
            Assert.Equal(HEADER.Split(","c).Skip(10).ToArray(), names)
            Assert.Equal({"JP2020000222A", "px_Xml"}, {Cell(f, 0, "文献番号"), Cell(f, 0, "*種類")})
            ' #_ユーザチェック holds the String "True", while チェック_B (next line) holds a Boolean.
            Assert.Equal({"True", "メモ一", "要", "a,b&c" & vbCrLf & "d"}, {Cell(f, 0, "#_ユーザチェック"), Cell(f, 0, "#_ユーザメモ"), Cell(f, 0, "要否"), Cell(f, 0, "メモ_A")})
            Assert.Equal(True, Cell(f, 0, "チェック_B"))
            Assert.Equal(False, Cell(f, 1, "チェック_B"))
            Assert.Equal(True, Cell(f, 1, "印刷"))
            Assert.Equal(Form1.STATE20_Watch, TestApp.Get(Function() f.iMainMode1))
            Assert.Empty(TestApp.Messages)
            ' Choosing from the 要否 menu the value the cell already holds clears it.
            TestApp.Run(Sub()
                            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("要否")
                            ' The handler is non-public, so it is called by reflection with sender
                            ' Nothing; the clicked item carries the text 要.
                            GetType(Form1).GetMethod("subList_MenuPopup_Select", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("要"))})
                        End Sub)
            Assert.Equal("", Cell(f, 0, "要否"))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OverwriteSaveWritesTheListWithUserColumnsAndMarks()
        Dim f = TestApp.Start("list")
        Try
            SetCell(f, 0, "#_ユーザメモ", "x,y" & vbCrLf & "z")
            TestApp.Run(Sub() f.MenuA_上書保存_ToolStripMenuItem.PerformClick())
            Dim lines = ListLines()
            Assert.Equal(HEADER, lines(0))
            ' Worked example: the user memo "x,y" CRLF "z" is saved as "x，y<br>z" (full-width
            ' comma), and メモ_A "a,b&c" CRLF "d" as "a&cb&ac<br>d" (comma to &c, ampersand to &a,
            ' line break to <br>), both behind the "__" mark.
            Assert.Equal("""1"",JP2020000222A.px_Xml,JP2020000222A,,試験方法,,,0,,,試験方法,試験工業株式会社,特願2018-000456,2018/06/01,True,x，y<br>z,__要,__a&cb&ac<br>d,__True", lines(1))
            ' Empty choice, memo and check cells still get their "__" marks; #_ユーザチェック is written
            ' as a bare False.
            Assert.Equal("""2"",JP2019000111A.txt,JP2019000111A,,,,,1,,,,,,,False,,__,__,__False", lines(2))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnEditThenARowMoveWritesTheBackup()
        Dim f = TestApp.Start("list")
        Try
            SetCell(f, 0, "#_ユーザメモ", "控え")
            ' No backup exists right after the edit; only the move to another row writes it.
            Assert.False(File.Exists(TestApp.ExeDir & "Backup/_Index.lst"))
            TestApp.Run(Sub() f.DataGridView1.CurrentCell = f.DataGridView1.Rows(1).Cells(0))
            ' The memo is a single field between commas, so it was saved as its own cell.
            Assert.Contains(ListLines("Backup/_Index.lst"), Function(l) l.Contains(",控え,"))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CsvSaveWritesHeaderAndRows()
        Dim f = TestApp.Start("list")
        Try
            ' Removing the old file first keeps the read below from passing on the output of an
            ' earlier run.
            File.Delete(TestApp.ExeDir & "out.csv")
            TestApp.AnswerFileDialog(TestApp.ExeDir & "out.csv")
            TestApp.Run(Sub() f.MenuA_ビュワー用CSV保存_ToolStripMenuItem.PerformClick())
            Dim text = File.ReadAllText(TestApp.ExeDir & "out.csv", SJIS)
            ' Worked example: No. and 文献番号 are the only unquoted fields, a checked cell is "*" and
            ' an unchecked one " ", and メモ_A keeps its line break inside the quotes while its
            ' comma becomes "，".
            Assert.Equal("No.,文献番号," & Q("発明の名称", "出願人or権利者", "出願番号", "出願日", "ユーザチェック", "ユーザメモ", "要否", "メモ_A", "[B]") & vbCrLf &
                         Q("1") & ",JP2020000222A," & Q("試験方法", "試験工業株式会社", "特願2018-000456", "2018/06/01", "*", "メモ一", "要", "a，b&c" & vbCrLf & "d", "*") & Environment.NewLine &
                         Q("2") & ",JP2019000111A," & Q("", "", "", "", " ", "", "", "", " ") & Environment.NewLine, text)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrvSaveThenLoadRestoresMemoAndCheckCells()
        Dim f = TestApp.Start("list")
        Try
            File.Delete(TestApp.ExeDir & "a.trv")
            SetCell(f, 1, "#_ユーザメモ", "保存時")
            SetCell(f, 1, "#_ユーザチェック", True)
            TestApp.AnswerFileDialog(TestApp.ExeDir & "a.trv")
            TestApp.Run(Sub() f.MenuA_拡張子TRVファイル保存_ToolStripMenuItem.PerformClick())
            Assert.True(File.Exists(TestApp.ExeDir & "a.trv"))

            ' The cells are changed after the save, so the values asserted after the load can only
            ' come from the file.
            SetCell(f, 1, "#_ユーザメモ", "変更後")
            SetCell(f, 1, "#_ユーザチェック", False)
            TestApp.AnswerFileDialog(TestApp.ExeDir & "a.trv")
            TestApp.Run(Sub() f.MenuA_拡張子TRVファイル読込_ToolStripMenuItem.PerformClick())
            Assert.Equal(2, TestApp.Get(Function() f.DataGridView1.RowCount))
            Assert.Equal("保存時", Cell(f, 1, "#_ユーザメモ"))
            ' The check set as Boolean True comes back from the file as the String "True".
            Assert.Equal("True", Cell(f, 1, "#_ユーザチェック"))
            ' The load fills the bibliographic columns of every row and rewrites the working list.
            Assert.Equal("テスト装置", Cell(f, 1, "発明の名称"))
            ' The saved line holds check then memo next to each other, in HEADER's #_ユーザチェック,
            ' #_ユーザメモ order.
            Assert.Contains(ListLines(), Function(l) l.Contains(",True,保存時,"))
            Assert.Equal(Form1.STATE20_Watch, TestApp.Get(Function() f.iMainMode1))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitWritesConfigAndTheList()
        Dim f = TestApp.Start("list")
        Try
            SetCell(f, 0, "#_ユーザメモ", "終了前")
            TestApp.Run(Sub() f.MenuA_終了_ToolStripMenuItem.PerformClick())
            ' The exit menu closes and disposes the form; the files checked next are written on
            ' that path.
            Assert.True(TestApp.Get(Function() f.IsDisposed))
            Dim config As New System.Xml.XmlDocument
            config.Load(TestApp.ExeDir & "config.xml")
            Assert.EndsWith("\lst\_index.lst", config.SelectSingleNode("/GAZ/List/File").InnerText)
            Assert.Contains(ListLines(), Function(l) l.Contains(",終了前,"))
            For Each s In {"Sys/style.xml", "Sys/filter.xml", "Sys/sub_config.xml"}
                ' Passing s as the message names the file that is missing.
                Assert.True(File.Exists(TestApp.ExeDir & s), s)
            Next
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BibliographicColumnsComeFromGxmlAndSgml()
        Dim f = TestApp.Start("list")
        Try
            ' Row 1 (gxml) was filled when it became the current row at start-up.
            Assert.Equal({"試験方法", "試験工業株式会社", "2018/06/01", "特願2018-000456", "特開2020-000222", "2020/01/09", "G06F 1/00"},
                         {Cell(f, 0, "*題名"), Cell(f, 0, "*出願人"), Cell(f, 0, "*出願日"), Cell(f, 0, "*出願番号"), Cell(f, 0, "*公開番号"), Cell(f, 0, "*公開日"), Cell(f, 0, "*IPC")})
            Assert.Equal("試験方法", Cell(f, 0, "発明の名称"))
            ' Row 1 is marked as holding bibliographic data, while row 2's starred columns are
            ' still Nothing until it becomes current.
            Assert.True(TestApp.Get(Function() f.bFcList_IsExistShosi(1)))
            Assert.Null(Cell(f, 1, "*題名"))

            TestApp.Run(Sub() f.DataGridView1.CurrentCell = f.DataGridView1.Rows(1).Cells(0))
            Assert.Equal({"テスト装置", "テスト株式会社", "2017/01/10", "2019/02/01"},
                         {Cell(f, 1, "*題名"), Cell(f, 1, "*出願人"), Cell(f, 1, "*出願日"), Cell(f, 1, "*公開日")})
            ' Filling also copies the title and applicant into the list columns 発明の名称 and
            ' 出願人or権利者.
            Assert.Equal({"テスト装置", "テスト株式会社"}, {Cell(f, 1, "発明の名称"), Cell(f, 1, "出願人or権利者")})
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AListFailingItsChecksumIsRefused()
        Dim f = TestApp.Start("list-badsum")
        Try
            ' The checksum of list-badsum does not match, so no row is loaded and the single
            ' message is the refusal.
            Assert.Equal(0, TestApp.Get(Function() f.DataGridView1.RowCount))
            Assert.Single(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The marks before choice/memo/code/check cells: an edit of a family's first row in family mode
    ''' is "!_" and its copy to the rows of the same family (column 4) "&amp;_", other cells "__".
    ''' </summary>
    <Fact>
    Public Sub FamilyEditsAreSavedWithTheirMarks()
        Dim f = TestApp.Start("list")
        Try
            ' With iList_FamilyInfo = 2 the edit in row 0 is copied to row 1, which shares its
            ' family value.
            TestApp.Run(Sub() f.iList_FamilyInfo = 2)
            SetCell(f, 0, "要否", "不要")
            Assert.Equal("不要", Cell(f, 1, "要否"))
            TestApp.Run(Sub() f.MenuA_上書保存_ToolStripMenuItem.PerformClick())
            Dim lines = ListLines()
            ' Row 1, the edited row, gets "!_"; its other cells keep "__".
            Assert.EndsWith(",!_不要,__a&cb&ac<br>d,__True", lines(1))
            ' Row 2 received the copy and gets "&_", while its empty cells keep "__".
            Assert.EndsWith(",&_不要,__,__False", lines(2))
        Finally
            TestApp.Close()
        End Try
    End Sub
End Class
