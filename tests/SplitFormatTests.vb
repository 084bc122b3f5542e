''' <summary>
''' Exercises the split format directly: SplitClashA.ClsSplit, or the Split helper, writes a
''' launcher and a key, and SplitClashB reads them back. Hedder is called first to read the header
''' and find the key, and ClsJoin then writes the joined file to xSave3, refusing to run without a
''' read header. The tests cover round trips with and without a password, wrong passwords, a flipped
''' byte and truncated parts, key lookup in the key folder and by a path relative to PasA, and
''' Main's shredders SyuD and xKill.
''' </summary>
Public Class SplitFormatTests

    <Theory>
    <InlineData("")>
    <InlineData("pass1234")>
    Public Sub SplitThenJoinGivesBackTheSameBytes(pass As String)
        Dim xDir As String = NewDir()
        Dim xSrc As String = Data(NewDir(), "doc.bin", 130001)
        Dim xSp As SplitClashA = Split(xSrc, xDir, xDir, pass)

        Dim xJn As New SplitClashB With {.xFileA = xSp.xFileA, .SgFile = xSp.xFileB, .Ang = pass}
        Assert.Equal("+ALLOK", xJn.Hedder())
        ' IsPass reports whether the header holds a password; xSave2 carries the original file
        ' name.
        Assert.Equal(pass <> "", xJn.IsPass)
        Assert.Equal("doc.bin", xJn.xSave2)
        xJn.xSave3 = Path.Combine(xDir, "out.bin")
        Assert.Equal("+OK", xJn.ClsJoin())
        Assert.Equal(File.ReadAllBytes(xSrc), File.ReadAllBytes(xJn.xSave3))
    End Sub

    <Fact>
    Public Sub WrongPasswordAndDamagedPartsAreRefused()
        Dim xDir As String = NewDir()
        Dim xSp As SplitClashA = Split(Data(NewDir(), "doc.bin", 5000), xDir, xDir, "pass1234")

        Dim xJn As New SplitClashB With {.xFileA = xSp.xFileA, .SgFile = xSp.xFileB, .Ang = ""}
        ' When a password was set, an empty Ang makes Hedder ask for one and a wrong one fails.
        ' ClsJoin then refuses because no header was read.
        Assert.Equal("パスワードが必要です", xJn.Hedder())
        xJn.Ang = "pass1235"
        Assert.NotEqual("+ALLOK", xJn.Hedder())
        Assert.Equal("ヘッダ情報の取得ができていません。", xJn.ClsJoin())

        Dim xBytes() As Byte = File.ReadAllBytes(xSp.xFileA)
        ' Flipping one bit at byte 100 of the launcher makes Hedder reject it even with the right
        ' password.
        xBytes(100) = xBytes(100) Xor CByte(1)
        xJn.xFileA = Path.Combine(xDir, "damaged")
        File.WriteAllBytes(xJn.xFileA, xBytes)
        xJn.Ang = "pass1234"
        Assert.Equal("このファイルは処理できません。", xJn.Hedder())

        ' Parts cut short end the join with a hash error; the timer's cancel only ends a join that runs on.
        Dim xCut As SplitClashA = Split(Data(NewDir(), "cut.bin", 5000), NewDir(), NewDir())
        For Each xFile In {xCut.xFileA, xCut.xFileB}
            Using xFs As New FileStream(xFile, FileMode.Open)
                ' Each part loses its last byte before the join.
                xFs.SetLength(xFs.Length - 1)
            End Using
        Next
        xJn = New SplitClashB With {.xFileA = xCut.xFileA, .SgFile = xCut.xFileB, .Ang = "", .xSave3 = Path.Combine(xDir, "cut.bin")}
        Assert.Equal("+ALLOK", xJn.Hedder())
        Using xStop As New Timer With {.Interval = 3000}
            AddHandler xStop.Tick, Sub() xJn.Cfg = True
            xStop.Start()
            Assert.Equal("ハッシュエラー", xJn.ClsJoin())
        End Using
    End Sub

    <Fact>
    Public Sub HedderFindsItsOwnKeyInTheKeyFolder()
        Dim xOut As String = NewDir(), xKeys As String = NewDir()
        Dim xSp As SplitClashA = Split(Data(NewDir(), "a.bin", 3000), xOut, xKeys)
        ' A key of another split with the same key extension lies beside it and is passed over.
        Dim xOther As New SplitClashA With {.xMoto = Data(NewDir(), "b.bin", 3001), .SaveDirA = NewDir(),
            .SaveDirB = xKeys, .xSave1 = xKeys, .xModeA = 4, .Ang = "", .xExt = xSp.xExt}
        Assert.Equal("+OK", xOther.ClsSplit())

        ' No SgFile is given, so Hedder searches the key folder and must choose xSp's own key over
        ' the other split's key.
        Dim xJn As New SplitClashB With {.xFileA = xSp.xFileA, .Ang = ""}
        Assert.Equal("+ALLOK", xJn.Hedder())
        Assert.Equal(xSp.xFileB, xJn.xFileB)

        ' With the key moved away, Hedder returns +OK instead of +ALLOK and still reads xModeA 4
        ' from the header.
        File.Move(xSp.xFileB, Path.Combine(NewDir(), "k"))
        Assert.Equal("+OK", xJn.Hedder())
        Assert.Equal(4, xJn.xModeA)
    End Sub

    <Fact>
    Public Sub KeyFolderBelowDesktopIsFoundByItsRelativePath()
        ' PasA is shared, so the Finally block restores it.
        Dim xOld As String = Main.PasA
        Try
            Main.PasA = NewDir()
            Dim xKeys As String = Path.Combine(Main.PasA, "C++ keys")
            Directory.CreateDirectory(xKeys)
            ' ZetPas gives -Err for a folder outside PasA. For one below it, it returns the mode,
            ' a line feed and the path from PasA's own name downward, and SotPas turns that back
            ' into the full path; the space and "++" in the name must survive both steps.
            Assert.Equal("-Err", Main.ZetPas(NewDir(), 1))
            Dim xRel As String = Main.ZetPas(xKeys, 1)
            Assert.Equal("1" & vbLf & Path.GetFileName(Main.PasA) & "\C++ keys", xRel)
            Assert.Equal(xKeys, Main.SotPas(xRel))

            ' With San = 1 the key folder is stored in the relative form, and Hedder reads it back
            ' into xSave1 unchanged.
            Dim xSp As New SplitClashA With {.xMoto = Data(NewDir(), "d.bin", 2000), .SaveDirA = NewDir(),
                .SaveDirB = xKeys, .xSave1 = xKeys, .xModeA = 4, .San = 1, .Ang = ""}
            Assert.Equal("+OK", xSp.ClsSplit())
            Dim xJn As New SplitClashB With {.xFileA = xSp.xFileA, .Ang = ""}
            Assert.Equal("+ALLOK", xJn.Hedder())
            Assert.Equal(xRel, xJn.xSave1)
        Finally
            Main.PasA = xOld
        End Try
    End Sub

    <Fact>
    Public Sub SyuDAndxKillLeaveNothingBehind()
        Dim xDir As String = NewDir()
        Dim xFile As String = Data(xDir, "secret.bin", 70000)
        ' SyuD removes the file and returns +OK again once the file is gone; xKill likewise
        ' returns True for a missing file.
        Assert.Equal("+OK", Main.SyuD(xFile))
        Assert.Empty(Directory.GetFiles(xDir))
        Assert.Equal("+OK", Main.SyuD(xFile))

        xFile = Data(xDir, "x.bin", 10)
        Assert.True(Main.xKill(xFile))
        Assert.False(File.Exists(xFile))
        Assert.True(Main.xKill(xFile))
    End Sub

    <Fact>
    Public Sub FilesHedderReadCanBeShreddedAtOnce()
        Dim xPlain As String = Data(NewDir(), "plain.txt", 11)
        Dim xSp As SplitClashA = Split(Data(NewDir(), "doc", 2000), NewDir(), NewDir())
        ' The key folder is removed so only the launcher is left.
        Directory.Delete(Path.GetDirectoryName(xSp.xFileB), True)
        For Each xFile In {xPlain, xSp.xFileA}
            ' Hedder reads each file, and SyuD right after must still delete it, so the test
            ' expects Hedder to leave no file open.
            Call New SplitClashB With {.xFileA = xFile, .Ang = ""}.Hedder()
            Assert.Equal("+OK", Main.SyuD(xFile))
            Assert.False(File.Exists(xFile))
        Next
    End Sub
End Class
