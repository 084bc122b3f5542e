' Lets the user pick files in a dialog or drop them on La, and passes each path to xSyu. xSyu asks
' a Yes/No question per existing file, shreds it with Main.SyuD, and then reports success or
' failure with Main.IfoMsg or Main.ErrMsg.
Imports System.IO

Public Class Syu

    Private Sub La_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles La.Click
        With Me.OpenFileDialog1
            .Title = "消去するファイルの選択"
            .Multiselect = True
            .CheckFileExists = True
            .CheckPathExists = True
            .FileName = ""
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            xSyu(.FileNames)
        End With
    End Sub

    Private Sub La_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles La.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without the Copy effect the drop is refused and La_DragDrop never runs, so drags
            ' that carry no file list are ignored.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub La_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles La.DragDrop
        xSyu(e.Data.GetData(DataFormats.FileDrop))
    End Sub

    ''' <summary>
    ''' Each file is shredded with Main.SyuD after a Yes/No question; a folder or a missing path is
    ''' skipped.
    ''' </summary>
    Private Sub xSyu(ByVal xFiles() As String)
        For Each xPath As String In xFiles
            If File.Exists(xPath) = False Then Continue For
            Dim xZ As String = Path.GetFileName(xPath)
            Dim xRst As MsgBoxResult = MsgBox(xZ & "を完全に削除します。" & vbLf & "削除したファイルは復元できません。" & vbLf & "削除しても良いですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "ファイル消去確認")
            If xRst = MsgBoxResult.Yes Then
                Main.SyuD(xPath)
                ' Success is judged by whether the file is gone after the call, not by what SyuD
                ' returns.
                If File.Exists(xPath) = False Then
                    Main.IfoMsg(xZ & "を完全に削除しました。")
                Else
                    Main.ErrMsg(xZ & "を削除できませんでした")
                End If
            End If
        Next
    End Sub
End Class
