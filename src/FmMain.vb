' Lists the files of one chosen folder with what SplitClashB's Hedder reports about each, and
' opens the program's other windows. DrowList is the hub. Load, drag-drop, the folder label, the
' refresh menu, both PIN menu items and the encryption window all lead into it. It stores the
' folder in xFol, which FormClosing writes to xLog. The ListView's status column also serves as
' shared state. Opening a file marks its row 展開中, and Cok looks for that mark to block closing,
' folder changes and PinCd changes while any row carries it.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation

Public Class FmMain
    ''' <summary>
    ''' Folder currently listed. DrowList sets it, even to a path that does not exist, and
    ''' FormClosing saves it to xLog.
    ''' </summary>
    Public xFol As String

    ''' <summary>
    ''' Closing is refused while a row is 展開中. Otherwise the folder is saved first, and the
    ''' temp-folder prompt follows.
    ''' </summary>
    Private Sub FmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Cok() = False Then
            ErrMsg("起動しているアプリケーションがあります。" & Microsoft.VisualBasic.vbLf & _
                        "アプリケーション起動中は終了できません。")
            e.Cancel = True
            Exit Sub
        End If
        ' Smf is created on demand so that the WriteAllText on the next line has a directory to
        ' write into. Both calls sit outside the Try.
        If Directory.Exists(Smf) = False Then Directory.CreateDirectory(Smf)
        System.IO.File.WriteAllText(xLog, xFol, Enc)

        Try

            ' The temp-folder check runs only when this is the sole process with this name; with
            ' several instances, this one closes without asking.
            If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1 Then
                Exit Sub
            End If

            '一時フォルダがあるなら内容を確認
            If Directory.Exists(Svf) = False Then Exit Sub
            Dim vxFiles() As String = Directory.GetFiles(Svf, "*.*", SearchOption.TopDirectoryOnly)
            ' An empty Svf lets the form close silently; only files directly in Svf are counted,
            ' not ones in subfolders.
            If vxFiles.Length = 0 Then Exit Sub

            ' Yes lets the close go ahead. No falls through, points the user to the temp-folder
            ' menu item and cancels the close.
            If MsgBox("一時ファイル保存場所に" & vxFiles.Length.ToString & "個のファイルが残っています。" & vbLf & _
                    "暗号化前のフォルダである可能性がありますが、" & vbLf & _
                    "このまま終了してもよろしいですか？", MsgBoxStyle.Question Or _
                    MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then Exit Sub

            IfoMsg("「 一時フォルダのファイルの処理 」を使ってファイルを処理してください。")
            e.Cancel = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses whatever xFol holds when the form loads; a missing or nonexistent folder leaves the
        ' empty grid with the "specify a folder" prompt.
        DrowList(Me.xFol)
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Assigning a new comparer makes the ListView re-sort at once by the clicked column.
        ' DrowList clears it so that rebuilt rows keep directory order.
        Me.ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid for TryFol. Each file becomes one row with 13 subitems whose text
    ''' and colour depend on Hedder's answer.
    ''' </summary>
    Private Sub DrowList(ByVal TryFol As String)
        Try

            With Me.ListView1
                ' Checked before Clear because open rows were handed their Index as StIndex, and
                ' rebuilding would make those indexes point at other rows.
                If Cok() = False Then
                    ErrMsg("展開中のフォルダがあります。" & vbLf & _
                        "フォルダの変更はできません")

                    Exit Sub
                End If

                ' Set before the existence test, so an invalid path still becomes xFol and is
                ' saved on close.
                Me.xFol = TryFol

                .Clear()
                .View = View.Details
                .FullRowSelect = True
                .GridLines = True
                .ListViewItemSorter = Nothing

                ' Column order matters elsewhere: SubItems(2) is 状態, which Cok, the open handler
                ' and this method's status texts depend on.
                .Columns.Add("ファイル名", 100, HorizontalAlignment.Left)
                .Columns.Add("埋め込まれたファイル名", 100, HorizontalAlignment.Left)
                .Columns.Add("状態", 100, HorizontalAlignment.Left)
                .Columns.Add("キーファイル種類", 100, HorizontalAlignment.Left)
                .Columns.Add("キーファイルの場所指定", 100, HorizontalAlignment.Left)
                .Columns.Add("キーファイルのパス", 100, HorizontalAlignment.Left)
                .Columns.Add("シークレット属性", 100, HorizontalAlignment.Left)
                .Columns.Add("ファイルの書き換え", 100, HorizontalAlignment.Left)
                .Columns.Add("ファイルサイズ", 100, HorizontalAlignment.Left)
                .Columns.Add("ファイル作成日", 100, HorizontalAlignment.Left)
                .Columns.Add("最終変更日時", 100, HorizontalAlignment.Left)
                .Columns.Add("ＭＤ５ハッシュコード", 100, HorizontalAlignment.Left)
                .Columns.Add("パスワード")
                .Columns.Add("終了処理を行うタイミング")

                ' One SplitClashB is reused for every file. xFileA and Ang are reset before each
                ' Hedder read, so no result carries over between files.
                Dim vxSc As New SplitClashB

                If Directory.Exists(Me.xFol) = False Then
                    Me.Label1.Text = "フォルダを指定してください。"
                    Exit Sub
                End If

                ' Label1.Text doubles as the current folder path; the open, decrypt and refresh
                ' handlers build paths from it.
                Me.Label1.Text = Me.xFol

                Me.Text = Path.GetFileName(Me.xFol)

                Dim vxFiles() As String = Directory.GetFiles(Me.xFol, "*.*")

                Dim ix As Integer
                Dim vxLit As System.Windows.Forms.ListViewItem
                Dim vxSt As String

                For ix = 0 To vxFiles.Length - 1
                    vxLit = .Items.Add(Path.GetFileName(vxFiles(ix)))
                    vxSc.xFileA = vxFiles(ix)
                    ' The header is read with the current PinCd, so changing the PIN can move a
                    ' file between the gray, orange and green states.
                    vxSc.Ang = PinCd

                    vxSt = vxSc.Hedder

                    ' "+OK" gives an orange row reading "cannot expand (no key file)"; "+ALLOK"
                    ' gives a green "expandable" row; any other answer gives a gray row.
                    If vxSt = "+OK" Then
                        ' Secret files show only the status and the シークレット mark; every detail
                        ' column is dashed.
                        If vxSc.Seacret = True Then
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("展開できません（キーファイルなし）")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("シークレット")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.ForeColor = Color.Orange
                        Else
                            ' Maps the key-file location mode to text. For example, xModeA = 4
                            ' with xSave1 = "D:\keys" gives 場所指定<D:\keys>; values other than 1 to
                            ' 4 read as having no key file.
                            Select Case vxSc.xModeA
                                Case 1
                                    vxSt = "ＣＤ／ＤＶＤドライブ"
                                Case 2
                                    vxSt = "リムーバブルディスク"
                                Case 3
                                    vxSt = "ネットワークドライブ"
                                Case 4
                                    vxSt = "場所指定<" & vxSc.xSave1 & ">"
                                Case Else
                                    vxSt = "キーファイルがありません"
                            End Select
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("展開できません（キーファイルなし）")
                            vxLit.SubItems.Add(vxSc.xExt)
                            vxLit.SubItems.Add(vxSt)
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            If vxSc.IsPass = True Then
                                vxLit.SubItems.Add("パスワードが設定されています。")
                            Else
                                vxLit.SubItems.Add("-----")
                            End If
                            vxLit.SubItems.Add("-----")
                            vxLit.ForeColor = Color.Orange
                        End If
                    ElseIf vxSt = "+ALLOK" Then
                        If vxSc.Seacret = True Then
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("展開可能")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("シークレット")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.SubItems.Add("-----")
                            vxLit.ForeColor = Color.Green
                        Else
                            Select Case vxSc.xModeA
                                Case 1
                                    vxSt = "ＣＤ／ＤＶＤドライブ"
                                Case 2
                                    vxSt = "リムーバブルディスク"
                                Case 3
                                    vxSt = "ネットワークドライブ"
                                Case 4
                                    vxSt = "場所指定<" & vxSc.xSave1 & ">"
                                Case Else
                                    vxSt = "キーファイルがありません"
                            End Select
                            ' Only this branch fills in the embedded name, key path, size, dates,
                            ' hash and exit timing.
                            vxLit.SubItems.Add(vxSc.xSave2)
                            vxLit.SubItems.Add("展開可能")
                            vxLit.SubItems.Add(vxSc.xExt)
                            vxLit.SubItems.Add(vxSt)
                            vxLit.SubItems.Add(vxSc.xFileB)
                            vxLit.SubItems.Add("-----")
                            Dim v As System.IO.FileInfo = New IO.FileInfo(vxSc.xFileA)
                            ' Rewriting counts as possible only when neither the encrypted file
                            ' (xFileA) nor the key file (xFileB) is read-only. xFileB is checked
                            ' only when xFileA is writable.
                            If v.IsReadOnly = True Then
                                vxLit.SubItems.Add("不可能")
                            Else
                                v = New IO.FileInfo(vxSc.xFileB)
                                If v.IsReadOnly = True Then
                                    vxLit.SubItems.Add("不可能")
                                Else
                                    vxLit.SubItems.Add("可能")
                                End If
                            End If

                            vxLit.SubItems.Add(vxSc.xFiSize & " Byte")

                            Dim vxDt As System.DateTime
                            ' xModeB and xModeC are parsed as dates in the current culture; text
                            ' that does not parse shows as dashes instead of failing the row.
                            If DateTime.TryParse(vxSc.xModeB, vxDt) = True Then
                                vxLit.SubItems.Add(vxDt.ToLongDateString() & " " & vxDt.ToLongTimeString)
                            Else
                                vxLit.SubItems.Add("-----")
                            End If
                            If DateTime.TryParse(vxSc.xModeC, vxDt) = True Then
                                vxLit.SubItems.Add(vxDt.ToLongDateString() & " " & vxDt.ToLongTimeString)
                            Else
                                vxLit.SubItems.Add("-----")
                            End If

                            vxLit.SubItems.Add(vxSc.xHs)

                            If vxSc.IsPass = True Then
                                vxLit.SubItems.Add("パスワードが設定されています。")
                            Else
                                vxLit.SubItems.Add("-----")
                            End If

                            ' Huk = 0 means the exit step does not wait for the application to
                            ' end; any other value means it waits.
                            If vxSc.Huk = 0 Then
                                vxLit.SubItems.Add("アプリケーション終了を待たない。")
                            Else
                                vxLit.SubItems.Add("アプリケーション終了を待つ。")
                            End If
                            vxLit.ForeColor = Color.Green
                        End If
                    Else
                        ' Gray rows add 12 subitems, so the last column stays empty for them.
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("処理できないファイル・又はパスワードロックされています。")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.SubItems.Add("-----")
                        vxLit.ForeColor = Color.Gray
                    End If
                    vxLit = Nothing
                Next


                ' A width of -2 makes the list view size each column automatically, using its
                ' header text. This step is skipped if any file above throws, because the Catch
                ' ends the method.
                For ix = 0 To .Columns.Count - 1
                    .Columns(ix).Width = -2
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles drops on both the grid and the label. Only the first dropped path is used, and only
    ''' when it is a directory; dropped files are ignored.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop, Label1.DragDrop
        If Cok() = False Then
            ErrMsg("展開中のファイルがあります。")
            Exit Sub
        End If
        Dim vxD As Object = e.Data.GetData(DataFormats.FileDrop)
        Dim vxF As String = vxD(0)
        If Directory.Exists(vxF) = True Then
            DrowList(vxF)
        End If
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter, Label1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Any file drop shows the copy cursor; the folder test happens only in DragDrop.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        If Cok() = False Then
            ErrMsg("展開中のファイルがあります。")
            Exit Sub
        End If

        With Me.FolderBrowserDialog1
            .Description = "フォルダの変更"
            ' Seeds the dialog with the current folder. When the label holds the prompt text,
            ' Directory.Exists fails and the dialog opens at its default location.
            If Directory.Exists(Me.Label1.Text) = True Then
                .SelectedPath = Me.Label1.Text
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                DrowList(.SelectedPath)
            Else
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Also runs on double-click. It launches a hidden Form1 for a row whose status is exactly
    ''' 展開可能.
    ''' </summary>
    Private Sub ファイルを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイルを開くToolStripMenuItem.Click, ListView1.DoubleClick
        If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim vxF As String = System.IO.Path.Combine(Me.Label1.Text, Me.ListView1.SelectedItems(0).Text)
        If System.IO.File.Exists(vxF) = False Then
            ErrMsg("ファイルが消失しています。")
            Exit Sub
        End If

        If Me.ListView1.SelectedItems(0).SubItems(2).Text <> "展開可能" Then
            ErrMsg("このファイルは処理できません。")
            Exit Sub
        End If

        Dim vxIX As Integer = -1
        ' The loop has no early exit, so the last free slot wins. For example, with three slots
        ' where 0 and 2 are free, vxIX ends as 2. A slot is free when it is Nothing or its Stf is
        ' empty.
        For ix As Integer = 0 To VwFm.Length - 1
            If VwFm(ix) Is Nothing = True Then
                vxIX = ix
            Else
                If VwFm(ix).Stf = "" Then vxIX = ix
            End If
        Next

        If vxIX = -1 Then
            ErrMsg("これ以上起動できません。")
            Exit Sub
        End If

        ' Any earlier Form1 left in the chosen slot is replaced with a fresh instance.
        VwFm(vxIX) = New Form1

        With VwFm(vxIX)
            .Stf = vxF
            .StIndex = Me.ListView1.SelectedItems(0).Index
            ' Marking the row 展開中 makes Cok return False, which blocks closing, relisting and PIN
            ' changes until the status text changes again.
            Me.ListView1.SelectedItems(0).SubItems(2).Text = "展開中"
            Me.ListView1.SelectedItems(0).ForeColor = Color.Blue
            ' Show followed by Visible = False creates the form while keeping it off screen before
            ' xStart runs.
            .Show()
            .Visible = False
            .xStart()
        End With
    End Sub


    Private Sub FmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the grid filling the form, with 30 px of width and 120 px of height left for
        ' borders, the menu and the label.
        Me.ListView1.Width = Me.Width - 30
        Me.ListView1.Height = Me.Height - 120
        Me.Label1.Width = Me.ListView1.Width
    End Sub

    Private Sub リストの更新ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リストの更新ToolStripMenuItem.Click
        ' Relists from Label1.Text. If the label holds the prompt text, DrowList stores that text
        ' in xFol and shows the prompt again.
        Me.DrowList(Me.Label1.Text)
    End Sub

    Private Sub 一時ファイル保存フォルダを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一時ファイル保存フォルダを開くToolStripMenuItem.Click
        Try
            If Directory.Exists(Svf) = True Then
                ' Passing a folder path to Process.Start opens it in the shell. Any failure is
                ' swallowed without a message.
                Process.Start(Svf)
            Else
                IfoMsg("一時ファイルはありません")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub 一時フォルダのファイルを処理ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一時フォルダのファイルを処理ToolStripMenuItem.Click
        Dim vxSoYo As New Form2
        Me.Visible = False
        ' The main form is hidden while each modal tool window is open and shown again when it
        ' closes.
        vxSoYo.ShowDialog()
        Me.Visible = True
    End Sub

    Private Sub 暗号化ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 暗号化ToolStripMenuItem.Click
        Dim vxSoYo As New Ang
        Me.Visible = False
        vxSoYo.ShowDialog()
        Me.Visible = True
        ' Only the encryption window triggers a relist afterwards, so that newly written files
        ' appear in the grid.
        Me.DrowList(Me.Label1.Text)
    End Sub

    Private Sub シュレッダーウインドウを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles シュレッダーウインドウを開くToolStripMenuItem.Click
        Dim vxSoYo As New Syu
        Me.Visible = False
        vxSoYo.ShowDialog()
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Decrypts straight to a user-chosen file. It re-reads the header with the current PinCd and
    ''' does not look at the row's status text.
    ''' </summary>
    Private Sub 復号して保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 復号して保存ToolStripMenuItem.Click
        If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim vxF As String = System.IO.Path.Combine(Me.Label1.Text, Me.ListView1.SelectedItems(0).Text)
        If System.IO.File.Exists(vxF) = False Then
            Exit Sub
        End If

        Dim vxSc As New SplitClashB
        vxSc.xFileA = vxF
        vxSc.Ang = PinCd

        Dim vxRt As String = vxSc.Hedder
        ' "+OK" means the header was read but no key file is available; only "+ALLOK" goes on to
        ' the save dialog.
        If vxRt = "+OK" Then
            ErrMsg("キーファイルが無いので復号できません。")
            Exit Sub
        ElseIf vxRt = "+ALLOK" Then

        Else
            ErrMsg("このファイルは処理できません。")
            Exit Sub
        End If

        With Me.SaveFileDialog1
            .Title = ""
            .AddExtension = True
            .CheckFileExists = False
            .CheckPathExists = True
            .CreatePrompt = False
            ' Derived from the embedded name. For example, xSave2 = "report.docx" gives the filter
            ' "docxファイル|*.docx" and a suggested file report.docx in the current folder.
            .DefaultExt = Path.GetExtension(vxSc.xSave2)
            .Filter = Replace(Path.GetExtension(vxSc.xSave2), ".", "") & _
                            "ファイル|*" & Path.GetExtension(vxSc.xSave2)
            .OverwritePrompt = True
            .Title = "名前をつけて保存"
            .FileName = System.IO.Path.Combine(Me.Label1.Text, vxSc.xSave2)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                vxSc.xSave3 = .FileName
            Else
                Exit Sub
            End If
        End With

        ' ClsJoin writes to xSave3. Any return other than "+OK" is shown to the user as the error
        ' text.
        vxRt = vxSc.ClsJoin

        If vxRt <> "+OK" Then
            ErrMsg(vxRt)
        Else
            IfoMsg("復号完了")
        End If
    End Sub

    Private Sub パスワードを使わないToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xPsA.Click
        If Cok() = False Then
            ErrMsg("展開中のファイルがあります。")
            Exit Sub
        End If

        Me.xPsA.Checked = True
        Me.xPsB.Checked = False

        ' Clearing PinCd changes what Hedder reports, so the list is re-read straight after.
        PinCd = ""

        Me.DrowList(Me.Label1.Text)
    End Sub

    Private Sub xPsB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xPsB.Click
        If Cok() = False Then
            ErrMsg("展開中のファイルがあります。")
            Exit Sub
        End If

        ' Only PinCd is read after the dialog closes. An empty value leaves the no-password item
        ' checked; anything else checks the password item.
        Dim vxF As New PassInput
        vxF.ShowDialog()

        If PinCd = "" Then
            Me.xPsA.Checked = True
            Me.xPsB.Checked = False
        Else
            Me.xPsA.Checked = False
            Me.xPsB.Checked = True
        End If

        Me.DrowList(Me.Label1.Text)
    End Sub

    ''' <summary>
    ''' Returns False if any row's status subitem reads 展開中, otherwise True; an empty list counts as
    ''' True.
    ''' </summary>
    Private Function Cok() As Boolean
        With Me.ListView1
            For ix As Integer = 0 To .Items.Count - 1
                If .Items(ix).SubItems(2).Text = "展開中" Then
                    Return False
                End If
            Next
        End With
        Return True
    End Function


End Class
