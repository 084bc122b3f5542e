''' <summary>
''' Stands in, in the quick viewer's tests, for the program a document opens in: it edits its own
''' file by appending "edited" to it, then ends. Mono starts a .NET program itself.
''' </summary>
Module Editor
    Sub Main()
        IO.File.AppendAllText(Reflection.Assembly.GetExecutingAssembly().Location, "edited")
    End Sub
End Module
