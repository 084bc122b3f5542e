' Runs one restore job in a window. The split source named by Stf is joined into a working file
' under Main.Svf and opened with its associated program. If the file changed while it was open, it
' is split again, checked by joining the new parts back and comparing MD5 hashes, and then swapped
' in over the old parts. xStart drives the whole path, and callers set Stf and StIndex first.
' TimerEnd logs a final line and arms Timer1 so the form disposes itself. Every temporary path
' goes into a list that the Finally block hands to Main.SyuD, whatever the outcome.
Imports System.IO

Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Timer1
            ' The 3000 ms delay between TimerEnd and disposal leaves the last message readable;
            ' the timer stays off until TimerEnd enables it.
            .Interval = 3000
            .Enabled = False
        End With
    End Sub

    Dim xPrs As Process
    Public Stf As String
    Public StIndex As Integer
    ''' <summary>
    ''' Path of the decrypted working file; FormClosing treats its existence as a job still in
    ''' progress.
    ''' </summary>
    Private ProsFile As String
    Private Cls As New SplitClashB
    Private Pm As String
    '解凍処理
    Public Sub xStart()
        ' Collects the files the job creates or displaces, for destruction in the Finally block.
        Dim xAr As New ArrayList
        Try
            ProsFile = ""
            ' The key is read once here so the re-split and the check join below both use the same
            ' value.
            Pm = Main.PinCd
            Me.Text = Path.GetFileName(Stf) & "の復元状態"
            Me.Top = 0
            Me.Left = 0
            Application.DoEvents()
            If File.Exists(Stf) = False Then
                TimerEnd(Path.GetFileName(Stf) + " が読み込めません。")
                Exit Sub
            End If
            xAdd("展開しています")
            Cls = New SplitClashB
            Cls.xFileA = Stf
            Cls.Ang = Main.PinCd

            Dim Rs As String = Cls.Hedder()
            ' Hedder must return "+ALLOK" to go on; "+OK" is reported as a missing key file, and
            ' anything else as a file that cannot be processed.
            If Rs <> "+ALLOK" Then
                If Rs = "+OK" Then
                    TimerEnd("キーファイルが見つかりません。")
                    Exit Sub
                Else
                    TimerEnd("このファイルは処理できません。")
                    Exit Sub
                End If
            End If

            If Directory.Exists(Main.Svf) = False Then
                Directory.CreateDirectory(Main.Svf)
            End If

            ProsFile = Path.Combine(Main.Svf, Cls.xSave2)
            Cls.xSave3 = ProsFile

            '同名ファイルが既にある場合
            If File.Exists(ProsFile) = True Then
                TimerEnd("このファイルは既に開かれている" & vbLf & "又は同名のファイルを処理中です。")
                Exit Sub
            End If
            ' ProsFile is added only after the existence check, so a same-named file from another
            ' open job is never handed to the cleanup.
            xAr.Add(ProsFile)

            Rs = Cls.ClsJoin()
            If Rs <> "+OK" Then
                TimerEnd("復号できませんでした。" & vbLf & Rs)

                Exit Sub
            End If


            xAdd("復号完了・アプリケーション終了待ち")
            If File.Exists(ProsFile) = False Then
                TimerEnd("復号に失敗しました・ファイルがありません。")
                Exit Sub
            End If
            ' Blocks until the joined file can be opened for read and write, so the viewer is not
            ' started on a file still being written.
            xDo()

            xPrs = Process.Start(Cls.xSave3)
            ' The form waits for the program only when Huk is 1, spinning with DoEvents so the
            ' window stays responsive.
            If Cls.Huk = 1 Then
                Try
                    ' Process.Start returns Nothing when an already running program took the file,
                    ' so there is no process to watch.
                    If xPrs Is Nothing = False Then
                        Do
                            Application.DoEvents()
                            If xPrs.HasExited = True Then Exit Do
                        Loop
                    Else
                        Main.ErrMsg("ＭＤＩアプリで開かれた為、アプリの終了を監視できません。")
                    End If
                Catch ex As Exception
                    Main.ErrMsg("ＭＤＩアプリで開かれた為、アプリの終了を監視できません。")
                End Try

            End If

            ' Waits again in case the program still holds the file after exit, or in case no wait
            ' happened at all.
            xDo()

            Dim xFl As New FileInfo(ProsFile)
            Dim xOrgA As String = Cls.xFileA
            Dim xOrgB As String = Cls.xFileB

            Dim xTime As Date
            ' xModeC holds the recorded last-write time; an equal time means no edit, so the job
            ' ends and the working file is just destroyed. A value that does not parse counts as
            ' changed.
            If Date.TryParse(Cls.xModeC, xTime) = True Then
                If xFl.LastWriteTime = xTime Then
                    TimerEnd("ファイルの変更なし・削除後終了します。")
                    Exit Sub
                End If
            End If
            Cls.xModeB = xFl.CreationTime.ToString
            Cls.xModeC = xFl.LastWriteTime.ToString


            Dim xFiA As New FileInfo(Cls.xFileA)
            Dim xFiB As New FileInfo(Cls.xFileB)
            ' Both original parts are checked before any new parts are made, so a read-only part
            ' cannot cause a partial swap.
            If xFiA.IsReadOnly = True OrElse xFiB.IsReadOnly = True Then
                TimerEnd("ファイルは更新されていますが、読み取り専用のため上書きはできません。")
                Exit Sub
            End If

            xAdd("再暗号化中")
            '再暗号化
            Dim xSp As New SplitClashA
            With xSp
                .xMoto = ProsFile
                .xSave1 = Cls.xSave1
                .xSave2 = Cls.xSave2
                .xModeA = Cls.xModeA
                .Seacret = Cls.Seacret
                .xExt = Cls.xExt
                .SaveDirA = Main.Svf
                .SaveDirB = Main.Svf
                .Ang = Pm
                .Huk = Cls.Huk
                Rs = .ClsSplit()

            End With
            ' The new parts join the list before Rs is checked, so a failed split still has its
            ' output destroyed.
            xAr.Add(xSp.xFileA)
            xAr.Add(xSp.xFileB)
            If Rs <> "+OK" Then
                TimerEnd("再暗号化に失敗しました" & vbLf & "ファイルの変更は適用されません。" & vbLf & Rs)
                Exit Sub
            End If

            xAdd("復号してチェックします。")
            Dim xRn As String
            Dim xRt As String
            Do
                ' Picks a random name not already in Main.Svf for the check join's output.
                xRn = Path.Combine(Main.Svf, Path.GetRandomFileName)
                If File.Exists(xRn) = False Then
                    Exit Do
                End If
            Loop
            xAr.Add(xRn)
            Dim zb As New SplitClashB
            With zb
                .xFileA = xSp.xFileA
                .SgFile = xSp.xFileB
                .xSave3 = xRn
                .Ang = Pm
                xRt = .Hedder()
            End With
            If xRt <> "+ALLOK" Then
                TimerEnd("照合失敗（ヘッダー異常）")
                Exit Sub
            End If
            xAdd("ヘッダー正常、キーファイル所在確認")
            xRt = zb.ClsJoin()
            If xRt <> "+OK" Then
                TimerEnd("照合失敗（キーファイルが確認できませんでした）")
                Exit Sub
            Else
                ' The rejoined hash xHs must equal the MD5 of the edited working file, showing
                ' that the new parts restore the same content.
                xRt = ClashComm.xMd5Hash(ProsFile)
                If zb.xHs <> xRt Then
                    TimerEnd("照合失敗（ハッシュ不一致）")
                    Exit Sub
                End If
                xAdd("ハッシュ一致")
            End If
            ' The originals are renamed aside in their own folder before the new parts move in,
            ' because File.Move fails when the target exists. The old parts join the shred list
            ' only once the new parts are in place, so a failed swap keeps them.
            Do
                xRn = Path.Combine(Path.GetDirectoryName(xOrgA), Path.GetRandomFileName)
                If File.Exists(xRn) = False Then
                    Exit Do
                End If
            Loop
            File.Move(xOrgA, xRn)
            Do
                xRt = Path.Combine(Path.GetDirectoryName(xOrgB), Path.GetRandomFileName)
                If File.Exists(xRt) = False Then Exit Do
            Loop
            File.Move(xOrgB, xRt)
            File.Move(xSp.xFileA, xOrgA)
            File.Move(xSp.xFileB, xOrgB)
            xAr.Add(xRn)
            xAr.Add(xRt)


        Catch ex As Exception
            ' The exception is logged and the Finally block still destroys everything gathered so
            ' far.
            xAdd("例外エラー" & vbLf & ex.ToString)
        Finally
            Application.DoEvents()
            Dim xErf As Integer = 0
            xAdd("使ったファイルを破壊・消去しています。")
            ' Each path goes to Main.SyuD, and only "+OK" counts as success; after a swap, the xSp
            ' paths no longer hold files because they were moved.
            For i As Integer = 0 To xAr.Count - 1
                If Main.SyuD(xAr(i).ToString) <> "+OK" Then
                    xErf = xErf + 1
                    xAdd(Path.GetFileName(CType(xAr(i), String)) & "破壊失敗")
                Else
                    xAdd(Path.GetFileName(CType(xAr(i), String)) & "破壊成功")
                End If
            Next
            If xErf <> 0 Then
                ' When any file could not be destroyed, the user may open the Main.Svf folder with
                ' the shell to remove the files by hand.
                Dim xRst As MsgBoxResult = MsgBox(xErf.ToString + "個のファイルを削除できませんでした。" & vbLf & "保存先を表示しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "削除失敗")
                If xRst = MsgBoxResult.Yes Then
                    System.Diagnostics.Process.Start(Main.Svf)
                End If
            End If
            ' The row is reset on every exit, failures included, when there is a list.
            If Main.Sfm IsNot Nothing Then
                Main.Sfm.ListView1.Items(StIndex).SubItems(2).Text = "展開可能"
                Main.Sfm.ListView1.Items(StIndex).ForeColor = Color.Green
            End If
            Stf = ""

            ' TimerEnd runs here even after an earlier TimerEnd, so the log always ends with the
            ' closing line.
            TimerEnd("終了します")

        End Try
    End Sub

    ''' <summary>
    ''' Polls until Cls.xSave3 opens for read and write. Any exception, including a missing file,
    ''' simply retries, so the loop does not end until the open succeeds.
    ''' </summary>
    Private Sub xDo()
        Do
            Try
                Application.DoEvents()
                Dim xFlx As New FileStream(Cls.xSave3, FileMode.Open, FileAccess.ReadWrite)
                xFlx.Close()
                Exit Do
            Catch ex As Exception

            End Try
        Loop
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Confirming marks the row red and disposes the form, leaving the working file on disk;
        ' declining cancels the close.
        If File.Exists(ProsFile) = True Then
            Dim xRst As MsgBoxResult = MsgBox(Path.GetFileName(Cls.xSave3) & "は開かれています。" & vbLf & "このまま終了すると再暗号化・消去されません" & vbLf & "終了しますが？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "確認")
            If xRst = MsgBoxResult.Yes Then
                Main.Sfm.ListView1.Items(StIndex).SubItems(2).Text = "異常終了"
                Main.Sfm.ListView1.Items(StIndex).ForeColor = Color.Red
                Me.Dispose()
            Else
                e.Cancel = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Restores the form even if it is hidden or minimised, so the message is seen before Timer1
    ''' disposes it.
    ''' </summary>
    Private Sub TimerEnd(ByVal xMsg As String)
        Try
            xAdd(xMsg)
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
            Timer1.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The first tick after TimerEnd disposes the form, about 3000 ms after the last message.
        Me.Dispose()
    End Sub
    '人に見せるために使用
    Private Sub xAdd(ByVal xStr As String)
        ' Scrolls to the newest line and pumps messages so progress shows during the long
        ' synchronous job.
        ListBox1.Items.Add(xStr)
        ListBox1.TopIndex = ListBox1.Items.Count - 1
        Application.DoEvents()
    End Sub

End Class
