Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents リストToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_保存データ読込_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonDataAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDirMove As System.Windows.Forms.Button
    Friend WithEvents ButtonReadList As System.Windows.Forms.Button
    Friend WithEvents ButtonFilter As System.Windows.Forms.Button
    Friend WithEvents ButtonCodeTable As System.Windows.Forms.Button
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_表示項目設定_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_コード入力_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_フィルタ設定_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1Text As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDirRoot As System.Windows.Forms.TextBox
    Friend WithEvents MenuA_自動保存設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonPrintOne As System.Windows.Forms.Button
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonItemCol As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ContextMenuPic As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuP_RotR_StripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuP_RotL_StripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuP_CopyToBoard_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuP_SaveJpg_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイルの大きさToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Thum_SizeL_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
