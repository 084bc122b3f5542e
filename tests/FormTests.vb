''' <summary>
''' The windows FmMain opens, and the start with a launcher file.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub TempFilesWindowShredsTheChosenFile()
        ' Form2 lists the files in Main.Svf, so the folder and file are made before the form is
        ' shown.
        Directory.CreateDirectory(Main.Svf)
        Dim xFile As String = Data(Main.Svf, "left.txt", 100)
        Using xForm As New Form2, xDlg As New Dialogs
            xForm.Show()
            Assert.Equal("left.txt", xForm.ListView1.Items(0).Text)
            xForm.ListView1.Items(0).Selected = True
            ' Deleting the selected row shreds its file, names it in the message and removes the
            ' row.
            xForm.削除ToolStripMenuItem.PerformClick()
            Assert.Equal("SplitClash:left.txtを完全に削除しました。", xDlg.Seen.Last)
            Assert.False(File.Exists(xFile))
            Assert.Equal(0, xForm.ListView1.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ShredderShredsWhatIsDroppedOnItAfterYes()
        Dim xDir As String = NewDir()
        Dim xYes As String = Data(xDir, "yes.txt", 100), xNo As String = Data(xDir, "no.txt", 100)
        ' Only the third dialog is answered No. The test expects yes.txt's confirmation to go
        ' through, its done message to be second, and no.txt's confirmation to be declined, which
        ' leaves three messages and only no.txt on disk.
        Using xForm As New Syu, xDlg As New Dialogs(Nothing, Nothing, AddressOf Dialogs.No)
            xForm.Show()
            Dialogs.Raise(xForm.La, "OnDragDrop", Dialogs.Drop(xYes, xNo))
            Assert.Equal("SplitClash:yes.txtを完全に削除しました。", xDlg.Seen(1))
            Assert.Equal(3, xDlg.Seen.Count)
        End Using
        Assert.Equal({xNo}, Directory.GetFiles(xDir))
    End Sub

    <Fact>
    Public Sub PasswordMustBeFourToSixteenCharacters()
        ' Inputs of 3 and 17 characters are each refused with one error and leave PinCd empty; 16
        ' characters are accepted.
        Main.PinCd = ""
        For Each xPass In {"abc", New String("x"c, 17)}
            Using xForm As New PassInput, xDlg As New Dialogs
                xForm.Show()
                xForm.TextBox1.Text = xPass
                xForm.Button1.PerformClick()
                Assert.Equal("エラー", xDlg.Seen.Single.Split(":"c)(0))
                Assert.Equal("", Main.PinCd)
            End Using
        Next
        Using xForm As New PassInput
            xForm.Show()
            xForm.TextBox1.Text = New String("x"c, 16)
            ' Enter in the text box confirms like Button1: PinCd gets all 16 characters and the
            ' form is disposed.
            Dialogs.Raise(xForm.TextBox1, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Enter))
            Assert.Equal(16, Main.PinCd.Length)
            Assert.True(xForm.IsDisposed)
        End Using
        ' PinCd is shared, so it is cleared for later tests.
        Main.PinCd = ""
    End Sub

    ''' <summary>Ang with its source file and output folders set, as a user sets them.</summary>
    Private Function NewAng(src As String, outDir As String) As Ang
        ' Both output folders are set to outDir, so the launcher and the key land in one folder;
        ' that is why the encryption test counts two files there.
        Dim xAng As New Ang
        xAng.Show()
        xAng.La.Text = src
        xAng.P1A.Text = outDir
        xAng.P1B.Text = outDir
        Return xAng
    End Function

    <Fact>
    Public Sub EncryptChecksInputsThenSplitsVerifiesAndShreds()
        Dim xOut As String = NewDir()
        Dim xSrc As String = Data(NewDir(), "plan.doc", 5000)
        ' Inputs are checked in this order: a missing source (the path with an extra x), a
        ' password under 4 characters, one over 16, then a confirmation that differs. Each failure
        ' shows exactly one error.
        Using xAng As Ang = NewAng(xSrc & "x", xOut), xDlg As New Dialogs
            xAng.Button1.PerformClick()
            xAng.La.Text = xSrc
            xAng.CheckBox1.Checked = True
            For Each xPass In {"abc", New String("x"c, 17)}
                xAng.TextBox1.Text = xPass : xAng.TextBox2.Text = xPass
                xAng.Button1.PerformClick()
            Next
            xAng.TextBox2.Text = "other"
            xAng.Button1.PerformClick()
            Assert.Equal({"エラー:このファイルは存在しません", "エラー:パスワードが短すぎます（４文字以上）",
                          "エラー:パスワードが長すぎます（１６文字以内）", "エラー:パスワードが一致しません・再度入力してください。"}, xDlg.Seen)

            xAng.TextBox1.Text = "pass1234" : xAng.TextBox2.Text = "pass1234"
            ' With E2 checked, the source is deleted after encryption: a delete confirmation
            ' appears, then the success message ending in the deletion note.
            xAng.E2.Checked = True
            xAng.Button1.PerformClick()
            Assert.StartsWith("削除確認:", xDlg.Seen(4))
            Assert.StartsWith("SplitClash:正常終了しました。", xDlg.Seen(5))
            Assert.EndsWith("暗号化前のファイルの処置：削除しました。", xDlg.Seen(5))
        End Using
        ' The source is gone, the output folder holds exactly the launcher and key, and Main.DmyF
        ' is left empty.
        Assert.False(File.Exists(xSrc))
        Assert.Equal(2, Directory.GetFiles(xOut).Length)
        Assert.Empty(Directory.GetFiles(Main.DmyF))
    End Sub

    <Fact>
    Public Sub StopCancelsARunningSplit()
        Dim xOut As String = NewDir()
        ' A 30,000,000-byte source keeps the split running long enough for the timer to see both
        ' parts and click Button1 again, which then stops the run. Only the cancel error is shown,
        ' the button label returns and the output folder ends up empty.
        Using xAng As Ang = NewAng(Data(NewDir(), "big.bin", 30000000), xOut), xDlg As New Dialogs,
              xClick As New Timer With {.Interval = 50}
            AddHandler xClick.Tick, Sub()
                                        If Directory.GetFiles(xOut).Length = 2 Then xClick.Stop() : xAng.Button1.PerformClick()
                                    End Sub
            xClick.Start()
            xAng.Button1.PerformClick()
            Assert.Equal({"エラー:キャンセルされました"}, xDlg.Seen)
            Assert.Equal("暗号化開始", xAng.Button1.Text)
        End Using
        Assert.Empty(Directory.GetFiles(xOut))
    End Sub

    <Fact>
    Public Sub StartWithALauncherFileReEncryptsTheEditedFile()
        Dim xSp As SplitClashA = SplitEditor(NewDir(), NewDir())
        ' Sfm is cleared so that main starts from the launcher path alone, with no window already
        ' set.
        Main.Sfm = Nothing
        Main.main({xSp.xFileA})
        AssertEdited(xSp)

        ' The key can't be set aside (a folder took its name while the editor ran): the launcher,
        ' set aside first, is kept and still opens with the key.
        xSp = SplitEditor(NewDir(), NewDir())
        Dim xKey As String = Path.Combine(NewDir(), "key")
        Using xSwap As New Timer With {.Interval = 10}
            ' The timer waits until edit.exe appears in Main.Svf. It then moves the key and puts a
            ' folder under the key's name.
            AddHandler xSwap.Tick, Sub()
                                       If Not File.Exists(Path.Combine(Main.Svf, "edit.exe")) Then Return
                                       xSwap.Stop()
                                       File.Move(xSp.xFileB, xKey)
                                       Directory.CreateDirectory(xSp.xFileB)
                                   End Sub
            xSwap.Start()
            Main.main({xSp.xFileA})
        End Using
        ' Afterwards the launcher's folder must hold exactly one file, and joining it with the
        ' moved key must give back the original bytes.
        Dim xJn As New SplitClashB With {.xFileA = Directory.GetFiles(Path.GetDirectoryName(xSp.xFileA)).Single(),
            .SgFile = xKey, .Ang = "", .xSave3 = Path.Combine(NewDir(), "out.exe")}
        Assert.Equal("+ALLOK", xJn.Hedder())
        Assert.Equal("+OK", xJn.ClsJoin())
        Assert.Equal(File.ReadAllBytes(xSp.xMoto), File.ReadAllBytes(xJn.xSave3))
    End Sub
End Class
