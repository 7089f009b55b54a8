Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports WindowsApplication1

''' <summary>
''' The text pane's jobs (find, heading jump, copy, figure display, text settings, paragraph
''' pop-up, marking) on tests/data/text: row 0 is a short document, row 1 (JP2020000001.xml)
''' has claims, headings, 図１/図１０/第１図 references and two drawings.
''' </summary>
Public Class TextPaneTests
    Private f As Form1
    ' The program's default instances; used on the UI thread only (inside TestApp.Run/Get).
    Private ReadOnly Property Dlg As DialogFindWord
        Get
            Return WindowsApplication1.My.MyProject.Forms.DialogFindWord
        End Get
    End Property
    Private ReadOnly Property Mark As Form7Marker
        Get
            Return WindowsApplication1.My.MyProject.Forms.Form7Marker
        End Get
    End Property

    ''' <summary>
    ''' Starts the program on tests/data/text and shows row 1 by selecting it.
    ''' Mono's RichTextBox drops all text after the display's hidden markers (\v) and garbles
    ''' characters above 255 on every Rtf round trip (README: What Mono here cannot show), so the
    ''' panes would be empty here. The text each pane is given is recorded and put back as Windows keeps it,
    ''' and the code's RTF snapshots are made of it in a form Mono reads (\uN).
    ''' </summary>
    Private Sub ShowDoc()
        Done()
        f = TestApp.Start("text")
        Dim given(2) As String
        TestApp.Run(Sub()
                        Dim boxes = {f.RichTextBox1, f.RichTextBox2, f.RichTextBox3}
                        For k = 0 To 2
                            Dim n = k
                            AddHandler boxes(n).TextChanged, Sub(s, e)
                                                                 If boxes(n).Text.StartsWith(Form1.TEXT_START) Then given(n) = boxes(n).Text
                                                             End Sub
                        Next
                        f.DataGridView1.CurrentCell = f.DataGridView1.Rows(1).Cells(5)
                    End Sub)
        TestApp.Pump(300)
        TestApp.Run(Sub()
                        Dim rtf = given.Select(Function(t) ToRtf(t)).ToArray()
                        f.RichTextBox1.Rtf = rtf(0) : f.RichTextBox2.Rtf = rtf(1) : f.RichTextBox3.Rtf = rtf(2)
                        f.sRich1_Colored_Orginal = rtf(0) : f.sRich2_Colored_Orginal = rtf(1) : f.sRich3_Colored_Orginal = rtf(2)
                        f.subFindWord_HighLightInit()
                        ' The jump items are set from the text when the full-text tab is selected.
                        f.TabControl1Text.SelectedIndex = 1
                        f.TabControl1Text.SelectedIndex = 0
                    End Sub)
    End Sub

    ''' <summary>
    ''' Closes the find dialog with its Cancel and the marker form (as its 閉じる does: a new one is
    ''' made and shown next time), then the program. Form7Marker keeps the Form1 it was given in a
    ''' module field, which a new Form1's constructor would reach (highlight check box ->
    ''' subDrawAllMark), so it is dropped.
    ''' </summary>
    Private Sub Done()
        TestApp.Run(Sub()
                        Dim forms = WindowsApplication1.My.MyProject.Forms
                        If forms.m_DialogFindWord IsNot Nothing AndAlso forms.m_DialogFindWord.Visible Then forms.m_DialogFindWord.Button3.PerformClick()
                        forms.Form7Marker = Nothing
                    End Sub)
        TestApp.Close()
        TestApp.Run(Sub() oForm1 = Nothing)
    End Sub

    Private Shared Function ToRtf(text As String) As String
        Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0\fnil Sans;}}\uc1\f0 ")
        For Each c In If(text, "")
            If c = vbLf Then
                sb.Append("\par" & vbLf)
            ElseIf c = vbCr Then
            ElseIf AscW(c) > 127 OrElse c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                sb.Append("\u" & If(AscW(c) > 32767, AscW(c) - 65536, AscW(c)) & "?")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.Append("}").ToString()
    End Function

    Private ReadOnly Property Text1 As String
        Get
            Return TestApp.Get(Function() f.RichTextBox1.Text)
        End Get
    End Property

    Private Function Selected() As String
        Return TestApp.Get(Function() f.RichTextBox1.SelectionStart & ":" & f.RichTextBox1.SelectedText)
    End Function

    Private Function Hits(pattern As String) As Integer()
        Return Regex.Matches(Text1, pattern).Cast(Of Match).Select(Function(m) m.Index).Where(Function(i) i > 0).ToArray()
    End Function

    ''' <summary>Answers the next colour dialog with OK (it then returns the colour it was given).</summary>
    Private Sub AnswerColorDialog()
        TestApp.AnswerNextDialog(Function(d)
                                     Dim ok = d.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "OK")
                                     If ok Is Nothing Then Return False
                                     ok.PerformClick()
                                     Return True
                                 End Function)
    End Sub

    <Fact>
    Public Sub FindDialog_FigureMode_StepsWrapsCancelsAndKeepsHistory()
        ShowDoc()
        Try
            Dim at1 = Text1.IndexOf("図１")
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at1, 2)
                            f.MenuT_FindWord_ToolStripMenuItem.PerformClick()
                        End Sub)
            Assert.True(TestApp.Get(Function() Dlg.Visible))
            ' Mono's ComboBox drops its text when the dialog's first Shown refills the history list
            ' (Windows keeps it), so the word is entered again as a user would.
            TestApp.Run(Sub() Dlg.ComboBox1.Text = "図１")
            Dim hitsAt = Hits("(図１|第１図)(?![0-9０-９])")
            TestApp.Run(Sub()
                            Dlg.RadioButton1.Checked = True
                            Dlg.Button2.PerformClick()
                        End Sub)
            ' 図１ and its variant 第１図 are searched; 図１０ is not a hit.
            Assert.Equal("図１ 第１図", TestApp.Get(Function() Dlg.ComboBox1.Text))
            Assert.StartsWith("≪検出≫( 1 / " & hitsAt.Length & ")", TestApp.Get(Function() Dlg.Label1.Text))
            Assert.Contains("第１図]での記載もあります", TestApp.Get(Function() Dlg.Label1.Text))
            Assert.Equal(hitsAt(0) & ":図１", Selected())
            TestApp.Run(Sub() Dlg.Button2.PerformClick())
            Assert.StartsWith("≪検出≫( 2 / ", TestApp.Get(Function() Dlg.Label1.Text))
            Assert.Equal(hitsAt(1), TestApp.Get(Function() f.RichTextBox1.SelectionStart))
            TestApp.Run(Sub()
                            Dlg.Button1.PerformClick()
                            Dlg.Button1.PerformClick()
                        End Sub)
            Assert.StartsWith("≪検出≫( " & hitsAt.Length & " / ", TestApp.Get(Function() Dlg.Label1.Text))
            Assert.Equal(hitsAt.Last(), TestApp.Get(Function() f.RichTextBox1.SelectionStart))

            TestApp.Run(Sub() Dlg.Button3.PerformClick())
            Assert.False(TestApp.Get(Function() f.subFindWord_Same("図１ 第１図")))
            Assert.True(TestApp.Get(Function() f.bTxtSel))
            Assert.False(TestApp.Get(Function() Dlg.Visible))
            Dim history = File.ReadAllText(TestApp.ExeDir & "Sys/単語検索履歴.txt").Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal({"図１", ""}, history.Take(2))
            Assert.Empty(TestApp.Messages)
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub FindModes_CountStepAndWrap()
        ShowDoc()
        Try
            ' Standard: "装置" counted per word, 前 from the first hit wraps to the last, 次 wraps back.
            Dim plain = Hits("装置")
            TestApp.Run(Sub()
                            Dlg.RadioButton0.Checked = True
                            f.subFindWord_First("装置", 0, f.RichTextBox1)
                        End Sub)
            Assert.Equal("≪検出≫( 1 / " & plain.Length & ")" & vbCrLf & "装置[" & plain.Length & "],　" & vbCrLf, TestApp.Get(Function() Dlg.Label1.Text))
            TestApp.Run(Sub() f.subFindWord_Next("装置", 1, 0, f.RichTextBox1))
            Assert.Equal(plain.Last() & ":装置", Selected())
            TestApp.Run(Sub() f.subFindWord_Next("装置", 0, 0, f.RichTextBox1))
            Assert.Equal(plain(0) & ":装置", Selected())
            Assert.StartsWith("≪検出≫( 1 / ", TestApp.Get(Function() Dlg.Label1.Text))

            ' Compound: "tea" followed by "shop" with at most three words between, any case.
            Dim teaShop = Hits("(?i)tea (and|shop|big)")
            TestApp.Run(Sub()
                            Dlg.RadioButton2.Checked = True
                            f.subFindWord_First("tea shop", 2, f.RichTextBox1)
                            f.subFindWord_Next("tea shop", 0, 2, f.RichTextBox1)
                        End Sub)
            Assert.StartsWith("≪検出≫( 2 / 3)", TestApp.Get(Function() Dlg.Label1.Text))
            Assert.Equal(teaShop(1), TestApp.Get(Function() f.RichTextBox1.SelectionStart))
            TestApp.Run(Sub() f.subFindWord_Next("tea shop", 0, 2, f.RichTextBox1))
            Assert.Equal(teaShop(2), TestApp.Get(Function() f.RichTextBox1.SelectionStart))

            ' Phrase: the leading space is kept, so "shop" inside a word is not a hit.
            TestApp.Run(Sub()
                            Dlg.RadioButton3.Checked = True
                            f.subFindWord_First(" shop", 4, f.RichTextBox1)
                        End Sub)
            Assert.StartsWith("≪検出≫( 1 / 3)", TestApp.Get(Function() Dlg.Label1.Text))

            ' Figure numbers: 図１ skips 図１０ both ways; the kanji form also skips 図十.
            TestApp.Run(Sub() f.RichTextBox1.Text = Form1.TEXT_START & "図１０ 図１。図十 図三十 図三、図1a" & Form1.TEXT_FINAL)
            Dim s = Form1.TEXT_START.Length
            Assert.Equal(s + 4, TestApp.Get(Function() f.fFindWord_CompPicNo("図１", 0, 0)))
            Assert.Equal(s + 4 & ":図１", Selected())
            Assert.Equal(-1, TestApp.Get(Function() f.fFindWord_CompPicNo("図１", s + 4, 0)))
            Assert.Equal(-1, TestApp.Get(Function() f.fFindWord_CompPicNo("図１", s + 4, 1)))
            Assert.Equal(s + 14, TestApp.Get(Function() f.fFindWord_CompPicNo("図三", 0, 0)))
            Assert.Equal(s + 17, TestApp.Get(Function() f.fFindWord_CompPicNo("図1", 0, 0)))
            Assert.Empty(TestApp.Messages)
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub HeadingJumps_SelectEachHeading()
        ShowDoc()
        Try
            Dim jumps = TestApp.Get(Function() {f.MenuT2_請求の範囲ToolStripMenuItem, f.MenuT2_詳細な説明ToolStripMenuItem,
                f.MenuT2_解決しようとする課題ToolStripMenuItem, f.MenuT2_実施の形態ToolStripMenuItem, f.MenuT2_効果ToolStripMenuItem,
                f.MenuT2_図面の簡単な説明ToolStripMenuItem, f.MenuT2_補正書ToolStripMenuItem})
            Dim found As New List(Of String)
            For Each item In jumps
                TestApp.Run(Sub() item.PerformClick())
                found.Add(TestApp.Get(Function() f.RichTextBox1.SelectedText))
            Next
            Assert.Equal({"請求の範囲", "詳細な説明", "発明が解決しようとする課題", "発明を実施するための形態", "発明の効果", "図面の簡単な説明", "補正書"}, found)
            ' End puts the caret after the last character.
            TestApp.Run(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.RichTextBox1, {New KeyEventArgs(Keys.End)}))
            Assert.Equal(Text1.Length & ":", Selected())
            Assert.Empty(TestApp.Messages)
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub CopyAndCopyAll()
        ShowDoc()
        Try
            Dim at = Text1.IndexOf("本体と蓋")
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 4)
                            f.MenuT_CopyMono_ToolStripMenuItem.PerformClick()
                        End Sub)
            Assert.Equal("本体と蓋", TestApp.Get(Function() Clipboard.GetText()))
            TestApp.Run(Sub() f.MenuT_CopyAll_ToolStripMenuItem.PerformClick())
            Dim all = Text1
            Assert.Equal(all.Substring(Form1.TEXT_START.Length, all.Length - Form1.TEXT_START.Length - Form1.TEXT_FINAL.Length),
                         TestApp.Get(Function() Clipboard.GetText()).Replace(vbCrLf, vbLf))
            Assert.Equal(at & ":", Selected())
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub SelectedFigureNameShowsThatDrawing()
        ShowDoc()
        Try
            Dim at = Text1.IndexOf("図１】は")
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 3)
                            f.MenuT_DispPic_ToolStripMenuItem.PerformClick()
                        End Sub)
            Assert.StartsWith("[1/2] 【図１】", TestApp.Get(Function() f.LabelPicName.Text))
            Assert.Empty(TestApp.Messages)
            ' "画" with no page number after it names no drawing.
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 0)
                            f.RichTextBox1.SelectedText = "画面"
                            f.RichTextBox1.Select(at, 2)
                            f.MenuT_DispPic_ToolStripMenuItem.PerformClick()
                        End Sub)
            TestApp.Pump(300)
            Assert.Contains(TestApp.Messages, Function(m) m.Contains("該当する図面がありません"))
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub TextSettings_AreKeptInConfig()
        ShowDoc()
        Dim indent = TestApp.Get(Function() f.MenuT_Juuzoku_ToolStripMenuItem1.Checked)
        AnswerColorDialog()
        TestApp.Run(Sub()
                        f.ColorDialog1.Color = Color.FromArgb(255, 250, 240)
                        f.MenuT_背景色ToolStripMenuItem.PerformClick()
                        f.LineL_ToolStripMenuItem2.PerformClick()
                        f.MenuT_Juuzoku_ToolStripMenuItem1.PerformClick()
                        f.MenuT_Zenki_ToolStripMenuItem1.PerformClick()
                        f.MenuT_SitaZuke_ToolStripMenuItem.PerformClick()
                        f.Font12_ToolStripMenuItem1.PerformClick()
                        f.ToolStripMenuItem_DspJump.PerformClick()
                        f.ToolStripMenuItem_DspAllCopy.PerformClick()
                    End Sub)
        Assert.Equal(Color.FromArgb(255, 250, 240).ToArgb(), TestApp.Get(Function() f.RichTextBox3.BackColor.ToArgb()))
        Assert.Equal(12.0F, TestApp.Get(Function() f.RichTextBox1.Font.Size))
        TestApp.Run(Sub() f.ContextMenuTxt.Show(f, Point.Empty))
        Assert.False(TestApp.Get(Function() f.MenuT_Jump_ToolStripMenuItem.Available))
        TestApp.Run(Sub() f.ContextMenuTxt.Close())
        Done()
        Assert.Contains("設定は次公報から反映されます", Assert.Single(TestApp.Messages))
        Dim cfg As New XmlDocument
        cfg.Load(TestApp.ExeDir & "config.xml")
        Dim v = Function(p As String) cfg.SelectSingleNode("/GAZ/Text/" & p).InnerText
        Assert.Equal({"255", "250", "240", "2", "12", If(indent, "0", "1"), "1", "0"},
                     {v("BackColor1"), v("BackColor2"), v("BackColor3"), v("LineSpace"), v("FontSize"), v("ClaimIndent"), v("ClaimZenki"), v("SitaZuke")})
        Assert.Equal({"F", "T"}, {v("TMenu/Jump"), v("TMenu/AllCopy")})
    End Sub

    <Fact>
    Public Sub ParagraphPopup_ShowsTheParagraphBrokenAtItsMarks()
        ShowDoc()
        Try
            Dim at = Text1.IndexOf("本体：")
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 0)
                            f.subTxt_ToolTip_Start()
                        End Sub)
            Assert.True(TestApp.Get(Function() f.fFormTip.Visible))
            Assert.Equal({"【０００５】図１に示す装置は、", "本体：蓋［Ａ］‐ばねを備える。", "図１０は参考図であり、", "第１図も図１。", "=================================="},
                         TestApp.Get(Function() f.sToolTipText).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
            TestApp.Run(Sub()
                            f.fFormTip.Itemコロン.PerformClick()
                            f.fFormTip.ToolStripDropDownButton1.DropDownItems(0).PerformClick()
                        End Sub)
            Assert.Contains("本体：" & vbLf & "蓋", TestApp.Get(Function() f.fFormTip.RichTextBox1.Text).Replace(vbCr, ""))
            Assert.True(TestApp.Get(Function() f.bTipSplitColon))
            Assert.Equal(2, TestApp.Get(Function() f.iTipLineSpace))

            ' Split marks: 、。;, always; ：［］；‐ when chosen. The caret's paragraph runs from its
            ' 【nnnn】 to the next heading other than 【図/化/表.
            TestApp.Run(Sub()
                            f.bTipSplitKakko = True : f.bTipSplitHyphn = True
                            f.subTxt_ToolTip_Start()
                        End Sub)
            Assert.Equal({"【０００５】図１に示す装置は、", "本体：", "蓋［", "Ａ］", "‐", "ばねを備える。"},
                         TestApp.Get(Function() f.sToolTipText).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Take(6))
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(Text1.IndexOf("tea shop"), 0)
                            f.subTxt_ToolTip_Start()
                        End Sub)
            Assert.Equal({"【０００６】Note tea and a shop;", " tea shop,", " Tea big nice little shop."},
                         TestApp.Get(Function() f.sToolTipText).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Take(3))
            ' A pane with no line feed (here an empty one) is one line and gives a popup at once.
            Dim tip = Threading.Tasks.Task.Run(Sub() TestApp.Run(Sub()
                                                                     f.RichTextBox1.Clear()
                                                                     f.subTxt_ToolTip_Start()
                                                                 End Sub))
            Assert.True(tip.Wait(5000))
            Assert.Equal("==================================", TestApp.Get(Function() f.sToolTipText))
            Assert.Empty(TestApp.Messages)
        Finally
            Done()
        End Try
    End Sub

    Private ReadOnly Property MarkFile As String
        Get
            Return TestApp.ExeDir & "txt/JP2020-000001.mxml"
        End Get
    End Property

    Private Function Marks() As String()
        Dim x As New XmlDocument
        x.Load(MarkFile)
        Return x.SelectNodes("/GAZ/Text/Mark/Item").Cast(Of XmlNode).Select(Function(n) n("start").InnerText & "," & n("len").InnerText & "," & n("kind").InnerText).ToArray()
    End Function

    <Fact>
    Public Sub Marking_RegisterChangeDelete_SavedAndReadBack()
        ShowDoc()
        Try
            Dim at = Text1.IndexOf("本体と蓋")
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 4)
                            f.MenuT_マーキング編集ToolStripMenuItem.PerformClick()
                        End Sub)
            TestApp.Pump(200)
            Assert.Equal({at & ",4,0"}, Marks())
            Assert.Equal("本体と蓋", TestApp.Get(Function() Mark.DataGridView73.Item(0, 0).Value))

            ' The range widened by editing the mark's text. (The colour cell's editor does not open
            ' under Mono here: BeginEdit gives no editing control.)
            TestApp.Run(Sub()
                            Mark.RichTextBox71.Text = "本体と蓋と"
                            Mark.Btn_ChgSelection.PerformClick()
                        End Sub)
            Assert.Equal({at & ",5,0"}, Marks())

            ' Read back by the reader the row's display uses. (Showing the row again here would paint the
            ' mark past the end of Mono's cut pane text, which never returns.)
            TestApp.Run(Sub()
                            iMarkedCount = 0
                            Mark.subReadMarkedDataXml(MarkFile)
                        End Sub)
            Assert.Equal(1, TestApp.Get(Function() iMarkedCount))
            Assert.Equal(at & "/5/0", TestApp.Get(Function() oMarkedData(0).iStart & "/" & oMarkedData(0).iLen & "/" & oMarkedData(0).iColorKind))

            TestApp.Run(Sub()
                            Mark.Show()
                            Mark.DataGridView73.CurrentCell = Mark.DataGridView73.Item(0, 0)
                            Mark.Btn_DelItem.PerformClick()
                        End Sub)
            Assert.Empty(Marks())
            ' 貼り付け with no mark left does nothing.
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(at, 4)
                            Mark.貼り付けToolStripMenuItem.PerformClick()
                        End Sub)
            Assert.Empty(TestApp.Messages)
        Finally
            Done()
        End Try
    End Sub

    <Fact>
    Public Sub Marking_RefusesOverlapsAndMoreThan30()
        ' 30 one-character marks at 100, 102, ... 158, read as the row's marks file. (Written after the
        ' row is shown: while Mono's pane holds only the text before the first hidden marker, painting
        ' marks past its end never returns.)
        ShowDoc()
        Dim items = String.Concat(Enumerable.Range(0, 30).Select(Function(k) "<Item><start>" & (100 + 2 * k) & "</start><len>1</len><kind>0</kind><comment/></Item>"))
        File.WriteAllText(MarkFile, "<?xml version=""1.0""?><GAZ><Version>2</Version><Text><Mark>" & items & "</Mark></Text></GAZ>")
        TestApp.Run(Sub() Mark.subReadMarkedDataXml(MarkFile))
        Try
            Assert.Equal(30, TestApp.Get(Function() iMarkedCount))
            TestApp.Run(Sub() Mark.Show())
            ' Ranges touching a mark at either end overlap it.
            For Each r In {(98, 2), (101, 0), (159, 3)}
                TestApp.Run(Sub()
                                f.RichTextBox1.Select(r.Item1, Math.Max(r.Item2, 1))
                                Mark.Btn_Reg1.PerformClick()
                            End Sub)
            Next
            TestApp.Pump(300)
            Assert.Equal(3, TestApp.Messages.Where(Function(m) m.Contains("選択範囲内に既に登録済み範囲が含まれています")).Count())
            TestApp.Run(Sub()
                            f.RichTextBox1.Select(200, 2)
                            Mark.Btn_Reg1.PerformClick()
                        End Sub)
            TestApp.Pump(300)
            Assert.Contains(TestApp.Messages, Function(m) m.Contains("登録できるマークは30個までです"))
            Assert.Equal(30, TestApp.Get(Function() iMarkedCount))
        Finally
            Done()
        End Try
    End Sub
End Class
