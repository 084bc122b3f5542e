<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ang
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.La = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.T13 = New System.Windows.Forms.RadioButton
        Me.T12 = New System.Windows.Forms.RadioButton
        Me.T11 = New System.Windows.Forms.RadioButton
        Me.Lb = New System.Windows.Forms.Label
        Me.T4 = New System.Windows.Forms.RadioButton
        Me.T3 = New System.Windows.Forms.RadioButton
        Me.T1 = New System.Windows.Forms.RadioButton
        Me.T2 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Rc1 = New System.Windows.Forms.RadioButton
        Me.Rc2 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Rb1 = New System.Windows.Forms.RadioButton
        Me.Rb2 = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.EL = New System.Windows.Forms.Label
        Me.E3 = New System.Windows.Forms.RadioButton
        Me.E2 = New System.Windows.Forms.RadioButton
        Me.E1 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.P1A = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.P1B = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.CBD = New System.Windows.Forms.CheckBox
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'La
        '
        Me.La.AllowDrop = True
        Me.La.AutoEllipsis = True
        Me.La.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.La.Location = New System.Drawing.Point(24, 35)
        Me.La.Name = "La"
        Me.La.Size = New System.Drawing.Size(778, 21)
        Me.La.TabIndex = 6
        Me.La.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "暗号化するファイル。"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(536, 357)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(266, 65)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "暗号化開始"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.Lb)
        Me.GroupBox3.Controls.Add(Me.T4)
        Me.GroupBox3.Controls.Add(Me.T3)
        Me.GroupBox3.Controls.Add(Me.T1)
        Me.GroupBox3.Controls.Add(Me.T2)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(391, 272)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "キーファイル保存場所"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.T13)
        Me.GroupBox5.Controls.Add(Me.T12)
        Me.GroupBox5.Controls.Add(Me.T11)
        Me.GroupBox5.Enabled = False
        Me.GroupBox5.Location = New System.Drawing.Point(17, 147)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(349, 103)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "保存場所のパスの書式"
        '
        'T13
        '
        Me.T13.AutoSize = True
        Me.T13.Location = New System.Drawing.Point(19, 70)
        Me.T13.Name = "T13"
        Me.T13.Size = New System.Drawing.Size(191, 16)
        Me.T13.TabIndex = 0
        Me.T13.Text = "MyDocumentを基準とした参照パス"
        Me.T13.UseVisualStyleBackColor = True
        '
        'T12
        '
        Me.T12.AutoSize = True
        Me.T12.Location = New System.Drawing.Point(19, 50)
        Me.T12.Name = "T12"
        Me.T12.Size = New System.Drawing.Size(174, 16)
        Me.T12.TabIndex = 0
        Me.T12.Text = "ディスクトップ基準とした参照パス"
        Me.T12.UseVisualStyleBackColor = True
        '
        'T11
        '
        Me.T11.AutoSize = True
        Me.T11.Checked = True
        Me.T11.Location = New System.Drawing.Point(19, 30)
        Me.T11.Name = "T11"
        Me.T11.Size = New System.Drawing.Size(60, 16)
        Me.T11.TabIndex = 0
        Me.T11.TabStop = True
        Me.T11.Text = "フルパス"
        Me.T11.UseVisualStyleBackColor = True
        '
        'Lb
        '
        Me.Lb.AllowDrop = True
        Me.Lb.AutoEllipsis = True
        Me.Lb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lb.Enabled = False
        Me.Lb.Location = New System.Drawing.Point(17, 93)
        Me.Lb.Name = "Lb"
        Me.Lb.Size = New System.Drawing.Size(349, 21)
        Me.Lb.TabIndex = 0
        Me.Lb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T4
        '
        Me.T4.AutoSize = True
        Me.T4.Location = New System.Drawing.Point(22, 70)
        Me.T4.Name = "T4"
        Me.T4.Size = New System.Drawing.Size(104, 16)
        Me.T4.TabIndex = 0
        Me.T4.Text = "保存場所を指定"
        Me.T4.UseVisualStyleBackColor = True
        '
        'T3
        '
        Me.T3.AutoSize = True
        Me.T3.Location = New System.Drawing.Point(256, 30)
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(110, 16)
        Me.T3.TabIndex = 0
        Me.T3.Text = "ネットワークドライブ"
        Me.T3.UseVisualStyleBackColor = True
        '
        'T1
        '
        Me.T1.AutoSize = True
        Me.T1.Location = New System.Drawing.Point(141, 30)
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(109, 16)
        Me.T1.TabIndex = 0
        Me.T1.Text = "ＣＤ・ＤＶＤドライブ"
        Me.T1.UseVisualStyleBackColor = True
        '
        'T2
        '
        Me.T2.AutoSize = True
        Me.T2.Checked = True
        Me.T2.Location = New System.Drawing.Point(22, 30)
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(113, 16)
        Me.T2.TabIndex = 0
        Me.T2.TabStop = True
        Me.T2.Text = "リムーバブルディスク"
        Me.T2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rc1)
        Me.GroupBox1.Controls.Add(Me.Rc2)
        Me.GroupBox1.Location = New System.Drawing.Point(597, 163)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(203, 95)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ステータス表示（シークレット属性）"
        '
        'Rc1
        '
        Me.Rc1.AutoSize = True
        Me.Rc1.Checked = True
        Me.Rc1.Location = New System.Drawing.Point(22, 36)
        Me.Rc1.Name = "Rc1"
        Me.Rc1.Size = New System.Drawing.Size(47, 16)
        Me.Rc1.TabIndex = 0
        Me.Rc1.TabStop = True
        Me.Rc1.Text = "無効"
        Me.Rc1.UseVisualStyleBackColor = True
        '
        'Rc2
        '
        Me.Rc2.AutoSize = True
        Me.Rc2.Location = New System.Drawing.Point(22, 58)
        Me.Rc2.Name = "Rc2"
        Me.Rc2.Size = New System.Drawing.Size(111, 16)
        Me.Rc2.TabIndex = 0
        Me.Rc2.Text = "有効（シークレット）"
        Me.Rc2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Rb1)
        Me.GroupBox2.Controls.Add(Me.Rb2)
        Me.GroupBox2.Location = New System.Drawing.Point(414, 163)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(177, 95)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "復元時の動作設定"
        '
        'Rb1
        '
        Me.Rb1.AutoSize = True
        Me.Rb1.Checked = True
        Me.Rb1.Location = New System.Drawing.Point(22, 36)
        Me.Rb1.Name = "Rb1"
        Me.Rb1.Size = New System.Drawing.Size(124, 16)
        Me.Rb1.TabIndex = 0
        Me.Rb1.TabStop = True
        Me.Rb1.Text = "書き換え可能とする。"
        Me.Rb1.UseVisualStyleBackColor = True
        '
        'Rb2
        '
        Me.Rb2.AutoSize = True
        Me.Rb2.Location = New System.Drawing.Point(22, 58)
        Me.Rb2.Name = "Rb2"
        Me.Rb2.Size = New System.Drawing.Size(136, 16)
        Me.Rb2.TabIndex = 0
        Me.Rb2.Text = "書き換え不可能とする。"
        Me.Rb2.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.EL)
        Me.GroupBox4.Controls.Add(Me.E3)
        Me.GroupBox4.Controls.Add(Me.E2)
        Me.GroupBox4.Controls.Add(Me.E1)
        Me.GroupBox4.Location = New System.Drawing.Point(414, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(386, 136)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "暗号化前のファイルの処理。"
        '
        'EL
        '
        Me.EL.AllowDrop = True
        Me.EL.AutoEllipsis = True
        Me.EL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.EL.Location = New System.Drawing.Point(22, 93)
        Me.EL.Name = "EL"
        Me.EL.Size = New System.Drawing.Size(344, 21)
        Me.EL.TabIndex = 0
        Me.EL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'E3
        '
        Me.E3.AutoSize = True
        Me.E3.Location = New System.Drawing.Point(22, 70)
        Me.E3.Name = "E3"
        Me.E3.Size = New System.Drawing.Size(142, 16)
        Me.E3.TabIndex = 0
        Me.E3.Text = "指定フォルダに移動する。"
        Me.E3.UseVisualStyleBackColor = True
        '
        'E2
        '
        Me.E2.AutoSize = True
        Me.E2.Location = New System.Drawing.Point(22, 50)
        Me.E2.Name = "E2"
        Me.E2.Size = New System.Drawing.Size(155, 16)
        Me.E2.TabIndex = 0
        Me.E2.Text = "削除する（シュレッダー処理）"
        Me.E2.UseVisualStyleBackColor = True
        '
        'E1
        '
        Me.E1.AutoSize = True
        Me.E1.Checked = True
        Me.E1.Location = New System.Drawing.Point(22, 30)
        Me.E1.Name = "E1"
        Me.E1.Size = New System.Drawing.Size(80, 16)
        Me.E1.TabIndex = 0
        Me.E1.TabStop = True
        Me.E1.Text = "なにもしない"
        Me.E1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "ファイルの出力先（起動ファイル）"
        '
        'P1A
        '
        Me.P1A.AllowDrop = True
        Me.P1A.AutoEllipsis = True
        Me.P1A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.P1A.Location = New System.Drawing.Point(24, 90)
        Me.P1A.Name = "P1A"
        Me.P1A.Size = New System.Drawing.Size(778, 24)
        Me.P1A.TabIndex = 6
        Me.P1A.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(827, 473)
        Me.TabControl1.TabIndex = 13
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.P1B)
        Me.TabPage1.Controls.Add(Me.P1A)
        Me.TabPage1.Controls.Add(Me.La)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(819, 448)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ファイル指定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(24, 202)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(490, 220)
        Me.ListBox1.TabIndex = 11
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.TextBox2)
        Me.GroupBox6.Controls.Add(Me.TextBox1)
        Me.GroupBox6.Controls.Add(Me.CheckBox1)
        Me.GroupBox6.Location = New System.Drawing.Point(536, 202)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(266, 127)
        Me.GroupBox6.TabIndex = 12
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "パスワード"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 12)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "確認入力："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 12)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "パスワード："
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(78, 87)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.TextBox2.Size = New System.Drawing.Size(171, 19)
        Me.TextBox2.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(78, 62)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.TextBox1.Size = New System.Drawing.Size(171, 19)
        Me.TextBox1.TabIndex = 1
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(16, 30)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(99, 16)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "パスワードを使う"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'P1B
        '
        Me.P1B.AllowDrop = True
        Me.P1B.AutoEllipsis = True
        Me.P1B.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.P1B.Location = New System.Drawing.Point(24, 142)
        Me.P1B.Name = "P1B"
        Me.P1B.Size = New System.Drawing.Size(778, 24)
        Me.P1B.TabIndex = 6
        Me.P1B.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(151, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "ファイルの出力先（キーファイル）"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "暗号化情報"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(819, 448)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "詳細設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CBD)
        Me.GroupBox7.Location = New System.Drawing.Point(414, 264)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(386, 81)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "削除・再暗号化のタイミング"
        '
        'CBD
        '
        Me.CBD.AutoSize = True
        Me.CBD.Checked = True
        Me.CBD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBD.Location = New System.Drawing.Point(22, 40)
        Me.CBD.Name = "CBD"
        Me.CBD.Size = New System.Drawing.Size(155, 16)
        Me.CBD.TabIndex = 1
        Me.CBD.Text = "プロセス終了まで待機する。"
        Me.CBD.UseVisualStyleBackColor = True
        '
        'Ang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(857, 517)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Ang"
        Me.Text = "暗号化と分割"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents La As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Lb As System.Windows.Forms.Label
    Friend WithEvents T4 As System.Windows.Forms.RadioButton
    Friend WithEvents T3 As System.Windows.Forms.RadioButton
    Friend WithEvents T1 As System.Windows.Forms.RadioButton
    Friend WithEvents T2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rc1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rc2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Rb1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rb2 As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents E3 As System.Windows.Forms.RadioButton
    Friend WithEvents E2 As System.Windows.Forms.RadioButton
    Friend WithEvents E1 As System.Windows.Forms.RadioButton
    Friend WithEvents EL As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents P1A As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents P1B As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents T11 As System.Windows.Forms.RadioButton
    Friend WithEvents T13 As System.Windows.Forms.RadioButton
    Friend WithEvents T12 As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CBD As System.Windows.Forms.CheckBox
End Class
