<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4CodeWrt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form4CodeWrt))
        Me.ButtonGoDown = New System.Windows.Forms.Button
        Me.ButtonGoUp = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Focusキー操作なしToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FocusタブキーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FocusスペースキーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Focus上下キーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.上下キー設定_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonGoDown
        '
        Me.ButtonGoDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGoDown.Location = New System.Drawing.Point(240, 57)
        Me.ButtonGoDown.Name = "ButtonGoDown"
        Me.ButtonGoDown.Size = New System.Drawing.Size(42, 20)
        Me.ButtonGoDown.TabIndex = 4
        Me.ButtonGoDown.Text = "次"
        Me.ButtonGoDown.UseVisualStyleBackColor = True
        '
        'ButtonGoUp
        '
        Me.ButtonGoUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGoUp.Location = New System.Drawing.Point(240, 31)
        Me.ButtonGoUp.Name = "ButtonGoUp"
        Me.ButtonGoUp.Size = New System.Drawing.Size(42, 20)
        Me.ButtonGoUp.TabIndex = 3
        Me.ButtonGoUp.Text = "前"
        Me.ButtonGoUp.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 210)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(293, 24)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.上下キー設定_MenuItem, Me.ToolStripSeparator1, Me.HelpToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(69, 22)
        Me.ToolStripDropDownButton1.Text = "キー設定"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Focusキー操作なしToolStripMenuItem, Me.FocusタブキーToolStripMenuItem, Me.FocusスペースキーToolStripMenuItem, Me.Focus上下キーToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(292, 22)
        Me.ToolStripMenuItem1.Text = "リストへのフォーカス移動キー選択"
        '
        'Focusキー操作なしToolStripMenuItem
        '
        Me.Focusキー操作なしToolStripMenuItem.Checked = True
        Me.Focusキー操作なしToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Focusキー操作なしToolStripMenuItem.Name = "Focusキー操作なしToolStripMenuItem"
        Me.Focusキー操作なしToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.Focusキー操作なしToolStripMenuItem.Text = "(該当キーなし)"
        '
        'FocusタブキーToolStripMenuItem
        '
        Me.FocusタブキーToolStripMenuItem.Name = "FocusタブキーToolStripMenuItem"
        Me.FocusタブキーToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.FocusタブキーToolStripMenuItem.Text = "タブキー"
        '
        'FocusスペースキーToolStripMenuItem
        '
        Me.FocusスペースキーToolStripMenuItem.Name = "FocusスペースキーToolStripMenuItem"
        Me.FocusスペースキーToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.FocusスペースキーToolStripMenuItem.Text = "空白キー"
        '
        'Focus上下キーToolStripMenuItem
        '
        Me.Focus上下キーToolStripMenuItem.Name = "Focus上下キーToolStripMenuItem"
        Me.Focus上下キーToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.Focus上下キーToolStripMenuItem.Text = "上下キー"
        '
        '上下キー設定_MenuItem
        '
        Me.上下キー設定_MenuItem.Name = "上下キー設定_MenuItem"
        Me.上下キー設定_MenuItem.Size = New System.Drawing.Size(292, 22)
        Me.上下キー設定_MenuItem.Text = "上下キーで「前」「次」ボタン操作する"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(289, 6)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(292, 22)
        Me.HelpToolStripMenuItem.Text = "キー割当一覧"
        '
        'Form4CodeWrt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(293, 234)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonGoDown)
        Me.Controls.Add(Me.ButtonGoUp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form4CodeWrt"
        Me.Text = "コード入力"
        Me.TopMost = True
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonGoDown As System.Windows.Forms.Button
    Friend WithEvents ButtonGoUp As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents 上下キー設定_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Focusキー操作なしToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FocusタブキーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FocusスペースキーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Focus上下キーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
