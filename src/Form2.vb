' Lists the files found directly in Main.Svf and lets the user shred one with Main.SyuD or pass it
' to the Ang dialog, redrawing the list after either action.
Imports System.IO

Public Class Form2

    Private Sub Form2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DrowList()

    End Sub
    Private Sub DrowList()
        With ListView1
            ' Clear also removes the columns, so the header is rebuilt on each redraw; with no
            ' folder or no files, the list keeps only that column.
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .GridLines = True
            .Columns.Add("ファイル名", 100, HorizontalAlignment.Left)
            If Directory.Exists(Main.Svf) = False Then Exit Sub
            Dim xRet As String() = Directory.GetFiles(Main.Svf, "*.*", SearchOption.TopDirectoryOnly)
            If xRet.Length = 0 Then Exit Sub
            For i As Integer = 0 To xRet.Length - 1
                .Items.Add(Path.GetFileName(xRet(i)))
            Next
            ' Width -2 sizes the column to fit the wider of the header and the items; the early
            ' exits skip it.
            .Columns(0).Width = -2
        End With
    End Sub

    Private Sub Form2_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        ListView1.Width = Me.Width - 30
        ListView1.Height = Me.Height - 80

    End Sub

    Private Sub 削除ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count = 0 Then
            Return
        End If
        ' Only the first selected item is used, and its path is rebuilt from Main.Svf and the
        ' displayed name.
        Dim xZ As String = ListView1.SelectedItems(0).Text
        Dim xPath As String = Path.Combine(Main.Svf, xZ)
        Dim xRst As MsgBoxResult = MsgBox(xZ & "を完全に削除します。" & vbLf & "削除したファイルは復元できません。" & vbLf & "削除しても良いですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "ファイル消去確認")
        If xRst = MsgBoxResult.Yes Then
            Main.SyuD(xPath)
            ' Success is judged by whether the file is gone, not by the reply from SyuD.
            If File.Exists(xPath) = False Then
                Main.IfoMsg(xZ & "を完全に削除しました。")
            Else
                Main.ErrMsg(xZ & "を削除できませんでした")
            End If
        End If
        DrowList()

    End Sub

    Private Sub 暗号化するToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 暗号化するToolStripMenuItem.Click
        If ListView1.SelectedItems.Count = 0 Then
            Return
        End If
        Dim xPath As String = Path.Combine(Main.Svf, ListView1.SelectedItems(0).Text)
        Dim xAng As New Ang
        xAng.La.Text = xPath
        ' The form is hidden while the modal dialog runs, and the list is redrawn afterwards to
        ' show any change to the folder.
        Me.Visible = False
        xAng.ShowDialog()
        Me.Visible = True
        DrowList()

    End Sub
End Class
