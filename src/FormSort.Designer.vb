<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSort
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxKey1 = New System.Windows.Forms.ComboBox
        Me.ComboBoxKey2 = New System.Windows.Forms.ComboBox
        Me.ComboBoxKey3 = New System.Windows.Forms.ComboBox
        Me.ComboBoxDir1 = New System.Windows.Forms.ComboBox
        Me.ComboBoxDir2 = New System.Windows.Forms.ComboBox
        Me.ComboBoxDir3 = New System.Windows.Forms.ComboBox
        Me.ButtonSort = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "第1キー"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "第2キー"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "第3キー"
        '
        'ComboBoxKey1
        '
        Me.ComboBoxKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKey1.FormattingEnabled = True
        Me.ComboBoxKey1.Location = New System.Drawing.Point(70, 12)
        Me.ComboBoxKey1.Name = "ComboBoxKey1"
        Me.ComboBoxKey1.Size = New System.Drawing.Size(160, 20)
        Me.ComboBoxKey1.TabIndex = 1
        '
        'ComboBoxKey2
        '
        Me.ComboBoxKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKey2.FormattingEnabled = True
        Me.ComboBoxKey2.Location = New System.Drawing.Point(70, 40)
        Me.ComboBoxKey2.Name = "ComboBoxKey2"
        Me.ComboBoxKey2.Size = New System.Drawing.Size(160, 20)
        Me.ComboBoxKey2.TabIndex = 4
        '
        'ComboBoxKey3
        '
        Me.ComboBoxKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKey3.FormattingEnabled = True
        Me.ComboBoxKey3.Location = New System.Drawing.Point(70, 68)
        Me.ComboBoxKey3.Name = "ComboBoxKey3"
        Me.ComboBoxKey3.Size = New System.Drawing.Size(160, 20)
        Me.ComboBoxKey3.TabIndex = 7
        '
        'ComboBoxDir1
        '
        Me.ComboBoxDir1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDir1.FormattingEnabled = True
        Me.ComboBoxDir1.Items.AddRange(New Object() {"昇順", "降順"})
        Me.ComboBoxDir1.Location = New System.Drawing.Point(240, 12)
        Me.ComboBoxDir1.Name = "ComboBoxDir1"
        Me.ComboBoxDir1.Size = New System.Drawing.Size(64, 20)
        Me.ComboBoxDir1.TabIndex = 2
        '
        'ComboBoxDir2
        '
        Me.ComboBoxDir2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDir2.FormattingEnabled = True
        Me.ComboBoxDir2.Items.AddRange(New Object() {"昇順", "降順"})
        Me.ComboBoxDir2.Location = New System.Drawing.Point(240, 40)
        Me.ComboBoxDir2.Name = "ComboBoxDir2"
        Me.ComboBoxDir2.Size = New System.Drawing.Size(64, 20)
        Me.ComboBoxDir2.TabIndex = 5
        '
        'ComboBoxDir3
        '
        Me.ComboBoxDir3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDir3.FormattingEnabled = True
        Me.ComboBoxDir3.Items.AddRange(New Object() {"昇順", "降順"})
        Me.ComboBoxDir3.Location = New System.Drawing.Point(240, 68)
        Me.ComboBoxDir3.Name = "ComboBoxDir3"
        Me.ComboBoxDir3.Size = New System.Drawing.Size(64, 20)
        Me.ComboBoxDir3.TabIndex = 8
        '
        'ButtonSort
        '
        Me.ButtonSort.Location = New System.Drawing.Point(148, 100)
        Me.ButtonSort.Name = "ButtonSort"
        Me.ButtonSort.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSort.TabIndex = 9
        Me.ButtonSort.Text = "並び替え"
        Me.ButtonSort.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(229, 100)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 10
        Me.ButtonClose.Text = "閉じる"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormSort
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(316, 135)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonSort)
        Me.Controls.Add(Me.ComboBoxDir3)
        Me.Controls.Add(Me.ComboBoxDir2)
        Me.Controls.Add(Me.ComboBoxDir1)
        Me.Controls.Add(Me.ComboBoxKey3)
        Me.Controls.Add(Me.ComboBoxKey2)
        Me.Controls.Add(Me.ComboBoxKey1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSort"
        Me.Text = "複数キーソート"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxKey1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxKey2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxKey3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDir1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDir2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDir3 As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSort As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
