Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuA_印刷一括Pdf出力_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_3Row As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_5Row As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ThumCount_Auto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonSort As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuP_TiffViewer_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_上書保存_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents LabelDoingThread As System.Windows.Forms.Label
    Friend WithEvents LabelDoingHLight As System.Windows.Forms.Label
    Friend WithEvents MenuA_中止ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBoxWorkHLight As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBoxHLightOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents TextBoxMemo As System.Windows.Forms.TextBox
    Friend WithEvents オプションToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBoxHLightMode As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuPatNo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuEmpty As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TimerMouse As System.Windows.Forms.Timer
    Friend WithEvents ToolTip_Button As System.Windows.Forms.ToolTip
    Friend WithEvents PopMenuRowHead1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox_Focus As System.Windows.Forms.PictureBox

    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MenuA_ビュワー用CSV保存_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_オプションToolStripMenuItem1b As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_バージョン_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_オプションToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenu_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents No列振り直しToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidePic_SizeRd3_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidePic_SizeRd2_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidePic_SizeRd1_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidePic_SizeRd4_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuCell As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents テスト用ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PopMenuColHeader As System.Windows.Forms.ContextMenuStrip
End Class
