''' <summary>
''' Options dialog that copies settings from its owning Form1 into controls on Load and back on OK.
''' Callers pick the start tab with Set_DialogOption_TabPage and then show the dialog with Form1 as
''' owner. Cancel closes without writing anything.
''' </summary>
Public Class DialogOption

    '--------------------------------------------------
    '最初に表示するタブ（範囲外、-1 は先頭のタブ）
    'ShowDialog の前に呼ぶ
    '--------------------------------------------------
    Public Sub Set_DialogOption_TabPage(ByVal i As Integer)
        ' For example, with 4 tabs, i = 5 or i = -1 both select tab 0.
        If i >= 0 And i < TabControl1.TabCount Then
            TabControl1.SelectedIndex = i
        Else
            TabControl1.SelectedIndex = 0
        End If
    End Sub

    '表示時に Form1 の設定を画面に写す
    Private Sub DialogOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Owner must be the Form1 that showed this dialog; otherwise the cast or the first member
        ' access fails.
        Dim f1 As Form1 = CType(Owner, Form1)

        '[フォーム]
        CheckBoxSaveSize.Checked = f1.bOptSaveSize
        CheckBoxFocusOnMouse.Checked = f1.bFocus_HoverChange
        TextBoxDirLstIn.Text = f1.sCntr_DirLstIn
        CheckBoxPdfCntr.Checked = f1.bCntr_PdfPageCntr
        ' An out-of-range stored index, or a NumericUpDown value outside its limits below, makes
        ' the setter throw.
        ComboBoxPdf2Page.SelectedIndex = f1.iCntr_PdfPageMode
        '[リスト]
        NumericUpDownHomePosition2.Value = f1.iList_DisplayCellPos
        ' The stored value is used directly as the combo index and is read back the same way on
        ' OK.
        ComboBoxTakuNext.SelectedIndex = f1.bList_TakuNext
        '[テキスト]
        NumericUpDownLimitN.Value = f1.iLimitHighLightN
        NumericUpDownLimitF.Value = f1.iLimitHighLightF
        CheckBoxCurAuto.Checked = f1.bAutoSelection
        CheckBoxTipDsp.Checked = f1.bOptTipDisp
        '[図面]
        CheckBoxChangeMDblClick.Checked = f1.bPicDubClick
    End Sub

    'OK：画面の設定を Form1 に戻す（config.xml へは終了時に保存される）
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim f1 As Form1 = CType(Owner, Form1)

        '[フォーム]
        f1.bOptSaveSize = CheckBoxSaveSize.Checked
        f1.bFocus_HoverChange = CheckBoxFocusOnMouse.Checked
        f1.sCntr_DirLstIn = TextBoxDirLstIn.Text
        f1.bCntr_PdfPageCntr = CheckBoxPdfCntr.Checked
        f1.iCntr_PdfPageMode = ComboBoxPdf2Page.SelectedIndex
        '[リスト]
        f1.iList_DisplayCellPos = CInt(NumericUpDownHomePosition2.Value)
        f1.bList_TakuNext = ComboBoxTakuNext.SelectedIndex
        '[テキスト]
        f1.iLimitHighLightN = CInt(NumericUpDownLimitN.Value)
        f1.iLimitHighLightF = CInt(NumericUpDownLimitF.Value)
        f1.bAutoSelection = CheckBoxCurAuto.Checked
        f1.bOptTipDisp = CheckBoxTipDsp.Checked
        '[図面]
        f1.bPicDubClick = CheckBoxChangeMDblClick.Checked

        ' DialogResult is set first so ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    'キャンセル：何も変えない
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonDirLstIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDirLstIn.Click
        Dim fbd As New FolderBrowserDialog

        fbd.Description = "リストファイルを開く時のフォルダを選択してください"
        ' The browser opens at the folder currently typed, and the text changes only on OK.
        fbd.SelectedPath = TextBoxDirLstIn.Text
        If fbd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            TextBoxDirLstIn.Text = fbd.SelectedPath
        End If
        fbd.Dispose()
    End Sub

End Class
