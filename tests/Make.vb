''' <summary>
''' Temp folders, data files and launcher/key pairs for the tests.
''' </summary>
Friend Module Make

    Function NewDir() As String
        Dim xDir As String = Path.Combine(Path.GetTempPath(), "cstest-" & Path.GetRandomFileName())
        Directory.CreateDirectory(xDir)
        Return xDir
    End Function

    Function Data(dir As String, name As String, size As Integer) As String
        Dim xBytes(size - 1) As Byte
        Call New Random(size).NextBytes(xBytes)
        Dim xPath As String = Path.Combine(dir, name)
        File.WriteAllBytes(xPath, xBytes)
        Return xPath
    End Function

    ''' <summary>Splits src into a launcher in outDir and a key in keyDir, kept at key place 4.</summary>
    Function Split(src As String, outDir As String, keyDir As String, Optional pass As String = "",
                   Optional secret As Boolean = False, Optional huk As Integer = 0) As SplitClashA
        Dim xSp As New SplitClashA With {.xMoto = src, .SaveDirA = outDir, .SaveDirB = keyDir,
            .xSave1 = keyDir, .xModeA = 4, .Ang = pass, .Seacret = secret, .Huk = huk}
        Assert.Equal("+OK", xSp.ClsSplit())
        Return xSp
    End Function

    ''' <summary>A copy of Editor.exe, which appends "edited" to itself, split to wait for its end (Huk 1).</summary>
    Function SplitEditor(outDir As String, keyDir As String) As SplitClashA
        Dim xExe As String = Path.Combine(NewDir(), "edit.exe")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Editor.exe"), xExe)
        Return Split(xExe, outDir, keyDir, huk:=1)
    End Function

    ''' <summary>The launcher now gives back the editor with its edit, and Svf is left empty.</summary>
    Sub AssertEdited(xSp As SplitClashA)
        Dim xJn As New SplitClashB With {.xFileA = xSp.xFileA, .Ang = "", .xSave3 = Path.Combine(NewDir(), "out.exe")}
        Assert.Equal("+ALLOK", xJn.Hedder())
        Assert.Equal("+OK", xJn.ClsJoin())
        Assert.Equal(File.ReadAllBytes(xSp.xMoto).Concat(Text.Encoding.ASCII.GetBytes("edited")), File.ReadAllBytes(xJn.xSave3))
        Assert.Empty(Directory.GetFiles(Main.Svf))
    End Sub
End Module
