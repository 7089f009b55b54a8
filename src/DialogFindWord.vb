' A find dialog that reads a search word and a mode from three radio buttons, then hands the
' search to Form1 against the rich text box on the selected tab. A new word goes through
' subFindWord_First and is added to a ten-entry history. Repeating the same word goes through
' subFindWord_Next with a direction flag instead. The history lives in sLogWord: subLogInit2 loads
' it, each new search saves it to a text file under Form1.sGazDirSys, and it is copied into the
' combo box on Shown and after each save.
Imports System.IO

Public Class DialogFindWord
    ''' <summary>
    ''' Ten slots (indices 0 to 9), with the most recent word at index 0 and empty strings in unused
    ''' slots.
    ''' </summary>
    Dim sLogWord(9) As String

    Public Sub Result_Clear()
        ' Callers may run this before the dialog's handle exists or after disposal, and the guard
        ' skips the label in those cases.
        If Me.IsHandleCreated = True And Me.IsDisposed = False Then
            Label1.Text = ""
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Form1 is notified first, then the dialog is hidden rather than closed, so the instance
        ' and its history survive.
        Form1.subFindWord_Cancel()
        Me.Hide()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sFindStr As String
        Dim iSearchMode As Integer

        sFindStr = ComboBox1.Text
        If sFindStr = "" Then
            Label1.Text = "[検索文字列がありません]"
            Exit Sub
        End If

        ' The mode is 1, 2 or 4 for the checked radio button, or 0 if none is checked.
        ' RadioButton1 also selects the first tab before the tab checks below, so that mode always
        ' searches RichTextBox1.
        iSearchMode = 0
        If RadioButton1.Checked = True Then
            iSearchMode += 1
            Form1.TabControl1Text.SelectedIndex = 0
        ElseIf RadioButton2.Checked = True Then
            iSearchMode += 2
        ElseIf RadioButton3.Checked = True Then
            iSearchMode += 4
        End If

        ' bTxtSel is held False while Form1 searches and set back to True afterward.
        Form1.bTxtSel = False
        ' Only a word that subFindWord_Same reports as different is logged and restarts from
        ' subFindWord_First; otherwise the search continues.
        If Form1.subFindWord_Same(sFindStr) = False Then
            subLogHistory(sFindStr)
            If Form1.TabControl1Text.SelectedTab Is Form1.TabPage1 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox1)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage2 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox2)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage3 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox3)
            End If
        Else
            If Form1.TabControl1Text.SelectedTab Is Form1.TabPage1 Then
                ' The second argument, 1 here and 0 in Button2_Click, is the only difference
                ' between the two buttons.
                Call Form1.subFindWord_Next(sFindStr, 1, iSearchMode, Form1.RichTextBox1)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage2 Then
                Call Form1.subFindWord_Next(sFindStr, 1, iSearchMode, Form1.RichTextBox2)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage3 Then
                Call Form1.subFindWord_Next(sFindStr, 1, iSearchMode, Form1.RichTextBox3)
            End If
        End If
        Form1.bTxtSel = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim sFindStr As String
        Dim iSearchMode As Integer

        sFindStr = ComboBox1.Text
        If sFindStr = "" Then
            Label1.Text = "[検索文字列がありません]"
            Exit Sub
        End If

        iSearchMode = 0
        If RadioButton1.Checked = True Then
            iSearchMode += 1
            Form1.TabControl1Text.SelectedIndex = 0
        ElseIf RadioButton2.Checked = True Then
            iSearchMode += 2
        ElseIf RadioButton3.Checked = True Then
            iSearchMode += 4
        End If

        Form1.bTxtSel = False
        If Form1.subFindWord_Same(sFindStr) = False Then
            subLogHistory(sFindStr)
            If Form1.TabControl1Text.SelectedTab Is Form1.TabPage1 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox1)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage2 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox2)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage3 Then
                Call Form1.subFindWord_First(sFindStr, iSearchMode, Form1.RichTextBox3)
            End If
        Else
            If Form1.TabControl1Text.SelectedTab Is Form1.TabPage1 Then
                ' Same path as Button1_Click, except that the direction argument is 0.
                Call Form1.subFindWord_Next(sFindStr, 0, iSearchMode, Form1.RichTextBox1)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage2 Then
                Call Form1.subFindWord_Next(sFindStr, 0, iSearchMode, Form1.RichTextBox2)
            ElseIf Form1.TabControl1Text.SelectedTab Is Form1.TabPage3 Then
                Call Form1.subFindWord_Next(sFindStr, 0, iSearchMode, Form1.RichTextBox3)
            End If
        End If
        Form1.bTxtSel = True
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same path as Button1.
            Button1_Click(sender, e)
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Form1 is told the mode changed; the mode value itself is read only at click time.
        Form1.subFindWord_Change()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Form1.subFindWord_Change()
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Form1.subFindWord_Change()
    End Sub

    Private Sub DialogFindWord_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim iCnt As Int32

        ' The list is rebuilt from sLogWord each time the dialog appears, including empty slots.
        ComboBox1.Items.Clear()
        For iCnt = 0 To sLogWord.Count - 1
            ComboBox1.Items.Add(sLogWord(iCnt))
        Next iCnt
    End Sub

    Private Sub DialogFindWord_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Button3_Click(sender, e)
        ' Every close attempt runs the Cancel path first. Unless iMainMode1 is STATE90_Exit the close
        ' is cancelled, so the form stays alive, hidden, and keeps sLogWord for the next Show.
        If Form1.iMainMode1 <> Form1.STATE90_Exit Then
            e.Cancel = True
        End If
    End Sub

    Public Sub subLogInit2()
        Dim iCnt As Int32
        Dim sWork1 As String
        Dim sWork2() As String

        For iCnt = 0 To sLogWord.Count - 1
            sLogWord(iCnt) = ""
        Next iCnt
        ' The path is sGazDirSys joined directly to the file name, so sGazDirSys has to end with a
        ' path separator.
        If File.Exists(Form1.sGazDirSys & "単語検索履歴.txt") = True Then
            Try
                sWork1 = ""
                sWork1 = IO.File.ReadAllText(Form1.sGazDirSys & "単語検索履歴.txt")
                ' subLogHistory writes ten CRLF-terminated lines, which split into eleven pieces.
                ' A shorter file makes sWork2(iCnt) throw; the empty Catch then keeps the slots
                ' already copied, and the rest stay empty from the clearing loop.
                sWork2 = Split(sWork1, vbCrLf)
                For iCnt = 0 To sLogWord.Count - 1
                    sLogWord(iCnt) = sWork2(iCnt)
                Next iCnt
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub subLogHistory(ByVal aWord As String)
        Dim iCnt, iCnt2 As Int32
        Dim sWork As String

        If aWord = "" Then Exit Sub

        sWork = ""
        ' An existing copy of the word is removed: later entries shift up one and the last slot
        ' becomes empty. Setting iCnt to the last index ends the loop after the first match. For
        ' example, A,B,C with aWord B becomes A,C,"".
        For iCnt = 0 To sLogWord.Count - 1
            If sLogWord(iCnt) = aWord Then
                For iCnt2 = iCnt + 1 To sLogWord.Count - 1
                    sLogWord(iCnt2 - 1) = sLogWord(iCnt2)
                Next iCnt2
                sLogWord(sLogWord.Count - 1) = ""
                iCnt = sLogWord.Count - 1
            End If
        Next iCnt
        ' Every entry then moves down one, dropping the last, and the word goes into slot 0, so
        ' A,C becomes B,A,C. A new word on a full list drops the tenth entry.
        For iCnt = sLogWord.Count - 1 To 1 Step -1
            sLogWord(iCnt) = sLogWord(iCnt - 1)
        Next iCnt
        sLogWord(0) = aWord
        For iCnt = 0 To sLogWord.Count - 1
            sWork = sWork & sLogWord(iCnt) & vbCrLf
        Next iCnt
        ' A failed write is ignored; the in-memory history and the combo box still update.
        Try
            File.WriteAllText(Form1.sGazDirSys & "単語検索履歴.txt", sWork)
        Catch ex As Exception

        End Try

        ComboBox1.Items.Clear()
        For iCnt = 0 To sLogWord.Count - 1
            ComboBox1.Items.Add(sLogWord(iCnt))
        Next iCnt
    End Sub

End Class
