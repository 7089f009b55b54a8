Imports System.Reflection
Imports WindowsApplication1

''' <summary>
''' Showing a document on tests/data/docs. Row 0 is an SGML .txt gazette whose .img
''' holds 図１, 図２ and 表１ (320x440, 440x320, 300x200); row 1 an .xml gazette whose .tif holds
''' 図２ (400x300) before 図１ (300x400); row 2 a .gxml with its PDF (px_All); row 3 a PDF only
''' (pdf); row 4 a WO number whose PDF is found by pattern (---). Mono's RichTextBox drops the
''' text after the panes' hidden markers, so what the converters compute is checked instead.
''' </summary>
Public Class DocumentTests
    Private f As Form1

    Private Sub Show(row As Integer)
        TestApp.Run(Sub() f.DataGridView1.CurrentCell = f.DataGridView1(5, row))
        TestApp.Pump(200)
    End Sub

    Private ReadOnly Property Caption As String
        Get
            Return TestApp.Get(Function() f.LabelPicName.Text)
        End Get
    End Property

    ''' <summary>Clicks an item of the drawing pane's menu: the menu raises ItemClicked, as on a
    ''' mouse click (Mono's PerformClick raises only the item's Click, which this menu does not use).</summary>
    Private Sub ClickPicMenu(item As ToolStripItem)
        TestApp.Run(Sub() GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ContextMenuPic, {New ToolStripItemClickedEventArgs(item)}))
        TestApp.Pump(100)
    End Sub

    ''' <summary>Clicks (or double-clicks) the drawing pane at x, y: the pane raises its mouse event.</summary>
    Private Sub ClickPic(x As Integer, y As Integer, Optional twice As Boolean = False)
        Dim raise = GetType(Control).GetMethod(If(twice, "OnMouseDoubleClick", "OnMouseClick"), BindingFlags.NonPublic Or BindingFlags.Instance)
        TestApp.Run(Sub() raise.Invoke(f.PictureBox1, {New MouseEventArgs(MouseButtons.Left, If(twice, 2, 1), x, y, 0)}))
        TestApp.Pump(100)
    End Sub

    <Fact>
    Public Sub SelectingARow_ShowsItsTextAndDrawings()
        f = TestApp.Start("docs")
        Try
            ' The bibliographic pane's text as the converters give it (before the RTF step).
            Dim biblio As String = Nothing
            TestApp.Run(Sub() AddHandler f.RichTextBox2.TextChanged, Sub() If f.RichTextBox2.Text.StartsWith(Form1.TEXT_START) Then biblio = f.RichTextBox2.Text)
            ' Row 0 (SGML) is shown at start: claims, and its first drawing with its caption.
            Assert.Equal(2, f.iTxtPat_ClaimCount)
            Assert.Equal("請求項１に記載の試験装置。", f.sTxtPat_Claim(1).Trim())
            Assert.Equal("[1/3] 【図１】 装置の正面図である。", Caption)

            TestApp.Run(Sub() f.ButtonGoDown.PerformClick())           ' 次
            TestApp.Pump(200)
            Assert.Equal(1, f.iListCurrent)
            Assert.Equal("測定を行う測定装置。", f.sTxtPat_Claim(0).Trim())
            Assert.Equal("[1/2] 【図１】 測定装置の正面図。", Caption)
            Assert.Contains("【公報番号】特開2007-000123 （2007/01/04）", biblio)
            Assert.Contains("【出願番号】特願2005-190001　（2005/06/29）", biblio)

            TestApp.Run(Sub() f.ButtonGoUp.PerformClick())             ' 前
            TestApp.Pump(200)
            Assert.Contains("【公報番号】特開2005-123456　（2005/05/12）", biblio)
            Assert.Contains("【出願番号】特願2003-321000　（2003/09/12）", biblio)

            Show(2)                                                    ' .gxml
            Assert.Equal(1, f.iTxtPat_ClaimCount)
            Assert.Equal("A test device.", f.sTxtPat_Claim(0).Trim())
            Assert.Contains("【Appl. No.】10/000001 (2004/01/02)", biblio)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingPane_StepsTurnsCopiesSavesAndShowsThumbnails()
        f = TestApp.Start("docs")
        Try
            Dim jpg = Path.Combine(Path.GetTempPath(), "docs-test-fig.jpg")
            If File.Exists(jpg) Then File.Delete(jpg)
            TestApp.Run(Sub() f.ButtonPicGoRight.PerformClick())       ' →
            Assert.Equal("[2/3] 【図２】 装置の側面図である。", Caption)
            TestApp.Run(Sub() f.ButtonPicGoRight.PerformClick())
            Assert.Equal("[3/3] 【表１】", Caption)
            TestApp.Run(Sub()
                            f.ButtonPicGoLeft.PerformClick()           ' ←
                            f.ButtonPicGoLeft.PerformClick()
                        End Sub)
            Assert.Equal("[1/3] 【図１】 装置の正面図である。", Caption)

            ' 回 turns 図１ (320x440) a quarter; 右回転 and 左回転 turn it on and back.
            TestApp.Run(Sub() f.ButtonRotate.PerformClick())
            ClickPicMenu(f.MenuP_RotR_StripMenuItem)
            ClickPicMenu(f.MenuP_RotL_StripMenuItem)
            ' Mono's clipboard gives no image back; asking it must not fail on a disposed image.
            ClickPicMenu(f.MenuP_CopyToBoard_ToolStripMenuItem)
            TestApp.Run(Sub() Clipboard.ContainsImage())
            TestApp.AnswerFileDialog(jpg)
            ClickPicMenu(f.MenuP_SaveJpg_ToolStripMenuItem)
            Using saved = Image.FromFile(jpg)
                Assert.Equal(New Size(440, 320), saved.Size)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, saved.RawFormat.Guid)
            End Using

            ClickPicMenu(f.MenuP_図の説明文ToolStripMenuItem)              ' searches the figure's name
            Assert.Equal("図１", TestApp.Get(Function() WindowsApplication1.My.MyProject.Forms.DialogFindWord.ComboBox1.Text))

            TestApp.Run(Sub() f.WidePic_SizeH_ToolStripMenuItem.PerformClick())   ' 単一図面の大きさ: 縦幅の一致
            Assert.Equal(TestApp.Get(Function() f.SplitContainer3.Panel2.ClientSize.Height - 20), TestApp.Get(Function() f.PictureBox1.Height))

            ' A click turns to the thumbnails; サムネイルの大きさ 大 makes cells 121 px wide.
            ClickPic(50, 50)
            Assert.Equal("( 画像:1～3 ／ 3 )", Caption)
            TestApp.Run(Sub()
                            f.ToolStripMenuItem_ThumCount_10.PerformClick()       ' サムネイルの表示図面数
                            f.Thum_SizeL_ToolStripMenuItem.PerformClick()
                        End Sub)
            Assert.Equal(10, f.iPicThumCount)
            ClickPicMenu(f.ToolStripMenuItem1)                         ' the parent item itself: no box
            Assert.Empty(TestApp.Messages)
            TestApp.Run(Sub() f.ToolStripMenuItem_ThumCount_3Row.PerformClick())   ' three rows of 121 px cells
            Assert.Equal((TestApp.Get(Function() f.SplitContainer3.Panel2.ClientSize.Width) \ 121) * 3, f.iPicThumCount)
            ClickPic(1 + 2 * 121 + 100, 60)                            ' third cell (the fourth of 101 px cells)
            Assert.Equal("[3/3] 【表１】", Caption)

            ' With the double-click option a click in the thumbnails only moves the frame.
            TestApp.Run(Sub() f.bPicDubClick = True)
            ClickPic(60, 60, twice:=True)
            Assert.StartsWith("( 画像", Caption)
            ClickPic(60, 60)
            Assert.Equal(0, f.iPicWideNum)
            Assert.StartsWith("( 画像", Caption)
            ClickPic(60, 60, twice:=True)
            Assert.Equal("[1/3] 【図１】 装置の正面図である。", Caption)
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PdfRows_RunThroughWithoutAnErrorBox()
        f = TestApp.Start("docs")
        Try
            Show(2)                                                    ' .gxml beside its PDF
            Assert.Equal({True, True, False}, TestApp.Get(Function() {f.TabControl1Text.Visible, f.WebBrowserRight.Visible, f.PictureBox1.Visible}))
            TestApp.Run(Sub() f.MenuT_XChgPdf_ToolStripMenuItem.PerformClick())   ' PDF/テキスト表示切替
            Assert.Equal({False, True}, TestApp.Get(Function() {f.TabControl1Text.Visible, f.WebBrowserLeft.Visible}))
            TestApp.Run(Sub() f.MenuT_XChgPdf_ToolStripMenuItem.PerformClick())
            Assert.Equal({True, False}, TestApp.Get(Function() {f.TabControl1Text.Visible, f.WebBrowserLeft.Visible}))
            For Each row In {3, 4}                                     ' pdf, then --- found as WO…A1.pdf
                Show(row)
                Assert.Equal({False, True, True}, TestApp.Get(Function() {f.TabControl1Text.Visible, f.WebBrowserLeft.Visible, f.WebBrowserRight.Visible}))
            Next
            Assert.Equal("WO2005018452A1", TestApp.Get(Function() f.sCurPicPatNo))     ' the viewers open the file found
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    Private Shared Function NewForm() As Form1
        Return TestApp.Get(Function() New Form1())
    End Function

    <Fact>
    Public Sub EraDatesAndNumberFormats()
        Dim g = NewForm()
        Assert.Equal("2002/03/05", g.fc_ConvDate("平成14年3月5日"))
        Assert.Equal("1989/01/07", g.fc_ConvDate("昭64年1月7日"))
        Assert.Equal("2016/11/30", g.fc_ConvDate("2016年11月30日" & vbLf & "(x)"))
        Assert.Equal("----/--/--", g.fc_ConvDate("2016.11.30"))
        Assert.Equal("----/--/--[※誤記※]", g.fc_ConvDate("令和2年1月1日"))
        Assert.Equal("特開平09-000123", g.fc_FormatNum("特開平9-123"))
        Assert.Equal("特開2005-001234", g.fc_FormatNum("特開2005-1234"))
        Assert.Equal("特開2002-123456", g.subTxt_FormatPN("特開", "2002123456"))
        Assert.Equal("特開平02-012345", g.subTxt_FormatPN("特開", "1990012345"))
        Assert.Equal("特表昭60-012345", g.subTxt_FormatPN("特表", "1985012345"))
        Assert.Equal("実開平01-057701", g.subTxt_FormatPN("実開", "1989057701"))
        TestApp.Run(Sub() g.Dispose())
    End Sub

    <Fact>
    Public Sub XmlConverter_KindAndNumberedTags()
        Dim g = NewForm()
        Dim xml = "<tech-problem><p num=""0005"">課題<figref num=""2"">図2</figref></p></tech-problem><tables num=""1""><img id=""000003""/></tables><p num=""0006""><img id=""000004""/></p>"
        Dim patent = TestApp.Get(Function() g.fc_ConvXmlToText(xml, 0))
        Assert.Equal("【発明が解決しようとする課題】" & vbCrLf & "【０００５】課題" & vbCrLf & "【図２】図2" & vbCrLf & "【表１】" & vbCrLf & "【０００６】" & vbCrLf & "［画０００００４］", patent.TrimEnd())
        Assert.Contains("【考案が解決しようとする課題】", TestApp.Get(Function() g.fc_ConvXmlToText(xml, 1)))
        TestApp.Run(Sub() g.Dispose())
    End Sub

    <Fact>
    Public Sub TiffFrames_AreFoundByTheirImageNumber()
        Dim g = NewForm()
        TestApp.Run(Sub() g.TifFromFile(TestApp.DataDir & "docs/frames.tif"))
        ' frames.tif: tag 270 "00001" with tag 254 bit 0 (a reduced image), then "00002" and "00001".
        Assert.Equal(3, g.TifGetFrameCount())
        Assert.Equal({10001L, 2L, 1L}, {g.TifSelectInfoId(0), g.TifSelectInfoId(1), g.TifSelectInfoId(2)})
        Assert.Equal(32773L, g.TifSelectInfoComp(1))
        TestApp.Run(Sub() g.TifClose())
        ' Rows (image number, frame, index among the full-size frames) as subPic_SetPic builds them.
        Dim ids(,) As Integer = {{10001, 0, -1}, {2, 1, 0}, {1, 2, 1}, {0, 0, 0}}
        Assert.Equal({1, 2, 0, 1}, {g.f_NumToPicId(0, ids, True), g.f_NumToPicId(0, ids, False), g.f_NumToPicId(1, ids, True), g.f_NumToPicId(1, ids, False)})
        Assert.Equal(0, g.f_NumToPicId(2, ids, True))              ' no image 3
        TestApp.Run(Sub() g.Dispose())
    End Sub
End Class
