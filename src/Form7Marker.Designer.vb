<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form7Marker
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーに必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form7Marker))
        Me.DataGridView73 = New System.Windows.Forms.DataGridView
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.RichTextBox71 = New System.Windows.Forms.RichTextBox
        Me.ContextMenuStrip1_RichTextBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Btn_DelItem = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Btn_ChgSelection = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel_Default = New System.Windows.Forms.LinkLabel
        Me.LabelColor3 = New System.Windows.Forms.Label
        Me.LabelColor2 = New System.Windows.Forms.Label
        Me.LabelColor1 = New System.Windows.Forms.Label
        Me.Btn_Reg1 = New System.Windows.Forms.Button
        Me.ButtonEnd = New System.Windows.Forms.Button
        CType(Me.DataGridView73, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1_RichTextBox.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView73
        '
        Me.DataGridView73.AllowUserToAddRows = False
        Me.DataGridView73.AllowUserToResizeRows = False
        Me.DataGridView73.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView73.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column4, Me.Column5})
        Me.DataGridView73.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView73.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView73.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DataGridView73.Name = "DataGridView73"
        Me.DataGridView73.RowHeadersVisible = False
        Me.DataGridView73.RowTemplate.Height = 21
        Me.DataGridView73.Size = New System.Drawing.Size(258, 252)
        Me.DataGridView73.TabIndex = 0
        '
        'Column4
        '
        Me.Column4.HeaderText = "マーキング箇所"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 200
        '
        'Column5
        '
        Me.Column5.DropDownWidth = 3
        Me.Column5.HeaderText = "色"
        Me.Column5.Items.AddRange(New Object() {"色1", "色2", "色3"})
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.Width = 50
        '
        'RichTextBox71
        '
        Me.RichTextBox71.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox71.ContextMenuStrip = Me.ContextMenuStrip1_RichTextBox
        Me.RichTextBox71.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RichTextBox71.HideSelection = False
        Me.RichTextBox71.Location = New System.Drawing.Point(61, -1)
        Me.RichTextBox71.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RichTextBox71.Name = "RichTextBox71"
        Me.RichTextBox71.Size = New System.Drawing.Size(312, 253)
        Me.RichTextBox71.TabIndex = 12
        Me.RichTextBox71.Text = ""
        '
        'ContextMenuStrip1_RichTextBox
        '
        Me.ContextMenuStrip1_RichTextBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.貼り付けToolStripMenuItem, Me.削除ToolStripMenuItem})
        Me.ContextMenuStrip1_RichTextBox.Name = "ContextMenuStrip1_RichTextBox"
        Me.ContextMenuStrip1_RichTextBox.Size = New System.Drawing.Size(125, 48)
        '
        '貼り付けToolStripMenuItem
        '
        Me.貼り付けToolStripMenuItem.Name = "貼り付けToolStripMenuItem"
        Me.貼り付けToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.貼り付けToolStripMenuItem.Text = "貼り付け"
        '
        '削除ToolStripMenuItem
        '
        Me.削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        Me.削除ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.削除ToolStripMenuItem.Text = "削除"
        '
        'Btn_DelItem
        '
        Me.Btn_DelItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_DelItem.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_DelItem.Location = New System.Drawing.Point(76, 0)
        Me.Btn_DelItem.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Btn_DelItem.Name = "Btn_DelItem"
        Me.Btn_DelItem.Size = New System.Drawing.Size(67, 25)
        Me.Btn_DelItem.TabIndex = 18
        Me.Btn_DelItem.Text = "削除"
        Me.Btn_DelItem.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.SkyBlue
        Me.SplitContainer1.Location = New System.Drawing.Point(65, 2)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView73)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.RichTextBox71)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(633, 252)
        Me.SplitContainer1.SplitterDistance = 258
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 20
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Btn_ChgSelection)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(59, 252)
        Me.Panel2.TabIndex = 20
        '
        'Btn_ChgSelection
        '
        Me.Btn_ChgSelection.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_ChgSelection.Location = New System.Drawing.Point(4, 80)
        Me.Btn_ChgSelection.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Btn_ChgSelection.Name = "Btn_ChgSelection"
        Me.Btn_ChgSelection.Size = New System.Drawing.Size(49, 49)
        Me.Btn_ChgSelection.TabIndex = 19
        Me.Btn_ChgSelection.Text = "変更　←---"
        Me.Btn_ChgSelection.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.LinkLabel3)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.LinkLabel_Default)
        Me.Panel1.Controls.Add(Me.LabelColor3)
        Me.Panel1.Controls.Add(Me.Btn_DelItem)
        Me.Panel1.Controls.Add(Me.LabelColor2)
        Me.Panel1.Controls.Add(Me.LabelColor1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 260)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(711, 26)
        Me.Panel1.TabIndex = 21
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(249, 6)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(27, 11)
        Me.LinkLabel1.TabIndex = 25
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "設定"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(399, 6)
        Me.LinkLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(27, 11)
        Me.LinkLabel3.TabIndex = 27
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "設定"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(324, 6)
        Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(27, 11)
        Me.LinkLabel2.TabIndex = 26
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "設定"
        '
        'LinkLabel_Default
        '
        Me.LinkLabel_Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel_Default.AutoSize = True
        Me.LinkLabel_Default.Location = New System.Drawing.Point(452, 5)
        Me.LinkLabel_Default.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel_Default.Name = "LinkLabel_Default"
        Me.LinkLabel_Default.Size = New System.Drawing.Size(101, 12)
        Me.LinkLabel_Default.TabIndex = 24
        Me.LinkLabel_Default.TabStop = True
        Me.LinkLabel_Default.Text = "デフォルト色に戻す"
        '
        'LabelColor3
        '
        Me.LabelColor3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelColor3.AutoSize = True
        Me.LabelColor3.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelColor3.Location = New System.Drawing.Point(368, 5)
        Me.LabelColor3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelColor3.Name = "LabelColor3"
        Me.LabelColor3.Size = New System.Drawing.Size(25, 12)
        Me.LabelColor3.TabIndex = 23
        Me.LabelColor3.Text = "色3"
        '
        'LabelColor2
        '
        Me.LabelColor2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelColor2.AutoSize = True
        Me.LabelColor2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.LabelColor2.Location = New System.Drawing.Point(293, 5)
        Me.LabelColor2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelColor2.Name = "LabelColor2"
        Me.LabelColor2.Size = New System.Drawing.Size(25, 12)
        Me.LabelColor2.TabIndex = 22
        Me.LabelColor2.Text = "色2"
        '
        'LabelColor1
        '
        Me.LabelColor1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelColor1.AutoSize = True
        Me.LabelColor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.LabelColor1.Location = New System.Drawing.Point(219, 5)
        Me.LabelColor1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelColor1.Name = "LabelColor1"
        Me.LabelColor1.Size = New System.Drawing.Size(25, 12)
        Me.LabelColor1.TabIndex = 21
        Me.LabelColor1.Text = "色1"
        '
        'Btn_Reg1
        '
        Me.Btn_Reg1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Reg1.Location = New System.Drawing.Point(4, 82)
        Me.Btn_Reg1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Btn_Reg1.Name = "Btn_Reg1"
        Me.Btn_Reg1.Size = New System.Drawing.Size(53, 49)
        Me.Btn_Reg1.TabIndex = 2
        Me.Btn_Reg1.Text = "登録 ---→"
        Me.Btn_Reg1.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEnd.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ButtonEnd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonEnd.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ButtonEnd.Location = New System.Drawing.Point(4, 185)
        Me.ButtonEnd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(53, 28)
        Me.ButtonEnd.TabIndex = 22
        Me.ButtonEnd.Text = "閉じる"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'Form7Marker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 286)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.Btn_Reg1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form7Marker"
        Me.Text = "マーキング"
        Me.TopMost = True
        CType(Me.DataGridView73, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1_RichTextBox.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView73 As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_Reg1 As System.Windows.Forms.Button
    Friend WithEvents RichTextBox71 As System.Windows.Forms.RichTextBox
    Friend WithEvents Btn_DelItem As System.Windows.Forms.Button
    Friend WithEvents Btn_ChgSelection As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1_RichTextBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelColor3 As System.Windows.Forms.Label
    Friend WithEvents LabelColor2 As System.Windows.Forms.Label
    Friend WithEvents LabelColor1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel_Default As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
