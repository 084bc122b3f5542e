<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmMain))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ファイルを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.復号して保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.リストの更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.一時ファイル保存フォルダを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.一時フォルダのファイルを処理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.暗号化ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.パスワードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.xPsA = New System.Windows.Forms.ToolStripMenuItem
        Me.xPsB = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.シュレッダーウインドウを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルを開くToolStripMenuItem, Me.復号して保存ToolStripMenuItem, Me.ToolStripSeparator1, Me.リストの更新ToolStripMenuItem, Me.ToolStripSeparator4, Me.一時ファイル保存フォルダを開くToolStripMenuItem, Me.一時フォルダのファイルを処理ToolStripMenuItem, Me.ToolStripSeparator2, Me.暗号化ToolStripMenuItem, Me.パスワードToolStripMenuItem, Me.ToolStripSeparator3, Me.シュレッダーウインドウを開くToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(221, 204)
        '
        'ファイルを開くToolStripMenuItem
        '
        Me.ファイルを開くToolStripMenuItem.Name = "ファイルを開くToolStripMenuItem"
        Me.ファイルを開くToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.ファイルを開くToolStripMenuItem.Text = "ファイルを開く（クイックビューワー）"
        '
        '復号して保存ToolStripMenuItem
        '
        Me.復号して保存ToolStripMenuItem.Name = "復号して保存ToolStripMenuItem"
        Me.復号して保存ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.復号して保存ToolStripMenuItem.Text = "復号して保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'リストの更新ToolStripMenuItem
        '
        Me.リストの更新ToolStripMenuItem.Name = "リストの更新ToolStripMenuItem"
        Me.リストの更新ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.リストの更新ToolStripMenuItem.Text = "リストの更新"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(217, 6)
        '
        '一時ファイル保存フォルダを開くToolStripMenuItem
        '
        Me.一時ファイル保存フォルダを開くToolStripMenuItem.Name = "一時ファイル保存フォルダを開くToolStripMenuItem"
        Me.一時ファイル保存フォルダを開くToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.一時ファイル保存フォルダを開くToolStripMenuItem.Text = "一時ファイル保存フォルダを開く"
        '
        '一時フォルダのファイルを処理ToolStripMenuItem
        '
        Me.一時フォルダのファイルを処理ToolStripMenuItem.Name = "一時フォルダのファイルを処理ToolStripMenuItem"
        Me.一時フォルダのファイルを処理ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.一時フォルダのファイルを処理ToolStripMenuItem.Text = "一時フォルダのファイルを処理"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(217, 6)
        '
        '暗号化ToolStripMenuItem
        '
        Me.暗号化ToolStripMenuItem.Name = "暗号化ToolStripMenuItem"
        Me.暗号化ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.暗号化ToolStripMenuItem.Text = "暗号化"
        '
        'パスワードToolStripMenuItem
        '
        Me.パスワードToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.xPsA, Me.xPsB})
        Me.パスワードToolStripMenuItem.Name = "パスワードToolStripMenuItem"
        Me.パスワードToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.パスワードToolStripMenuItem.Text = "パスワード"
        '
        'xPsA
        '
        Me.xPsA.Checked = True
        Me.xPsA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.xPsA.Name = "xPsA"
        Me.xPsA.Size = New System.Drawing.Size(179, 22)
        Me.xPsA.Text = "パスワードを使用しない"
        '
        'xPsB
        '
        Me.xPsB.Name = "xPsB"
        Me.xPsB.Size = New System.Drawing.Size(179, 22)
        Me.xPsB.Text = "パスワードを使用する。"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(217, 6)
        '
        'シュレッダーウインドウを開くToolStripMenuItem
        '
        Me.シュレッダーウインドウを開くToolStripMenuItem.Name = "シュレッダーウインドウを開くToolStripMenuItem"
        Me.シュレッダーウインドウを開くToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.シュレッダーウインドウを開くToolStripMenuItem.Text = "シュレッダーウインドウを開く"
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Location = New System.Drawing.Point(12, 56)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(360, 341)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'Label1
        '
        Me.Label1.AllowDrop = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(511, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 409)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FmMain"
        Me.Text = "FmMain"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ファイルを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents リストの更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 一時ファイル保存フォルダを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一時フォルダのファイルを処理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 暗号化ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 復号して保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents シュレッダーウインドウを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents パスワードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents xPsA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents xPsB As System.Windows.Forms.ToolStripMenuItem
End Class
