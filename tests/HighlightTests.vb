Imports WindowsApplication1

''' <summary>
''' Highlighting: the ハイライト設定 dialog, the ハイライト check box, the settings in config.xml,
''' and the rules of subKeyWord_HighLight (hit-limit prompt, erase list, filter words in slot 7).
''' Mono's RichTextBox keeps no document text through the display's RTF markers, so the tests put
''' the text the display would show into the panes themselves (ShowText).
''' </summary>
Public Class HighlightTests
    ''' <summary>
    ''' The body holds "lens" three times, "prism" once and "lens holder" once; the hit counts
    ''' asserted below (3 hits of slot 0's "lens") come from this text, and they stay 3 even with
    ''' "lens holder" in the erase list.
    ''' </summary>
    Private Const TEXT_BODY As String = "A lens unit with a lens and a lens holder. A prism is not used."

    ''' <summary>The pane text and the snapshot the display takes of it (Form1.DocumentDisplay.vb).</summary>
    Private Shared Sub ShowText(f As Form1)
        TestApp.Run(Sub()
                        ' The body is framed by Form1.TEXT_START and Form1.TEXT_FINAL so the pane
                        ' carries the same frame around the text that the display writes.
                        f.RichTextBox1.Text = Form1.TEXT_START & TEXT_BODY & Form1.TEXT_FINAL
                        ' The Rtf is read after Text is assigned, so the snapshot matches the
                        ' pane; read before the assignment, it would hold the previous content.
                        f.sRich1_Colored_Orginal = f.RichTextBox1.Rtf
                    End Sub)
    End Sub

    ''' <summary>
    ''' Reads keyword slot i through the arguments subKeyWord_Get fills and returns (words, fore
    ''' colour, back colour), the same order subKeyWord_Set takes them in.
    ''' </summary>
    Private Shared Function Slot(f As Form1, i As Integer) As Tuple(Of String, Color, Color)
        Return TestApp.Get(Function()
                               Dim w As String = "", fc As Color, bc As Color
                               f.subKeyWord_Get(i, w, fc, bc)
                               Return Tuple.Create(w, fc, bc)
                           End Function)
    End Function

    ''' <summary>
    ''' Reads erase list i with the same call shape as Slot, keeping only the words and dropping the
    ''' two colours.
    ''' </summary>
    Private Shared Function EraseList(f As Form1, i As Integer) As String
        Return TestApp.Get(Function()
                               Dim w As String = "", fc As Color, bc As Color
                               f.subKeyErase_Get(i, w, fc, bc)
                               Return w
                           End Function)
    End Function

    <Fact>
    Public Sub DialogStoresTheSlotOnOkAndNothingOnClose()
        Dim f = TestApp.Start("highlight")
        Try
            ' The menu click opens the dialog, and the form returned is My.Forms' default
            ' DialogKeyWord instance, so later reads of d see that same dialog.
            Dim d = TestApp.Get(Function()
                                    f.MenuT_ハイライト編集ToolStripMenuItem.PerformClick()
                                    Return WindowsApplication1.My.MyProject.Forms.DialogKeyWord
                                End Function)
            TestApp.Pump()
            TestApp.Run(Sub()
                            Assert.True(d.Visible)
                            d.TextBoxKW3.Text = "lens" & vbCrLf & "prism"
                            d.LabelColor3.BackColor = Color.LightGreen   ' what 背景色/文字色 set from the ColorDialog
                            d.LabelColor3.ForeColor = Color.Navy
                            d.TextBoxKE0.Text = "holder"
                            d.ButtonOK.PerformClick()
                        End Sub)
            TestApp.Pump()
            Assert.False(TestApp.Get(Function() d.Visible))
            ' The label's ForeColor (Navy) lands in Item2 and its BackColor (LightGreen) in Item3,
            ' so the slot keeps fore and back colours apart and does not swap them.
            Assert.Equal(Tuple.Create("lens" & vbCrLf & "prism", Color.Navy, Color.LightGreen), Slot(f, 3))
            Assert.Equal("holder", EraseList(f, 0))
            ' Only TextBoxKE0 was filled, so erase list 1 stays empty.
            Assert.Equal("", EraseList(f, 1))

            ' Reopening shows the dialog loads slot 3 from the stored value; the text box holds
            ' what OK saved.
            TestApp.Run(Sub() f.MenuT_ハイライト編集ToolStripMenuItem.PerformClick())
            TestApp.Pump()
            TestApp.Run(Sub()
                            Assert.Equal("lens" & vbCrLf & "prism", d.TextBoxKW3.Text)
                            d.TextBoxKW3.Text = "x"
                            d.LabelColor3.BackColor = Color.Red
                            d.ButtonClose.PerformClick()
                        End Sub)
            ' The edits "x" and Red made before Close are gone, so the stored slot is still the
            ' one OK wrote.
            Assert.Equal(Tuple.Create("lens" & vbCrLf & "prism", Color.Navy, Color.LightGreen), Slot(f, 3))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckBoxSwitchesHighlightingOfTheShownDocument()
        Dim f = TestApp.Start("highlight")
        Try
            Assert.Equal(0, TestApp.Get(Function() f.iListCurrent))
            Assert.True(TestApp.Get(Function() f.CheckBoxHLightOnOff.Checked))
            Assert.Equal(f.C_COLOR_HL_BACK, TestApp.Get(Function() f.CheckBoxHLightOnOff.BackColor))
            ShowText(f)
            TestApp.Run(Sub()
                            ' Both limits are 1, so the three hits of "lens" reach the limit in
                            ' either mode and any highlight run must ask.
                            f.subKeyWord_Set(0, "lens", Color.Black, DialogKeyWord.Def_BColor(0))
                            f.subKeyErase_Set(0, "lens holder")
                            f.iLimitHighLightN = 1 : f.iLimitHighLightF = 1

                            f.CheckBoxHLightOnOff.Checked = False
                            ' Unchecked, the box takes the back colour of ButtonGoUp and black
                            ' text in place of the C_COLOR_HL colours.
                            Assert.Equal(f.ButtonGoUp.BackColor, f.CheckBoxHLightOnOff.BackColor)
                            Assert.Equal(Color.Black, f.CheckBoxHLightOnOff.ForeColor)
                        End Sub)
            TestApp.Pump()
            Assert.Empty(TestApp.Messages)                  ' off: nothing highlighted, nothing asked

            TestApp.Run(Sub() f.CheckBoxHLightOnOff.Checked = True)
            TestApp.Pump()
            Assert.Equal(f.C_COLOR_HL_BACK, TestApp.Get(Function() f.CheckBoxHLightOnOff.BackColor))
            Assert.Equal(f.C_COLOR_HL_FORE, TestApp.Get(Function() f.CheckBoxHLightOnOff.ForeColor))
            Assert.Single(TestApp.Messages)                 ' on: the highlight ran and asked (3 hits >= 1)
            ' The single message is the hit-limit question; no "中止" notice means the run was not
            ' stopped.
            Assert.DoesNotContain(TestApp.Messages, Function(m) m.Contains("中止"))
        Finally
            TestApp.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughConfigXml()
        Dim f = TestApp.Start("highlight")
        Dim rt = TestApp.DataDir & "highlight_rt"
        Try
            For i = 0 To 7
                ' Colours are compared by ToArgb because Color equality also compares names, and a
                ' colour read back from config may be the same value without being a named colour.
                Assert.Equal(DialogKeyWord.Def_BColor(i).ToArgb(), Slot(f, i).Item3.ToArgb())
                Assert.Equal(DialogKeyWord.Def_FColor(i).ToArgb(), Slot(f, i).Item2.ToArgb())
            Next
            TestApp.Run(Sub()
                            f.subKeyWord_Set(2, "lens" & vbCrLf & "prism", Color.Navy, Color.LightGreen)
                            f.subKeyErase_Set(0, "holder")
                            ' Choosing the normal mode here is checked after the restart through
                            ' both iTxt_ModeHighlight (0) and the combo's selection.
                            f.ComboBoxHLightMode.SelectedItem = Form1.C_HL_NAME_TXT_NORMAL
                        End Sub)
            ' Closing writes config.xml into ExeDir; the copy below starts from that file.
            TestApp.Close()

            ' The saved config.xml with a second erase list, as older versions wrote it.
            If Directory.Exists(rt) Then Directory.Delete(rt, True)
            ' The data set is copied first, and its config.xml is then replaced by the edited copy
            ' of the saved one.
            TestApp.CopyDir(TestApp.DataDir & "highlight", rt)
            ' The file is read and written as Shift_JIS so its Japanese text is unchanged apart
            ' from the Erase1 node.
            Dim sjis = System.Text.Encoding.GetEncoding("Shift_JIS")
            Dim x = File.ReadAllText(TestApp.ExeDir & "config.xml", sjis)
            ' The pattern matches both ways an empty Erase1 can be written, self-closing or open
            ' and close with only whitespace; if Erase1 already had content, nothing changes and
            ' the assertion on the erase list fails.
            x = Text.RegularExpressions.Regex.Replace(x, "<Erase1\s*/>|<Erase1>\s*</Erase1>", "<Erase1>used</Erase1>")
            File.WriteAllText(Path.Combine(rt, "config.xml"), x, sjis)

            f = TestApp.Start("highlight_rt")
            Dim s = Slot(f, 2)
            Assert.Equal("lens" & vbCrLf & "prism", s.Item1)
            Assert.Equal(Color.Navy.ToArgb(), s.Item2.ToArgb())
            Assert.Equal(Color.LightGreen.ToArgb(), s.Item3.ToArgb())
            ' On loading, the words of Erase1 are appended to erase list 0 on a new line ("holder"
            ' + CRLF + "used"), and erase list 1 is left empty.
            Assert.Equal("holder" & vbCrLf & "used", EraseList(f, 0))
            Assert.Equal("", EraseList(f, 1))
            Assert.Equal(0, TestApp.Get(Function() f.iTxt_ModeHighlight))
            Assert.Equal(Form1.C_HL_NAME_TXT_NORMAL, TestApp.Get(Function() f.ComboBoxHLightMode.SelectedItem))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
            ' Cleanup sits in Finally so a failed assertion does not leave highlight_rt behind for
            ' the next run.
            If Directory.Exists(rt) Then Directory.Delete(rt, True)
        End Try
    End Sub

    ''' <summary>
    ''' The prompt counts the hits of all slots in the text (here 3 of "lens") against LimitN in
    ''' 普通 mode and against LimitF in 高速 mode (a 特/実/再 number); a limit of 0 never asks. "No"
    ''' stops the run and says so in the pane.
    ''' </summary>
    <Fact>
    Public Sub HitLimitPromptFollowsModeAndLimit()
        Dim f = TestApp.Start("highlight")
        Try
            ShowText(f)
            ' Each call clears Messages under a lock on the list itself, sets the mode and both
            ' limits, runs one highlight and returns how many messages that run produced.
            Dim run = Function(mode As Integer, limitN As Integer, limitF As Integer) As Integer
                          SyncLock TestApp.Messages
                              TestApp.Messages.Clear()
                          End SyncLock
                          TestApp.Run(Sub()
                                          f.iTxt_ModeHighlight = mode
                                          f.iLimitHighLightN = limitN : f.iLimitHighLightF = limitF
                                          f.subKeyWord_HighLight()
                                      End Sub)
                          TestApp.Pump()
                          Return TestApp.Messages.Count
                      End Function
            ' Slot 0 = "lens" gives 3 hits in TEXT_BODY, the count every case below is measured
            ' against.
            TestApp.Run(Sub() f.subKeyWord_Set(0, "lens", Color.Black, Color.LightPink))
            Assert.Equal(0, run(0, 4, 1))        ' 3 hits < 4
            Assert.Equal(0, run(0, 0, 1))        ' 0 = no prompt
            ' LimitN = 1 would ask, but in mode 1 only LimitF is used, and its 0 turns the prompt
            ' off.
            Assert.Equal(0, run(1, 1, 0))        ' 高速 (特開…) counts against LimitF = 0
            Assert.Equal(1, run(1, 0, 3))        ' 高速: 3 >= 3

            TestApp.Answer = "No"
            ' The prompt still counts as one message; answering "No" then ends the run and writes
            ' the notice asserted next into the pane.
            Assert.Equal(1, run(0, 3, 0))        ' 普通: 3 >= 3
            Assert.Contains("(ハイライト処理は中止しました)", TestApp.Get(Function() f.RichTextBox1.Text))
        Finally
            TestApp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A full-text filter with フィルタ検索語のハイライト表示 adds its words to slot 7 (keeping the slot's
    ''' colours and words) and its except-words to the erase list; the dialog shows them next time.
    ''' </summary>
    <Fact>
    Public Sub FilterWordsLandInSlot7AndTheEraseList()
        Dim f = TestApp.Start("highlight")
        Try
            TestApp.Run(Sub()
                            ' Slot 7 is preset with words and colours so the test can show the
                            ' filter appends to the words and keeps Navy and Orange.
                            f.subKeyWord_Set(7, "lens", Color.Navy, Color.Orange)
                            ' Erase list 0 is emptied so its result is exactly the filter's
                            ' except-word.
                            f.subKeyErase_Set(0, "")
                            f.FilterSettingForm8_Show(Form1.I_TARGET.公報テキスト検索, 1)
                        End Sub)
            TestApp.Pump()
            TestApp.Run(Sub()
                            ' Single also asserts that exactly one Form8Filter is open.
                            Dim ff = Application.OpenForms.OfType(Of Form8Filter)().Single()
                            ff.CheckBoxHighLight.Checked = True
                            ff.ComboBoxKeyWord1.Text = "prism"
                            ff.ComboBoxExcept1.Text = "holder"
                            ff.ButtonOK1.PerformClick()
                        End Sub)
            TestApp.Pump()
            ' Worked example: "lens" had no line break, so the filter adds one before "prism" and
            ' ends with one, giving "lens" + CRLF + "prism" + CRLF.
            Assert.Equal(Tuple.Create("lens" & vbCrLf & "prism" & vbCrLf, Color.Navy, Color.Orange), Slot(f, 7))
            Assert.Equal("holder" & vbCrLf, EraseList(f, 0))

            TestApp.Run(Sub() f.MenuT_ハイライト編集ToolStripMenuItem.PerformClick())
            TestApp.Pump()
            ' The dialog reads slot 7 when opened, so its text box shows the merged words with the
            ' trailing line break.
            Assert.Equal("lens" & vbCrLf & "prism" & vbCrLf, TestApp.Get(Function() WindowsApplication1.My.MyProject.Forms.DialogKeyWord.TextBoxKW7.Text))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub
End Class
