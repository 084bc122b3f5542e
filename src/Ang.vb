''' <summary>
''' A form that gathers an input file, two output folders, a key-file placement mode, an optional
''' password and what to do with the original, then encrypts through SplitClashA and checks the
''' result with SplitClashB. Button1 acts as both start and cancel: its caption is set to "中止"
''' around ClsSplit, and a click while that caption shows only sets Clia.Cfg on the running
''' instance. After ClsSplit succeeds, SplitClashB runs Hedder and then ClsJoin on the two produced
''' files, writing to a fresh random path under Main.DmyF, and Main.SyuD removes the outputs if
''' either step fails. The original is deleted, moved or kept only after both checks pass. CmtDrow
''' rebuilds the option summary and disables Button1 when the relative key folder is invalid.
''' </summary>
Public Class Ang
    ''' <summary>
    ''' Set to True when P1A is chosen by dialog or drop. While it stays False, picking a new input
    ''' file resets P1A to that file's folder.
    ''' </summary>
    Dim CgFgA As Boolean '出力先フォルダの変更フラグA
    ''' <summary>
    ''' Same rule for P1B, which La_Click and La_DragDrop may also point at a removable drive or at
    ''' the key folder.
    ''' </summary>
    Dim CgFgB As Boolean '出力先フォルダの変更フラグB
    ''' <summary>
    ''' Kept as a field so that a cancel click can reach the instance that is running. Button1_Click
    ''' replaces it with a new instance at each start.
    ''' </summary>
    Dim Clia As New SplitClashA
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The button caption serves as the running state. This branch only asks the current run to
        ' stop and never starts a new one.
        If Me.Button1.Text = "中止" Then
            Try
                ' Any exception from setting the stop flag is ignored.
                Clia.Cfg = True
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        ' A new instance for each run, so no field values carry over from an earlier run.
        Clia = New SplitClashA


        '入力データのチェック
        If System.IO.File.Exists(Me.La.Text) = False Then
            Main.ErrMsg("このファイルは存在しません")
            Exit Sub
        End If
        ' The key folder is needed only when T4 (place specified) is selected.
        If Me.T4.Checked Then
            If System.IO.Directory.Exists(Me.Lb.Text) = False Then
                Main.ErrMsg("キーファイルの保存先が存在しません")
                Exit Sub
            End If
        End If
        If IO.Directory.Exists(Me.P1A.Text) = False Then
            Main.ErrMsg("保存先フォルダが指定されていない・または存在しません。")
            Exit Sub
        End If
        ' These checks apply only with CheckBox1 checked: both boxes must match and the length
        ' must be 4 to 16 inclusive. For example, 3 or 17 characters are rejected.
        If Me.CheckBox1.Checked Then
            If Me.TextBox1.Text <> Me.TextBox2.Text Then
                Main.ErrMsg("パスワードが一致しません・再度入力してください。")
                Exit Sub
            End If
            If Me.TextBox1.Text.Length > 16 Then
                Main.ErrMsg("パスワードが長すぎます（１６文字以内）")
                Exit Sub
            End If
            If Me.TextBox1.Text.Length < 4 Then
                Main.ErrMsg("パスワードが短すぎます（４文字以上）")
                Exit Sub
            End If
        End If


        ' ZetPas returns "-Err" when the folder does not lie under its base. Here T12 passes 1 and
        ' T13 passes 2.
        If Me.T4.Checked Then
            ' With T11 selected, neither relative-path check runs and Lb is taken as an absolute
            ' folder.
            If Me.T12.Checked Then
                If Main.ZetPas(Me.Lb.Text, 1) = "-Err" Then
                    Main.ErrMsg("指定フォルダがディスクトップにありません")
                    Exit Sub
                End If
            ElseIf Me.T13.Checked Then
                If Main.ZetPas(Me.Lb.Text, 2) = "-Err" Then
                    Main.ErrMsg("指定フォルダがマイドキュメントにありません")
                    Exit Sub
                End If
            End If
        End If


        '変数の移し替え
        Clia.xMoto = Me.La.Text
        ' Without a password, an empty string is handed to the encryptor.
        If Me.CheckBox1.Checked Then
            Clia.Ang = Me.TextBox1.Text
        Else
            Clia.Ang = ""
        End If
        Clia.SaveDirA = Me.P1A.Text
        Clia.SaveDirB = Me.P1B.Text

        Clia.xSave1 = Me.Lb.Text

        ' San is 0, 1 or 2 for T11, T12 or T13, matching the base argument given to ZetPas above.
        ' If none is checked, San keeps the new instance's default.
        If Me.T11.Checked = True Then
            Clia.San = 0
        ElseIf Me.T12.Checked = True Then
            Clia.San = 1
        ElseIf Me.T13.Checked = True Then
            Clia.San = 2
        End If
        ' xModeA 1 to 4 follows T1 to T4. The same number is mapped back to a drive description in
        ' the final message, and having no option checked aborts.
        If Me.T1.Checked Then
            Clia.xModeA = 1
        ElseIf Me.T2.Checked Then
            Clia.xModeA = 2
        ElseIf Me.T3.Checked Then
            Clia.xModeA = 3
        ElseIf Me.T4.Checked Then
            Clia.xModeA = 4
            If System.IO.Directory.Exists(Me.Lb.Text) = False Then
                Main.ErrMsg("キーファイルの保存先が不正です。")
                Exit Sub
            End If
        Else
            Main.ErrMsg("キーファイルの保存先が不正です。")
            Exit Sub
        End If

        ' Rb1 means the decrypted file may be rewritten. CmtDrow warns that with T1 the key on
        ' CD/DVD media cannot be rewritten.
        If Me.Rb1.Checked = True Then
            Clia.xReadOnly = False
        ElseIf Me.Rb2.Checked = True Then
            Clia.xReadOnly = True
        Else
            Main.ErrMsg("復号方式が不正です。")
            Exit Sub
        End If

        ' Rc2 hides all information when decryption fails, while Rc1 still allows the file name
        ' and key location to be viewed.
        If Me.Rc1.Checked = True Then
            Clia.Seacret = False
        ElseIf Me.Rc2.Checked = True Then
            Clia.Seacret = True
        Else
            Main.ErrMsg("表示方式が不正です。")
            Exit Sub
        End If

        ' Huk 1 (CBD checked) starts disposal or re-encryption after the application exits. Huk 0
        ' starts it as soon as the file becomes accessible.
        If Me.CBD.Checked = False Then
            Clia.Huk = 0
        Else
            Clia.Huk = 1
        End If

        '呼び出し
        Button1.Text = "中止"
        Dim ResS As String
        ' Any result other than "+OK" is the error text itself and is shown as is.
        ResS = Clia.ClsSplit()
        Button1.Text = "暗号化開始"

        If ResS <> "+OK" Then
            Main.ErrMsg(ResS)
            Exit Sub
        End If


        '整合性の確認
        Dim Clib As New SplitClashB
        ' The check reads back exactly the two files ClsSplit reported.
        Clib.xFileA = Clia.xFileA : Clib.SgFile = Clia.xFileB
        Clib.Ang = Me.TextBox1.Text
        ' The working folder is created on demand before a temporary name is chosen in it.
        If IO.Directory.Exists(Main.DmyF) = False Then
            IO.Directory.CreateDirectory(Main.DmyF)
        End If
        ' New random names are drawn until one is not already taken, so an existing file there is
        ' not used as the output.
        Do
            Clib.xSave3 = IO.Path.Combine(Main.DmyF, IO.Path.GetRandomFileName)
            If IO.File.Exists(Clib.xSave3) = False Then Exit Do
        Loop
        ResS = Clib.Hedder
        ' Hedder must return "+ALLOK". On any other result both outputs are removed, so a failed
        ' encryption leaves no files behind.
        If ResS <> "+ALLOK" Then
            Main.ErrMsg("暗号化後の照合に失敗しました")
            Call Main.SyuD(Clia.xFileA) : Call Main.SyuD(Clia.xFileB)
            Exit Sub
        End If

        ' A join failure also removes both outputs before its message is shown.
        ResS = Clib.ClsJoin()
        If ResS <> "+OK" Then
            Main.ErrMsg(ResS)
            Call Main.SyuD(Clia.xFileA) : Call Main.SyuD(Clia.xFileB)
            Exit Sub
        End If

        ' The joined file was needed only for the check and is removed once it succeeds.
        Call Main.SyuD(Clib.xSave3)

        Dim FS, FS2 As String

        '元ファイルの消去（移動）操作
        If Me.E2.Checked Then
            ' E2 deletes through Main.SyuD only after a Yes answer. FS carries the outcome text
            ' into the final message.
            Dim Res As MsgBoxResult
            Res = MsgBox(IO.Path.GetFileName(Me.La.Text) & "を完全に消去します。" & vbLf & _
                         "消去されたファイルは復元できません。" & vbLf & _
                         "消去してもよろしいですか？", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "削除確認")
            If Res = MsgBoxResult.Yes Then
                ResS = Main.SyuD(Me.La.Text)
                If ResS = "+OK" Then
                    FS = "削除しました。"
                Else
                    FS = "削除に失敗しました。手動で削除する必要があります。"
                End If
            Else
                FS = "処理しません"
            End If
        ElseIf Me.E3.Checked Then
            ' E3 moves the original into EL. It refuses when EL is missing or a file with the same
            ' name is already there, and any exception from Move becomes failure text. Otherwise
            ' (E1) nothing is done.
            If IO.Directory.Exists(Me.EL.Text) = False Then
                FS = "移動先のフォルダが存在しないので処理していません。"
            Else
                Try
                    FS2 = IO.Path.GetFileName(Me.La.Text)
                    FS2 = IO.Path.Combine(EL.Text, FS2)
                    If IO.File.Exists(FS2) = False Then
                        IO.File.Move(Me.La.Text, FS2)
                        FS = "ファイルを移動しました。"
                    Else
                        FS = "同名のファイルがあるので移動できませんでした。"
                    End If
                Catch ex As Exception
                    FS = "ファイルの移動に失敗しました。"
                End Try
            End If
        Else
            FS = "処理しません。"
        End If


        '表示系
        Try
            ' Only display code is inside this Try, so a failure here cannot undo the finished
            ' encryption.
            Select Case Clia.xModeA
                Case 1
                    ResS = "ＣＤ／ＤＶＤドライブ"
                Case 2
                    ResS = "リムーバブルディスク"
                Case 3
                    ResS = "ネットワークドライブ"
                Case 4
                    ResS = "場所指定<" & Clia.xSave1 & ">"
                Case Else
                    ResS = "???"
            End Select

            Call Main.IfoMsg("正常終了しました。" & vbLf & vbLf & _
                             "起動ファイル：" & IO.Path.GetFileName(Clia.xFileA) & vbLf & _
                             "キーファイル：" & IO.Path.GetFileName(Clia.xFileB) & vbLf & vbLf & _
                             "キーファイル<" & IO.Path.GetFileName(Clia.xFileB) & ">は指定した保存場所へ移動してください" & vbLf & _
                             "保存先：" & ResS & vbLf & vbLf & _
                             "暗号化前のファイルの処置：" & FS)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The dialog preselects the current file only if it still exists. After a choice, output
    ''' folders follow the input's folder unless the user set them explicitly.
    ''' </summary>
    Private Sub La_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles La.Click
        Dim Dt As String

        With Me.OpenFileDialog1
            .Title = "暗号化するファイルの選択"
            .Multiselect = False
            .CheckFileExists = True
            .CheckPathExists = True
            If IO.File.Exists(Me.La.Text) Then
                .FileName = Me.La.Text
            Else
                .FileName = ""
            End If

            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.File.Exists(.FileName) = False Then
                Main.ErrMsg("このファイルは存在しません")
                Exit Sub
            End If
            Me.La.Text = .FileName
        End With
        If Me.CgFgA = False Then Me.P1A.Text = IO.Path.GetDirectoryName(Me.La.Text)
        If Me.CgFgB = False Then
            Me.P1B.Text = IO.Path.GetDirectoryName(Me.La.Text)
            ' For P1B, T2 prefers the folder from Main.DriveCheck2 and T4 prefers the key folder,
            ' each only if it exists. Otherwise P1B stays at the input's folder.
            If Me.T2.Checked = True Then
                'リムーバブルドライブ
                Dt = Main.DriveCheck2() : If IO.Directory.Exists(Dt) Then Me.P1B.Text = Dt
            ElseIf Me.T4.Checked = True Then
                If IO.Directory.Exists(Me.Lb.Text) Then Me.P1B.Text = Me.Lb.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike P1A and P1B, choosing the key folder sets no flag, because input selection reads Lb
    ''' but never overwrites it.
    ''' </summary>
    Private Sub Lb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lb.Click
        With Me.FolderBrowserDialog1
            .Description = "キーファイルの読込先"
            If IO.Directory.Exists(Me.Lb.Text) Then .SelectedPath = Me.Lb.Text
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.Directory.Exists(.SelectedPath) = False Then
                Main.ErrMsg("このフォルダは存在しません")
                Exit Sub
            End If
            Me.Lb.Text = .SelectedPath
        End With
    End Sub

    Private Sub P1A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P1A.Click
        With Me.FolderBrowserDialog1
            .Description = "暗号化後の出力先"
            If IO.Directory.Exists(Me.P1A.Text) Then .SelectedPath = Me.P1A.Text
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.Directory.Exists(.SelectedPath) = False Then
                Main.ErrMsg("このフォルダは存在しません")
                Exit Sub
            End If
            Me.P1A.Text = .SelectedPath
            Me.CgFgA = True
        End With
    End Sub

    Private Sub P1B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P1B.Click
        With Me.FolderBrowserDialog1
            .Description = "暗号化後の出力先"
            If IO.Directory.Exists(Me.P1B.Text) Then .SelectedPath = Me.P1B.Text
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.Directory.Exists(.SelectedPath) = False Then
                Main.ErrMsg("このフォルダは存在しません")
                Exit Sub
            End If
            Me.P1B.Text = .SelectedPath
            Me.CgFgB = True
        End With
    End Sub

    ''' <summary>
    ''' Only the first dropped path is used. buf is an Object, so indexing it is resolved at run
    ''' time.
    ''' </summary>
    Private Sub La_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles La.DragDrop
        Dim buf As Object, Dt As String
        buf = e.Data.GetData(DataFormats.FileDrop)
        Dt = buf(0)
        If IO.File.Exists(Dt) = False Then
            Main.ErrMsg("このファイルは存在しません")
            Exit Sub
        End If
        Me.La.Text = Dt

        ' The same follow-the-input rule as La_Click applies after a drop.
        If Me.CgFgA = False Then Me.P1A.Text = IO.Path.GetDirectoryName(Me.La.Text)
        If Me.CgFgB = False Then
            Me.P1B.Text = IO.Path.GetDirectoryName(Me.La.Text)
            If Me.T2.Checked = True Then
                'リムーバブルドライブ
                Dt = Main.DriveCheck2() : If IO.Directory.Exists(Dt) Then Me.P1B.Text = Dt
            ElseIf Me.T4.Checked = True Then
                If IO.Directory.Exists(Me.Lb.Text) Then Me.P1B.Text = Me.Lb.Text
            End If
        End If
    End Sub

    Private Sub Lb_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Lb.DragDrop
        Dim buf As Object, Dt As String
        buf = e.Data.GetData(DataFormats.FileDrop)
        Dt = buf(0)
        If IO.Directory.Exists(Dt) = False Then
            Main.ErrMsg("このディレクトリは存在しません")
            Exit Sub
        End If
        Me.Lb.Text = Dt
    End Sub

    Private Sub P1A_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles P1A.DragDrop
        Dim buf As Object, Dt As String
        buf = e.Data.GetData(DataFormats.FileDrop)
        Dt = buf(0)
        If IO.Directory.Exists(Dt) = False Then
            Main.ErrMsg("このディレクトリは存在しません")
            Exit Sub
        End If
        Me.P1A.Text = Dt : Me.CgFgA = True
    End Sub
    ''' <summary>
    ''' A dropped folder counts as an explicit choice, just like the dialog.
    ''' </summary>
    Private Sub P1B_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles P1B.DragDrop
        Dim buf As Object, Dt As String
        buf = e.Data.GetData(DataFormats.FileDrop)
        Dt = buf(0)
        If IO.Directory.Exists(Dt) = False Then
            Main.ErrMsg("このディレクトリは存在しません")
            Exit Sub
        End If
        Me.P1B.Text = Dt : Me.CgFgB = True
    End Sub


    ''' <summary>
    ''' One handler serves all five drop targets. The Copy effect is set only for file drops, so
    ''' other data leaves the effect unchanged and the drop is not accepted.
    ''' </summary>
    Private Sub La_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles La.DragEnter, Lb.DragEnter, P1A.DragEnter, P1B.DragEnter, EL.DragEnter
        'eのDataにファイルのデータがあるか調べる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ドラッグされているのがファイルならコピーとする
            e.Effect = DragDropEffects.Copy
        End If
        Return
    End Sub

    ''' <summary>
    ''' Selecting T4 enables the key-folder controls and prompts for a folder only when Lb does not
    ''' already name an existing one.
    ''' </summary>
    Private Sub T4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T4.CheckedChanged
        If Me.T4.Checked = False Then
            Me.GroupBox5.Enabled = False
            Me.Lb.Enabled = False
        Else
            Me.GroupBox5.Enabled = True
            Me.Lb.Enabled = True
            If IO.Directory.Exists(Me.Lb.Text) = True Then Exit Sub
            With Me.FolderBrowserDialog1
                .Description = "キーファイルの読込先"
                If IO.Directory.Exists(Me.Lb.Text) Then .SelectedPath = Me.Lb.Text
                If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                If IO.Directory.Exists(.SelectedPath) = False Then
                    Main.ErrMsg("このフォルダは存在しません")
                    Exit Sub
                End If
                Me.Lb.Text = .SelectedPath
            End With
        End If
    End Sub

    ''' <summary>
    ''' The move-folder prompt appears only when E3 becomes checked and EL is not an existing
    ''' folder.
    ''' </summary>
    Private Sub E3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E3.CheckedChanged
        If Me.E3.Checked = False Then Exit Sub
        If IO.Directory.Exists(Me.EL.Text) = True Then Exit Sub
        With Me.FolderBrowserDialog1
            .Description = "ファイルの移動先"
            If IO.Directory.Exists(Me.EL.Text) Then .SelectedPath = Me.EL.Text
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.Directory.Exists(.SelectedPath) = False Then
                Main.ErrMsg("このフォルダは存在しません")
                Exit Sub
            End If
            Me.EL.Text = .SelectedPath
        End With
    End Sub

    ''' <summary>
    ''' This dialog only sets the move target. E3_CheckedChanged and EL_DragDrop set the same field.
    ''' </summary>
    Private Sub EL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EL.Click
        With Me.FolderBrowserDialog1
            .Description = "ファイルの移動先"
            If IO.Directory.Exists(Me.EL.Text) Then .SelectedPath = Me.EL.Text
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If IO.Directory.Exists(.SelectedPath) = False Then
                Main.ErrMsg("このフォルダは存在しません")
                Exit Sub
            End If
            Me.EL.Text = .SelectedPath
        End With
    End Sub

    Private Sub EL_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles EL.DragDrop
        Dim buf As Object, Dt As String
        buf = e.Data.GetData(DataFormats.FileDrop)
        Dt = buf(0)
        If IO.Directory.Exists(Dt) = False Then
            Main.ErrMsg("このディレクトリは存在しません")
            Exit Sub
        End If
        Me.EL.Text = Dt
    End Sub

    ''' <summary>
    ''' The summary is rebuilt on tab change and on load, not on each option change.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Call CmtDrow()
    End Sub

    Private Sub Ang_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Main.xVersion
        Call CmtDrow()
    End Sub

    ''' <summary>
    ''' Button1 and the list colour are reset first, so a warning from an earlier call is cleared
    ''' unless the same condition occurs again.
    ''' </summary>
    Private Sub CmtDrow()


        Me.Button1.Enabled = True
        Me.ListBox1.ForeColor = Color.Black

        Dim ent() As String '改行で区切ったパス
        Dim FS As String

        With Me.ListBox1.Items
            .Clear()
            .Add("")
            .Add("【　キーファイル保存場所　】")
            If Me.T1.Checked = True Then
                .Add("キーファイルをＣＤ・ＤＶＤに置いてください。")
            ElseIf Me.T2.Checked = True Then
                .Add("キーファイルはリムーバブルドライブに置いてください。")
            ElseIf Me.T3.Checked = True Then
                .Add("キーファイルはネットワークドライブに置いてください。")
            Else
                If Me.T12.Checked = True Then
                    .Add("キーの場所が指定されています。（ディスクトップを基点とした相対パス）")
                    ' The ZetPas result is split on line feeds. With two parts the second part is
                    ' shown, and an empty second part means the base folder itself, so the base
                    ' name is displayed instead.
                    FS = Main.ZetPas(Me.Lb.Text, 1)
                    ' On "-Err" the warning replaces FS, splits into one part and is shown in red
                    ' with Button1 disabled.
                    If FS = "-Err" Then FS = "※警告！！　指定フォルダがディスクトップにありません" : Me.Button1.Enabled = False : Me.ListBox1.ForeColor = Color.Red
                    ent = FS.Split(vbLf)
                    If ent.Length = 2 Then
                        If ent(1) = "" Then ent(1) = "ディスクトップ"
                        .Add("[ " & ent(1) & " ]")
                    Else
                        .Add("[ " & ent(0) & " ]")
                    End If
                ElseIf Me.T13.Checked = True Then
                    .Add("キーの場所が指定されています。（マイドキュメントを基点とした相対パス）")
                    FS = Main.ZetPas(Me.Lb.Text, 2)
                    ' Same handling with the documents folder as base.
                    If FS = "-Err" Then FS = "※警告！！　指定フォルダがマイドキュメントにありません" : Me.Button1.Enabled = False : Me.ListBox1.ForeColor = Color.Red
                    ent = FS.Split(vbLf)
                    If ent.Length = 2 Then
                        If ent(1) = "" Then ent(1) = "マイドキュメント"
                        .Add("[ " & ent(1) & " ]")
                    Else
                        .Add("[ " & ent(0) & " ]")
                    End If
                Else
                    ' With neither relative option checked, Lb is shown as an absolute path.
                    .Add("場所を指定（絶対パス）")
                    .Add("[ " & Me.Lb.Text & " ]")
                End If
            End If
            .Add("")
            .Add("【　暗号化後の処理　】")
            If Me.E1.Checked Then
                .Add("何もしません。")
            ElseIf Me.E2.Checked Then
                .Add("オリジナルファイルは暗号化後に電子シュレッダーで削除されます。")
            Else
                .Add("オリジナルファイルは暗号化後に指定フォルダに移動します。")
                .Add("[ " & Me.EL.Text & " ]")
            End If
            .Add("")
            .Add("【　ファイルの変更　】")
            ' With Rb1 and T1 both selected, the summary warns that a key on CD/DVD media cannot
            ' be rewritten.
            If Me.Rb1.Checked = True Then
                If Me.T1.Checked = True Then
                    .Add("キーの保存先がＣＤ・ＤＶＤの為、メディアの場合書き換えができません。")
                Else
                    .Add("ファイルの書き換えが有効です。")
                End If
            Else
                .Add("ファイルの書き換えが無効です。")
            End If
            .Add("")
            .Add("【　シークレット属性　】")
            If Me.Rc1.Checked = True Then
                .Add("復号できない場合でも、ファイル名・キーの場所などの情報は閲覧できます。")
            Else
                .Add("復号できない場合、全ての情報が表示されません。")
            End If
            .Add("")
            .Add("【　破棄・再暗号化のタイミング　】")
            ' Describes when disposal or re-encryption starts, matching the Huk value set in
            ' Button1_Click.
            If Me.CBD.Checked = True Then
                .Add("アプリケーションの終了後に処理を開始します。")
                .Add("※　注意：ＭＤＩアプリなどの場合は、親アプリが終了するまで処理ない事があります。")
            Else
                .Add("ファイルへのアクセスが可能になリ次第　処理を開始します。")
                .Add("※　注意：テキストドキュメントなどは　開いているのに破棄されてしまう場合があります。")
            End If
        End With

    End Sub

    ''' <summary>
    ''' The password boxes are editable only while CheckBox1 is checked, matching the validation in
    ''' Button1_Click.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Me.CheckBox1.Checked Then
            Me.TextBox1.Enabled = True : Me.TextBox2.Enabled = True
        Else
            Me.TextBox1.Enabled = False : Me.TextBox2.Enabled = False
        End If
    End Sub
End Class
