Imports DocumentProPackagingUtility.Modules

Public Class SignToolRunnerTests

    ''' <summary>
    ''' Both paths point into the stubs folder, so these tests run without a real signing setup.
    ''' </summary>
    Private ReadOnly SigningClient As String = Path.Combine(Stubs, "signing-client")
    Private ReadOnly SignTool As String = Path.Combine(Stubs, "signtool.exe")

    <Fact>
    Public Sub MissingInputsThrowBeforeSigning()
        Dim executable = Path.Combine(NewTempFolder(), "DocuPro.exe")
        File.WriteAllText(executable, "exe")
        Dim missing = Path.Combine(NewTempFolder(), "missing")

        ' Each call breaks exactly one input: first the executable, then the signing client
        ' folder, then the sign tool, each giving its own exception type.
        Assert.Throws(Of FileNotFoundException)(Sub() SignToolRunner.SignExecutable(missing, SigningClient, SignTool))
        Assert.Throws(Of DirectoryNotFoundException)(Sub() SignToolRunner.SignExecutable(executable, missing, SignTool))
        Dim signToolMissing = Assert.Throws(Of FileNotFoundException)(Sub() SignToolRunner.SignExecutable(executable, SigningClient, missing))
        ' The exception's FileName carries the sign tool path, so the caller can report which file
        ' was absent.
        Assert.Equal(missing, signToolMissing.FileName)
    End Sub

    <Fact>
    Public Sub SigningFailureThrowsAndLeavesTheFileUnsigned()
        Dim executable = Path.Combine(NewTempFolder(), "DocuPro.exe")
        ' A real assembly is used so the sign tool gets far enough to fail on the client and not
        ' on the file.
        File.Copy(GetType(DocumentProPackagingUtility.MainForm).Assembly.Location, executable)
        Dim original = File.ReadAllBytes(executable)
        Dim clientWithoutMetadata = NewTempFolder()
        ' The client folder holds only the bin/x64 library copied from the stubs client and
        ' nothing else.
        Directory.CreateDirectory(Path.Combine(clientWithoutMetadata, "bin", "x64"))
        File.Copy(Path.Combine(SigningClient, "bin", "x64", "Azure.CodeSigning.Dlib.dll"), Path.Combine(clientWithoutMetadata, "bin", "x64", "Azure.CodeSigning.Dlib.dll"))

        ' Assert.Throws matches the exact type, so a plain Exception is required and a subclass
        ' would fail the test.
        Dim failure = Assert.Throws(Of Exception)(Sub() SignToolRunner.SignExecutable(executable, clientWithoutMetadata, SignTool))
        Assert.Equal("SignTool failed with exit code 1", failure.Message)

        ' The byte-for-byte comparison shows a failed signing leaves the executable as it was.
        Assert.Equal(original, File.ReadAllBytes(executable))
    End Sub

End Class
