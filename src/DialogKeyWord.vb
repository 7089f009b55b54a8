''' <summary>
''' Edits eight keyword highlights, each a word list with foreground and background colours, plus
''' one exclusion list, all held in Form1. The form reloads them from Form1 whenever it is shown or
''' activated, except while the colour picker is open. Colour buttons only change the sample labels,
''' and nothing reaches Form1 until OK. OK writes everything back, hides the form, restores the
''' saved unhighlighted text when a saved copy exists, then re-runs highlighting. Closing hides the
''' form instead of disposing it unless Form1 is exiting, so the same instance is reused.
''' </summary>
Public Class DialogKeyWord

    'ハイライト色の初期値（config.xml の既定値はここから作る: Form1.fSet_SetupDefaultData）
    '背景は薄い色で、検索の黄色・マーキング色・テキスト画面の灰色とは重ならないこと
    Public Shared ReadOnly Def_BColor() As Color = {Color.LightPink, Color.PaleGreen, Color.LightSkyBlue, Color.Orange, _
                                                    Color.Aquamarine, Color.Plum, Color.Khaki, Color.LightSalmon}
    ''' <summary>
    ''' Text colours pair by index with Def_BColor, so both arrays must keep the same eight-entry
    ''' length.
    ''' </summary>
    Public Shared ReadOnly Def_FColor() As Color = {Color.Black, Color.Black, Color.Black, Color.Black, _
                                                    Color.Black, Color.Black, Color.Black, Color.Black}

    ''' <summary>
    ''' Set during fColor_Choose so the Activated re-read skips; otherwise colour edits not yet
    ''' saved with OK would be replaced by Form1's values.
    ''' </summary>
    Private bColorDialog As Boolean     '色の設定画面を開いている間は再読込しない

    ''' <summary>
    ''' Index i here is keyword slot i in Form1, and fLabelColor must keep the same order.
    ''' </summary>
    Private Function fTextBoxKW() As TextBox()
        Return New TextBox() {TextBoxKW0, TextBoxKW1, TextBoxKW2, TextBoxKW3, TextBoxKW4, TextBoxKW5, TextBoxKW6, TextBoxKW7}
    End Function

    Private Function fLabelColor() As Label()
        Return New Label() {LabelColor0, LabelColor1, LabelColor2, LabelColor3, LabelColor4, LabelColor5, LabelColor6, LabelColor7}
    End Function

    '表示の度に Form1 の設定を読み直す（フィルタ検索語がキーワード8・除外に追加されていることがある）
    Private Sub DialogKeyWord_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            subKeyWord_Read()
        End If
    End Sub

    Private Sub DialogKeyWord_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bColorDialog = False Then
            subKeyWord_Read()
        End If
    End Sub

    ''' <summary>
    ''' Each label's ForeColor and BackColor preview its slot's colours. For exclusions only slot
    ''' 0's text is shown, and its colours are ignored.
    ''' </summary>
    Private Sub subKeyWord_Read()
        Dim sWord As String = ""
        Dim aFColor As Color
        Dim aBColor As Color
        Dim aText() As TextBox = fTextBoxKW()
        Dim aLabel() As Label = fLabelColor()

        For i As Integer = 0 To 7
            Form1.subKeyWord_Get(i, sWord, aFColor, aBColor)
            aText(i).Text = sWord
            aLabel(i).ForeColor = aFColor
            aLabel(i).BackColor = aBColor
        Next
        '除外は1つだけ編集する（Erase1 は読込時に Erase0 へ結合済み）
        Form1.subKeyErase_Get(0, sWord, aFColor, aBColor)
        TextBoxKE0.Text = sWord
    End Sub

    Private Sub ButtonBColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ButtonBColor0.Click, ButtonBColor1.Click, ButtonBColor2.Click, ButtonBColor3.Click, _
                ButtonBColor4.Click, ButtonBColor5.Click, ButtonBColor6.Click, ButtonBColor7.Click
        ' The button's Tag must hold its slot number 0 to 7; CInt converts it to index the label
        ' array.
        Dim aLabel As Label = fLabelColor()(CInt(sender.Tag))
        aLabel.BackColor = fColor_Choose(aLabel.BackColor)
    End Sub

    Private Sub ButtonFColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ButtonFColor0.Click, ButtonFColor1.Click, ButtonFColor2.Click, ButtonFColor3.Click, _
                ButtonFColor4.Click, ButtonFColor5.Click, ButtonFColor6.Click, ButtonFColor7.Click
        Dim aLabel As Label = fLabelColor()(CInt(sender.Tag))
        aLabel.ForeColor = fColor_Choose(aLabel.ForeColor)
    End Sub

    '色の設定画面で選んだ色（キャンセルなら元の色）
    Private Function fColor_Choose(ByVal aColor As Color) As Color
        ' The flag stays set for the whole modal picker so any activation in between skips the
        ' reload.
        bColorDialog = True
        ColorDialog1.Color = aColor
        ' On Cancel the colour passed in comes back unchanged, so the label keeps its colour.
        If ColorDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            aColor = ColorDialog1.Color
        End If
        bColorDialog = False
        Return aColor
    End Function

    'OK : 設定して、表示中の公報のハイライトをやり直す
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim aText() As TextBox = fTextBoxKW()
        Dim aLabel() As Label = fLabelColor()

        For i As Integer = 0 To 7
            Form1.subKeyWord_Set(i, aText(i).Text, aLabel(i).ForeColor, aLabel(i).BackColor)
        Next
        Form1.subKeyErase_Set(0, TextBoxKE0.Text)
        ' Slot 1 is emptied because the slot 0 text edited here already carries its words.
        Form1.subKeyErase_Set(1, "")
        Me.Hide()

        '現在の最新状態に戻す
        If Form1.sRich1_Colored_Orginal <> "" Then
            ' Restoring the saved RTF strips the old highlights before the new keywords are
            ' applied. Only the first saved copy is tested for empty.
            Form1.RichTextBox1.Rtf = Form1.sRich1_Colored_Orginal
            Form1.RichTextBox2.Rtf = Form1.sRich2_Colored_Orginal
            Form1.RichTextBox3.Rtf = Form1.sRich3_Colored_Orginal
        End If
        ' Order matters: highlighting is reset, keywords are applied, then the find state is
        ' reset.
        Form1.subFindWord_HighLightInit()
        Form1.subKeyWord_HighLight()
        Form1.subFindWord_Reset()
    End Sub

    '閉じる : 設定せずに隠す
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Hide()
    End Sub

    Private Sub DialogKeyWord_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '終了時以外は破棄せずに隠す（既定のインスタンスを使い続ける）
        If Form1.iMainMode1 <> Form1.STATE90_Exit Then
            ' Cancelling keeps the instance alive so later shows reuse it and its loaded settings.
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
