' Handlers for a tip window whose RichTextBox1 text can be split into lines after colons,
' brackets, semicolons and hyphens. It also offers a line-spacing picker and a copy command. Each
' split toggle rewrites the text, records its state in a Form1 flag, and then calls
' Form1.subTxt_Tip_LineSpace with the stored Form1.iTipLineSpace, so spacing is reapplied after
' every rewrite. State is shared only through Form1's members, and disposal clears Form1's created
' and shown flags.
Option Explicit On


Public Class FormTip

    ''' <summary>
    ''' Both flags are cleared so that Form1 no longer counts this window as created or shown once
    ''' it is gone.
    ''' </summary>
    Private Sub FormTextbox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Form1.bToolTipCreated = False
        Form1.bToolTipShown = False
    End Sub


    Private Sub ToolStripDropDownButton1_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton1.DropDownItemClicked
        Dim strFrom As String = e.ClickedItem.Text
        Dim iTipLineSpace As Integer

        ' Maps the menu text to a spacing level: 広 gives 2, 中 gives 1, and 狭 or any other text
        ' gives 0. For example, clicking 中 applies level 1 and stores 1.
        Select Case strFrom
            Case "広"
                iTipLineSpace = 2
            Case "中"
                iTipLineSpace = 1
            Case "狭"
                iTipLineSpace = 0
            Case Else
                iTipLineSpace = 0
        End Select
        Form1.subTxt_Tip_LineSpace(iTipLineSpace)

        ' The split toggles reapply Form1.iTipLineSpace after each rewrite, so storing it here
        ' keeps later rewrites at the chosen spacing.
        Form1.iTipLineSpace = iTipLineSpace

    End Sub

    Private Sub ToolStripDropDownButton3_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton3.DropDownItemClicked
        Dim strFrom As String = e.ClickedItem.Text
        Dim _iFontSize As Integer

        ' Maps "9" to 2, "11" to 1, and "12" or any other text to 0.
        Select Case strFrom
            Case "9"
                _iFontSize = 2
            Case "11"
                _iFontSize = 1
            Case "12"
                _iFontSize = 0
            Case Else
                _iFontSize = 0
        End Select

    End Sub



    Private Sub Copy_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copy_ToolStripMenuItem.Click, TestToolStripMenuItem.Click
        ' Bound to two menu items. It copies only a non-empty selection; otherwise a modal message
        ' asks the user to select text first.
        If RichTextBox1.SelectionLength > 0 Then
            RichTextBox1.Copy()
        Else
            Dim msg As String
            msg = "コピーする文字列を選択してください"
            MsgBox(msg, MsgBoxStyle.ApplicationModal)
        End If

    End Sub

    Private Sub コロンToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Itemコロン.Click
        ' The checked state means breaks are currently inserted. Insertion adds CRLF, but
        ' RichTextBox keeps breaks as LF in Text, so removal matches the mark followed by vbLf.
        ' For example, "a：b" becomes "a：" + break + "b" and then returns to "a：b". Any break that
        ' already followed a colon is removed as well.
        If Itemコロン.Checked = True Then
            Itemコロン.Checked = False
            RichTextBox1.Text = RichTextBox1.Text.Replace("：" & vbLf, "：")
            RichTextBox1.Text = RichTextBox1.Text.Replace(":" & vbLf, ":")
            Form1.bTipSplitColon = False
        Else
            Itemコロン.Checked = True
            'メニューにて改行を入れる場合、CRLFでないと行間が狭くなる
            RichTextBox1.Text = RichTextBox1.Text.Replace("：", "：" & vbCrLf)
            RichTextBox1.Text = RichTextBox1.Text.Replace(":", ":" & vbCrLf)
            Form1.bTipSplitColon = True
        End If

        ' Assigning Text drops the paragraph formatting, so the stored spacing must be applied
        ' again after either branch.
        Form1.subTxt_Tip_LineSpace(Form1.iTipLineSpace)        'link Form1
    End Sub

    ''' <summary>
    ''' Works like the colon toggle, but on full-width and half-width opening and closing square
    ''' brackets, with a break after each bracket.
    ''' </summary>
    Private Sub カッコToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Itemカッコ.Click
        If Itemカッコ.Checked = True Then
            Itemカッコ.Checked = False
            '日本語用全角カッコ
            RichTextBox1.Text = RichTextBox1.Text.Replace("［" & vbLf, "［")
            '必要？
            RichTextBox1.Text = RichTextBox1.Text.Replace("[" & vbLf, "[")
            '日本語用全角カッコ
            RichTextBox1.Text = RichTextBox1.Text.Replace("］" & vbLf, "］")
            '必要？
            RichTextBox1.Text = RichTextBox1.Text.Replace("]" & vbLf, "]")
            Form1.bTipSplitKakko = False
        Else
            Itemカッコ.Checked = True
            '日本語用全角カッコ
            'メニューにて改行を入れる場合、CRLFでないと行間が狭くなる
            RichTextBox1.Text = RichTextBox1.Text.Replace("［", "［" & vbCrLf)
            '必要？
            RichTextBox1.Text = RichTextBox1.Text.Replace("[", "[" & vbCrLf)
            '日本語用全角カッコ
            RichTextBox1.Text = RichTextBox1.Text.Replace("］", "］" & vbCrLf)
            '必要？
            RichTextBox1.Text = RichTextBox1.Text.Replace("]", "]" & vbCrLf)
            Form1.bTipSplitKakko = True
        End If

        Form1.subTxt_Tip_LineSpace(Form1.iTipLineSpace)        'link Form1
    End Sub

    ''' <summary>
    ''' Works like the colon toggle for full-width and half-width semicolons.
    ''' </summary>
    Private Sub セミコロンToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Itemセミコロン.Click
        If Itemセミコロン.Checked = True Then
            Itemセミコロン.Checked = False
            '日本語用全角セミコロン
            RichTextBox1.Text = RichTextBox1.Text.Replace("；" & vbLf, "；")
            '半角セミコロン(必要？)
            RichTextBox1.Text = RichTextBox1.Text.Replace(";" & vbLf, ";")
            Form1.bTipSplitSemiC = False
        Else
            Itemセミコロン.Checked = True
            '日本語用全角セミコロン
            'メニューにて改行を入れる場合、CRLFでないと行間が狭くなる
            RichTextBox1.Text = RichTextBox1.Text.Replace("；", "；" & vbCrLf)
            '半角セミコロン(必要？)
            RichTextBox1.Text = RichTextBox1.Text.Replace(";", ";" & vbCrLf)
            Form1.bTipSplitSemiC = True
        End If
        Form1.subTxt_Tip_LineSpace(Form1.iTipLineSpace)        'link Form1
    End Sub

    ''' <summary>
    ''' Works like the colon toggle for three hyphen characters. Each of them is handled by its own
    ''' Replace call, in both directions.
    ''' </summary>
    Private Sub ハイフンToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Itemハイフン.Click
        If Itemハイフン.Checked = True Then
            Itemハイフン.Checked = False
            '日本語テキスト中使われるハイフン
            RichTextBox1.Text = RichTextBox1.Text.Replace("‐" & vbLf, "‐")
            '日本語テキスト中使われるハイフン
            RichTextBox1.Text = RichTextBox1.Text.Replace("－" & vbLf, "－")
            '英語
            RichTextBox1.Text = RichTextBox1.Text.Replace("-" & vbLf, "-")
            Form1.bTipSplitHyphn = False
        Else
            Itemハイフン.Checked = True
            '日本語テキスト中使われるハイフン
            'メニューにて改行を入れる場合、CRLFでないと行間が狭くなる
            RichTextBox1.Text = RichTextBox1.Text.Replace("‐", "‐" & vbCrLf)
            '日本語テキスト中使われるハイフン
            RichTextBox1.Text = RichTextBox1.Text.Replace("－", "－" & vbCrLf)
            '英語
            RichTextBox1.Text = RichTextBox1.Text.Replace("-", "-" & vbCrLf)
            Form1.bTipSplitHyphn = True
        End If
        Form1.subTxt_Tip_LineSpace(Form1.iTipLineSpace)        'link Form1
    End Sub
End Class
