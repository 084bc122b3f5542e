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
                   Optional secret As Boolean = False) As SplitClashA
        Dim xSp As New SplitClashA With {.xMoto = src, .SaveDirA = outDir, .SaveDirB = keyDir,
            .xSave1 = keyDir, .xModeA = 4, .Ang = pass, .Seacret = secret}
        Assert.Equal("+OK", xSp.ClsSplit())
        Return xSp
    End Function
End Module
