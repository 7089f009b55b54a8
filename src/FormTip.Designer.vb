<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTip
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTip))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.広ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.小ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.中ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDwSplit = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Itemカッコ = New System.Windows.Forms.ToolStripMenuItem()
        Me.Itemセミコロン = New System.Windows.Forms.ToolStripMenuItem()
        Me.Itemコロン = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item句読点 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ここは計画中ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip_MouseRightButton = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Copy_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Itemハイフン = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip_MouseRightButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripDropDownButton1, Me.ToolStripDropDwSplit, Me.ToolStripDropDownButton3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 238)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(680, 24)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "コピー"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 19)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.広ToolStripMenuItem, Me.小ToolStripMenuItem, Me.中ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripDropDownButton1.Text = "行間"
        '
        '広ToolStripMenuItem
        '
        Me.広ToolStripMenuItem.Name = "広ToolStripMenuItem"
        Me.広ToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.広ToolStripMenuItem.Text = "広"
        '
        '小ToolStripMenuItem
        '
        Me.小ToolStripMenuItem.Name = "小ToolStripMenuItem"
        Me.小ToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.小ToolStripMenuItem.Text = "中"
        '
        '中ToolStripMenuItem
        '
        Me.中ToolStripMenuItem.Name = "中ToolStripMenuItem"
        Me.中ToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.中ToolStripMenuItem.Text = "狭"
        '
        'ToolStripDropDwSplit
        '
        Me.ToolStripDropDwSplit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDwSplit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Item句読点, Me.Itemセミコロン, Me.Itemコロン, Me.Itemカッコ, Me.Itemハイフン})
        Me.ToolStripDropDwSplit.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripDropDwSplit.Name = "ToolStripDropDwSplit"
        Me.ToolStripDropDwSplit.Size = New System.Drawing.Size(105, 22)
        Me.ToolStripDropDwSplit.Text = "区切り文字設定"
        '
        'Itemカッコ
        '
        Me.Itemカッコ.Name = "Itemカッコ"
        Me.Itemカッコ.Size = New System.Drawing.Size(152, 22)
        Me.Itemカッコ.Text = "カッコ [ ]"
        '
        'Itemセミコロン
        '
        Me.Itemセミコロン.Name = "Itemセミコロン"
        Me.Itemセミコロン.Size = New System.Drawing.Size(152, 22)
        Me.Itemセミコロン.Text = "セミコロン ;"
        '
        'Itemコロン
        '
        Me.Itemコロン.Name = "Itemコロン"
        Me.Itemコロン.Size = New System.Drawing.Size(152, 22)
        Me.Itemコロン.Text = "コロン :"
        '
        'Item句読点
        '
        Me.Item句読点.Checked = True
        Me.Item句読点.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Item句読点.Name = "Item句読点"
        Me.Item句読点.Size = New System.Drawing.Size(152, 22)
        Me.Item句読点.Text = "句読点 、"
        Me.Item句読点.Visible = False
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem4, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ここは計画中ToolStripMenuItem})
        Me.ToolStripDropDownButton3.Image = CType(resources.GetObject("ToolStripDropDownButton3.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Size = New System.Drawing.Size(105, 22)
        Me.ToolStripDropDownButton3.Text = "フォントサイズ"
        Me.ToolStripDropDownButton3.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem1.Text = "16"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem4.Text = "12"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem2.Text = "11"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem3.Text = "9"
        '
        'ここは計画中ToolStripMenuItem
        '
        Me.ここは計画中ToolStripMenuItem.Name = "ここは計画中ToolStripMenuItem"
        Me.ここは計画中ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.ここは計画中ToolStripMenuItem.Text = "※ここは計画中"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.ContextMenuStrip = Me.ContextMenuStrip_MouseRightButton
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(680, 234)
        Me.RichTextBox1.TabIndex = 2
        Me.RichTextBox1.Text = ""
        '
        'ContextMenuStrip_MouseRightButton
        '
        Me.ContextMenuStrip_MouseRightButton.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem})
        Me.ContextMenuStrip_MouseRightButton.Name = "ContextMenuStrip_MouseRightButton"
        Me.ContextMenuStrip_MouseRightButton.Size = New System.Drawing.Size(113, 26)
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.TestToolStripMenuItem.Text = "コピー"
        '
        'Copy_ToolStripMenuItem
        '
        Me.Copy_ToolStripMenuItem.Name = "Copy_ToolStripMenuItem"
        Me.Copy_ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Copy_ToolStripMenuItem.Text = "コピー"
        '
        'Itemハイフン
        '
        Me.Itemハイフン.Name = "Itemハイフン"
        Me.Itemハイフン.Size = New System.Drawing.Size(210, 22)
        Me.Itemハイフン.Text = "ハイフン/マイナス　‐ －"
        '
        'FormTip
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(680, 262)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.Name = "FormTip"
        Me.ShowIcon = False
        Me.TopMost = True
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip_MouseRightButton.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents 広ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 小ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 中ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_MouseRightButton As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Copy_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ここは計画中ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDwSplit As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Itemカッコ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Itemセミコロン As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Itemコロン As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Item句読点 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Itemハイフン As System.Windows.Forms.ToolStripMenuItem
End Class
