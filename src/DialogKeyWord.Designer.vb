<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogKeyWord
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
        Me.components = New System.ComponentModel.Container
        Me.LabelKW0 = New System.Windows.Forms.Label
        Me.TextBoxKW0 = New System.Windows.Forms.TextBox
        Me.LabelColor0 = New System.Windows.Forms.Label
        Me.ButtonBColor0 = New System.Windows.Forms.Button
        Me.ButtonFColor0 = New System.Windows.Forms.Button
        Me.LabelKW1 = New System.Windows.Forms.Label
        Me.TextBoxKW1 = New System.Windows.Forms.TextBox
        Me.LabelColor1 = New System.Windows.Forms.Label
        Me.ButtonBColor1 = New System.Windows.Forms.Button
        Me.ButtonFColor1 = New System.Windows.Forms.Button
        Me.LabelKW2 = New System.Windows.Forms.Label
        Me.TextBoxKW2 = New System.Windows.Forms.TextBox
        Me.LabelColor2 = New System.Windows.Forms.Label
        Me.ButtonBColor2 = New System.Windows.Forms.Button
        Me.ButtonFColor2 = New System.Windows.Forms.Button
        Me.LabelKW3 = New System.Windows.Forms.Label
        Me.TextBoxKW3 = New System.Windows.Forms.TextBox
        Me.LabelColor3 = New System.Windows.Forms.Label
        Me.ButtonBColor3 = New System.Windows.Forms.Button
        Me.ButtonFColor3 = New System.Windows.Forms.Button
        Me.LabelKW4 = New System.Windows.Forms.Label
        Me.TextBoxKW4 = New System.Windows.Forms.TextBox
        Me.LabelColor4 = New System.Windows.Forms.Label
        Me.ButtonBColor4 = New System.Windows.Forms.Button
        Me.ButtonFColor4 = New System.Windows.Forms.Button
        Me.LabelKW5 = New System.Windows.Forms.Label
        Me.TextBoxKW5 = New System.Windows.Forms.TextBox
        Me.LabelColor5 = New System.Windows.Forms.Label
        Me.ButtonBColor5 = New System.Windows.Forms.Button
        Me.ButtonFColor5 = New System.Windows.Forms.Button
        Me.LabelKW6 = New System.Windows.Forms.Label
        Me.TextBoxKW6 = New System.Windows.Forms.TextBox
        Me.LabelColor6 = New System.Windows.Forms.Label
        Me.ButtonBColor6 = New System.Windows.Forms.Button
        Me.ButtonFColor6 = New System.Windows.Forms.Button
        Me.LabelKW7 = New System.Windows.Forms.Label
        Me.TextBoxKW7 = New System.Windows.Forms.TextBox
        Me.LabelColor7 = New System.Windows.Forms.Label
        Me.ButtonBColor7 = New System.Windows.Forms.Button
        Me.ButtonFColor7 = New System.Windows.Forms.Button
        Me.LabelKE0 = New System.Windows.Forms.Label
        Me.TextBoxKE0 = New System.Windows.Forms.TextBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        'LabelKW0
        '
        Me.LabelKW0.AutoSize = True
        Me.LabelKW0.Location = New System.Drawing.Point(12, 12)
        Me.LabelKW0.Name = "LabelKW0"
        Me.LabelKW0.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW0.TabIndex = 0
        Me.LabelKW0.Text = "キーワード1"
        '
        'TextBoxKW0
        '
        Me.TextBoxKW0.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW0.Location = New System.Drawing.Point(12, 28)
        Me.TextBoxKW0.Multiline = True
        Me.TextBoxKW0.Name = "TextBoxKW0"
        Me.TextBoxKW0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW0.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW0.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxKW0, "１行に１語。番号の小さいキーワードが優先されます")
        '
        'LabelColor0
        '
        Me.LabelColor0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor0.Location = New System.Drawing.Point(12, 140)
        Me.LabelColor0.Name = "LabelColor0"
        Me.LabelColor0.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor0.TabIndex = 2
        Me.LabelColor0.Text = "見本"
        Me.LabelColor0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor0
        '
        Me.ButtonBColor0.Location = New System.Drawing.Point(63, 140)
        Me.ButtonBColor0.Name = "ButtonBColor0"
        Me.ButtonBColor0.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor0.TabIndex = 3
        Me.ButtonBColor0.Tag = "0"
        Me.ButtonBColor0.Text = "背景色"
        Me.ButtonBColor0.UseVisualStyleBackColor = True
        '
        'ButtonFColor0
        '
        Me.ButtonFColor0.Location = New System.Drawing.Point(114, 140)
        Me.ButtonFColor0.Name = "ButtonFColor0"
        Me.ButtonFColor0.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor0.TabIndex = 4
        Me.ButtonFColor0.Tag = "0"
        Me.ButtonFColor0.Text = "文字色"
        Me.ButtonFColor0.UseVisualStyleBackColor = True
        '
        'LabelKW1
        '
        Me.LabelKW1.AutoSize = True
        Me.LabelKW1.Location = New System.Drawing.Point(170, 12)
        Me.LabelKW1.Name = "LabelKW1"
        Me.LabelKW1.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW1.TabIndex = 5
        Me.LabelKW1.Text = "キーワード2"
        '
        'TextBoxKW1
        '
        Me.TextBoxKW1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW1.Location = New System.Drawing.Point(170, 28)
        Me.TextBoxKW1.Multiline = True
        Me.TextBoxKW1.Name = "TextBoxKW1"
        Me.TextBoxKW1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW1.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW1.TabIndex = 6
        '
        'LabelColor1
        '
        Me.LabelColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor1.Location = New System.Drawing.Point(170, 140)
        Me.LabelColor1.Name = "LabelColor1"
        Me.LabelColor1.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor1.TabIndex = 7
        Me.LabelColor1.Text = "見本"
        Me.LabelColor1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor1
        '
        Me.ButtonBColor1.Location = New System.Drawing.Point(221, 140)
        Me.ButtonBColor1.Name = "ButtonBColor1"
        Me.ButtonBColor1.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor1.TabIndex = 8
        Me.ButtonBColor1.Tag = "1"
        Me.ButtonBColor1.Text = "背景色"
        Me.ButtonBColor1.UseVisualStyleBackColor = True
        '
        'ButtonFColor1
        '
        Me.ButtonFColor1.Location = New System.Drawing.Point(272, 140)
        Me.ButtonFColor1.Name = "ButtonFColor1"
        Me.ButtonFColor1.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor1.TabIndex = 9
        Me.ButtonFColor1.Tag = "1"
        Me.ButtonFColor1.Text = "文字色"
        Me.ButtonFColor1.UseVisualStyleBackColor = True
        '
        'LabelKW2
        '
        Me.LabelKW2.AutoSize = True
        Me.LabelKW2.Location = New System.Drawing.Point(328, 12)
        Me.LabelKW2.Name = "LabelKW2"
        Me.LabelKW2.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW2.TabIndex = 10
        Me.LabelKW2.Text = "キーワード3"
        '
        'TextBoxKW2
        '
        Me.TextBoxKW2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW2.Location = New System.Drawing.Point(328, 28)
        Me.TextBoxKW2.Multiline = True
        Me.TextBoxKW2.Name = "TextBoxKW2"
        Me.TextBoxKW2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW2.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW2.TabIndex = 11
        '
        'LabelColor2
        '
        Me.LabelColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor2.Location = New System.Drawing.Point(328, 140)
        Me.LabelColor2.Name = "LabelColor2"
        Me.LabelColor2.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor2.TabIndex = 12
        Me.LabelColor2.Text = "見本"
        Me.LabelColor2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor2
        '
        Me.ButtonBColor2.Location = New System.Drawing.Point(379, 140)
        Me.ButtonBColor2.Name = "ButtonBColor2"
        Me.ButtonBColor2.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor2.TabIndex = 13
        Me.ButtonBColor2.Tag = "2"
        Me.ButtonBColor2.Text = "背景色"
        Me.ButtonBColor2.UseVisualStyleBackColor = True
        '
        'ButtonFColor2
        '
        Me.ButtonFColor2.Location = New System.Drawing.Point(430, 140)
        Me.ButtonFColor2.Name = "ButtonFColor2"
        Me.ButtonFColor2.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor2.TabIndex = 14
        Me.ButtonFColor2.Tag = "2"
        Me.ButtonFColor2.Text = "文字色"
        Me.ButtonFColor2.UseVisualStyleBackColor = True
        '
        'LabelKW3
        '
        Me.LabelKW3.AutoSize = True
        Me.LabelKW3.Location = New System.Drawing.Point(486, 12)
        Me.LabelKW3.Name = "LabelKW3"
        Me.LabelKW3.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW3.TabIndex = 15
        Me.LabelKW3.Text = "キーワード4"
        '
        'TextBoxKW3
        '
        Me.TextBoxKW3.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW3.Location = New System.Drawing.Point(486, 28)
        Me.TextBoxKW3.Multiline = True
        Me.TextBoxKW3.Name = "TextBoxKW3"
        Me.TextBoxKW3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW3.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW3.TabIndex = 16
        '
        'LabelColor3
        '
        Me.LabelColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor3.Location = New System.Drawing.Point(486, 140)
        Me.LabelColor3.Name = "LabelColor3"
        Me.LabelColor3.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor3.TabIndex = 17
        Me.LabelColor3.Text = "見本"
        Me.LabelColor3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor3
        '
        Me.ButtonBColor3.Location = New System.Drawing.Point(537, 140)
        Me.ButtonBColor3.Name = "ButtonBColor3"
        Me.ButtonBColor3.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor3.TabIndex = 18
        Me.ButtonBColor3.Tag = "3"
        Me.ButtonBColor3.Text = "背景色"
        Me.ButtonBColor3.UseVisualStyleBackColor = True
        '
        'ButtonFColor3
        '
        Me.ButtonFColor3.Location = New System.Drawing.Point(588, 140)
        Me.ButtonFColor3.Name = "ButtonFColor3"
        Me.ButtonFColor3.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor3.TabIndex = 19
        Me.ButtonFColor3.Tag = "3"
        Me.ButtonFColor3.Text = "文字色"
        Me.ButtonFColor3.UseVisualStyleBackColor = True
        '
        'LabelKW4
        '
        Me.LabelKW4.AutoSize = True
        Me.LabelKW4.Location = New System.Drawing.Point(12, 176)
        Me.LabelKW4.Name = "LabelKW4"
        Me.LabelKW4.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW4.TabIndex = 20
        Me.LabelKW4.Text = "キーワード5"
        '
        'TextBoxKW4
        '
        Me.TextBoxKW4.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW4.Location = New System.Drawing.Point(12, 192)
        Me.TextBoxKW4.Multiline = True
        Me.TextBoxKW4.Name = "TextBoxKW4"
        Me.TextBoxKW4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW4.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW4.TabIndex = 21
        '
        'LabelColor4
        '
        Me.LabelColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor4.Location = New System.Drawing.Point(12, 304)
        Me.LabelColor4.Name = "LabelColor4"
        Me.LabelColor4.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor4.TabIndex = 22
        Me.LabelColor4.Text = "見本"
        Me.LabelColor4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor4
        '
        Me.ButtonBColor4.Location = New System.Drawing.Point(63, 304)
        Me.ButtonBColor4.Name = "ButtonBColor4"
        Me.ButtonBColor4.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor4.TabIndex = 23
        Me.ButtonBColor4.Tag = "4"
        Me.ButtonBColor4.Text = "背景色"
        Me.ButtonBColor4.UseVisualStyleBackColor = True
        '
        'ButtonFColor4
        '
        Me.ButtonFColor4.Location = New System.Drawing.Point(114, 304)
        Me.ButtonFColor4.Name = "ButtonFColor4"
        Me.ButtonFColor4.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor4.TabIndex = 24
        Me.ButtonFColor4.Tag = "4"
        Me.ButtonFColor4.Text = "文字色"
        Me.ButtonFColor4.UseVisualStyleBackColor = True
        '
        'LabelKW5
        '
        Me.LabelKW5.AutoSize = True
        Me.LabelKW5.Location = New System.Drawing.Point(170, 176)
        Me.LabelKW5.Name = "LabelKW5"
        Me.LabelKW5.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW5.TabIndex = 25
        Me.LabelKW5.Text = "キーワード6"
        '
        'TextBoxKW5
        '
        Me.TextBoxKW5.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW5.Location = New System.Drawing.Point(170, 192)
        Me.TextBoxKW5.Multiline = True
        Me.TextBoxKW5.Name = "TextBoxKW5"
        Me.TextBoxKW5.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW5.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW5.TabIndex = 26
        '
        'LabelColor5
        '
        Me.LabelColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor5.Location = New System.Drawing.Point(170, 304)
        Me.LabelColor5.Name = "LabelColor5"
        Me.LabelColor5.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor5.TabIndex = 27
        Me.LabelColor5.Text = "見本"
        Me.LabelColor5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor5
        '
        Me.ButtonBColor5.Location = New System.Drawing.Point(221, 304)
        Me.ButtonBColor5.Name = "ButtonBColor5"
        Me.ButtonBColor5.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor5.TabIndex = 28
        Me.ButtonBColor5.Tag = "5"
        Me.ButtonBColor5.Text = "背景色"
        Me.ButtonBColor5.UseVisualStyleBackColor = True
        '
        'ButtonFColor5
        '
        Me.ButtonFColor5.Location = New System.Drawing.Point(272, 304)
        Me.ButtonFColor5.Name = "ButtonFColor5"
        Me.ButtonFColor5.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor5.TabIndex = 29
        Me.ButtonFColor5.Tag = "5"
        Me.ButtonFColor5.Text = "文字色"
        Me.ButtonFColor5.UseVisualStyleBackColor = True
        '
        'LabelKW6
        '
        Me.LabelKW6.AutoSize = True
        Me.LabelKW6.Location = New System.Drawing.Point(328, 176)
        Me.LabelKW6.Name = "LabelKW6"
        Me.LabelKW6.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW6.TabIndex = 30
        Me.LabelKW6.Text = "キーワード7"
        '
        'TextBoxKW6
        '
        Me.TextBoxKW6.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW6.Location = New System.Drawing.Point(328, 192)
        Me.TextBoxKW6.Multiline = True
        Me.TextBoxKW6.Name = "TextBoxKW6"
        Me.TextBoxKW6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW6.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW6.TabIndex = 31
        '
        'LabelColor6
        '
        Me.LabelColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor6.Location = New System.Drawing.Point(328, 304)
        Me.LabelColor6.Name = "LabelColor6"
        Me.LabelColor6.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor6.TabIndex = 32
        Me.LabelColor6.Text = "見本"
        Me.LabelColor6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor6
        '
        Me.ButtonBColor6.Location = New System.Drawing.Point(379, 304)
        Me.ButtonBColor6.Name = "ButtonBColor6"
        Me.ButtonBColor6.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor6.TabIndex = 33
        Me.ButtonBColor6.Tag = "6"
        Me.ButtonBColor6.Text = "背景色"
        Me.ButtonBColor6.UseVisualStyleBackColor = True
        '
        'ButtonFColor6
        '
        Me.ButtonFColor6.Location = New System.Drawing.Point(430, 304)
        Me.ButtonFColor6.Name = "ButtonFColor6"
        Me.ButtonFColor6.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor6.TabIndex = 34
        Me.ButtonFColor6.Tag = "6"
        Me.ButtonFColor6.Text = "文字色"
        Me.ButtonFColor6.UseVisualStyleBackColor = True
        '
        'LabelKW7
        '
        Me.LabelKW7.AutoSize = True
        Me.LabelKW7.Location = New System.Drawing.Point(486, 176)
        Me.LabelKW7.Name = "LabelKW7"
        Me.LabelKW7.Size = New System.Drawing.Size(65, 12)
        Me.LabelKW7.TabIndex = 35
        Me.LabelKW7.Text = "キーワード8"
        '
        'TextBoxKW7
        '
        Me.TextBoxKW7.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKW7.Location = New System.Drawing.Point(486, 192)
        Me.TextBoxKW7.Multiline = True
        Me.TextBoxKW7.Name = "TextBoxKW7"
        Me.TextBoxKW7.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKW7.Size = New System.Drawing.Size(150, 108)
        Me.TextBoxKW7.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.TextBoxKW7, "フィルタ検索語のハイライト表示では、ここに検索語が追加されます")
        '
        'LabelColor7
        '
        Me.LabelColor7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelColor7.Location = New System.Drawing.Point(486, 304)
        Me.LabelColor7.Name = "LabelColor7"
        Me.LabelColor7.Size = New System.Drawing.Size(48, 23)
        Me.LabelColor7.TabIndex = 37
        Me.LabelColor7.Text = "見本"
        Me.LabelColor7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBColor7
        '
        Me.ButtonBColor7.Location = New System.Drawing.Point(537, 304)
        Me.ButtonBColor7.Name = "ButtonBColor7"
        Me.ButtonBColor7.Size = New System.Drawing.Size(48, 23)
        Me.ButtonBColor7.TabIndex = 38
        Me.ButtonBColor7.Tag = "7"
        Me.ButtonBColor7.Text = "背景色"
        Me.ButtonBColor7.UseVisualStyleBackColor = True
        '
        'ButtonFColor7
        '
        Me.ButtonFColor7.Location = New System.Drawing.Point(588, 304)
        Me.ButtonFColor7.Name = "ButtonFColor7"
        Me.ButtonFColor7.Size = New System.Drawing.Size(48, 23)
        Me.ButtonFColor7.TabIndex = 39
        Me.ButtonFColor7.Tag = "7"
        Me.ButtonFColor7.Text = "文字色"
        Me.ButtonFColor7.UseVisualStyleBackColor = True
        '
        'LabelKE0
        '
        Me.LabelKE0.AutoSize = True
        Me.LabelKE0.Location = New System.Drawing.Point(12, 340)
        Me.LabelKE0.Name = "LabelKE0"
        Me.LabelKE0.Size = New System.Drawing.Size(173, 12)
        Me.LabelKE0.TabIndex = 40
        Me.LabelKE0.Text = "除外キーワード（色を付けない語）"
        '
        'TextBoxKE0
        '
        Me.TextBoxKE0.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxKE0.Location = New System.Drawing.Point(12, 356)
        Me.TextBoxKE0.Multiline = True
        Me.TextBoxKE0.Name = "TextBoxKE0"
        Me.TextBoxKE0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxKE0.Size = New System.Drawing.Size(466, 60)
        Me.TextBoxKE0.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.TextBoxKE0, "ハイライトの後で色を元に戻す語（１行に１語）")
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(496, 393)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(68, 23)
        Me.ButtonOK.TabIndex = 42
        Me.ButtonOK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.ButtonOK, "設定してハイライトをやり直す")
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(570, 393)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(68, 23)
        Me.ButtonClose.TabIndex = 43
        Me.ButtonClose.Text = "閉じる"
        Me.ToolTip1.SetToolTip(Me.ButtonClose, "設定せずに閉じる")
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'DialogKeyWord
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(650, 428)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxKE0)
        Me.Controls.Add(Me.LabelKE0)
        Me.Controls.Add(Me.ButtonFColor7)
        Me.Controls.Add(Me.ButtonBColor7)
        Me.Controls.Add(Me.LabelColor7)
        Me.Controls.Add(Me.TextBoxKW7)
        Me.Controls.Add(Me.LabelKW7)
        Me.Controls.Add(Me.ButtonFColor6)
        Me.Controls.Add(Me.ButtonBColor6)
        Me.Controls.Add(Me.LabelColor6)
        Me.Controls.Add(Me.TextBoxKW6)
        Me.Controls.Add(Me.LabelKW6)
        Me.Controls.Add(Me.ButtonFColor5)
        Me.Controls.Add(Me.ButtonBColor5)
        Me.Controls.Add(Me.LabelColor5)
        Me.Controls.Add(Me.TextBoxKW5)
        Me.Controls.Add(Me.LabelKW5)
        Me.Controls.Add(Me.ButtonFColor4)
        Me.Controls.Add(Me.ButtonBColor4)
        Me.Controls.Add(Me.LabelColor4)
        Me.Controls.Add(Me.TextBoxKW4)
        Me.Controls.Add(Me.LabelKW4)
        Me.Controls.Add(Me.ButtonFColor3)
        Me.Controls.Add(Me.ButtonBColor3)
        Me.Controls.Add(Me.LabelColor3)
        Me.Controls.Add(Me.TextBoxKW3)
        Me.Controls.Add(Me.LabelKW3)
        Me.Controls.Add(Me.ButtonFColor2)
        Me.Controls.Add(Me.ButtonBColor2)
        Me.Controls.Add(Me.LabelColor2)
        Me.Controls.Add(Me.TextBoxKW2)
        Me.Controls.Add(Me.LabelKW2)
        Me.Controls.Add(Me.ButtonFColor1)
        Me.Controls.Add(Me.ButtonBColor1)
        Me.Controls.Add(Me.LabelColor1)
        Me.Controls.Add(Me.TextBoxKW1)
        Me.Controls.Add(Me.LabelKW1)
        Me.Controls.Add(Me.ButtonFColor0)
        Me.Controls.Add(Me.ButtonBColor0)
        Me.Controls.Add(Me.LabelColor0)
        Me.Controls.Add(Me.TextBoxKW0)
        Me.Controls.Add(Me.LabelKW0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogKeyWord"
        Me.ShowInTaskbar = False
        Me.Text = "ハイライト設定"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelKW0 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW0 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor0 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor0 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor0 As System.Windows.Forms.Button
    Friend WithEvents LabelKW1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor1 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor1 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor1 As System.Windows.Forms.Button
    Friend WithEvents LabelKW2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor2 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor2 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor2 As System.Windows.Forms.Button
    Friend WithEvents LabelKW3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor3 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor3 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor3 As System.Windows.Forms.Button
    Friend WithEvents LabelKW4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor4 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor4 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor4 As System.Windows.Forms.Button
    Friend WithEvents LabelKW5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW5 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor5 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor5 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor5 As System.Windows.Forms.Button
    Friend WithEvents LabelKW6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW6 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor6 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor6 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor6 As System.Windows.Forms.Button
    Friend WithEvents LabelKW7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKW7 As System.Windows.Forms.TextBox
    Friend WithEvents LabelColor7 As System.Windows.Forms.Label
    Friend WithEvents ButtonBColor7 As System.Windows.Forms.Button
    Friend WithEvents ButtonFColor7 As System.Windows.Forms.Button
    Friend WithEvents LabelKE0 As System.Windows.Forms.Label
    Friend WithEvents TextBoxKE0 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
