Module TestFolders

    ''' <summary>
    ''' The repository's stubs folder, found from the test build's output folder.
    ''' </summary>
    Public ReadOnly Property Stubs As String =
        Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))

    Public Function NewTempFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

End Module
