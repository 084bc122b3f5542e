<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Syu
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.La = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'La
        '
        Me.La.AllowDrop = True
        Me.La.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.La.Location = New System.Drawing.Point(12, 12)
        Me.La.Name = "La"
        Me.La.Size = New System.Drawing.Size(268, 150)
        Me.La.TabIndex = 0
        Me.La.Text = "消去するファイルをここにドロップ、又はクリックして選択してください。"
        Me.La.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Syu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 174)
        Me.Controls.Add(Me.La)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Syu"
        Me.Text = "シュレッダー"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents La As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
