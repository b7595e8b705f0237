Imports System.Diagnostics
Imports System.IO

Namespace Modules
Module SignToolRunner
    Public Property SignToolPath As String

    ''' <summary>
    ''' Checks that the executable, the signing client folder and signtool exist before launching
    ''' anything, so a missing one throws before signing starts.
    ''' </summary>
    Public Sub SignExecutable(pathToExeToSign As String, signingClientBasePath As String, signToolPath As String)

        ' Validate inputs
        If Not File.Exists(pathToExeToSign) Then
            Throw New FileNotFoundException("The specified executable was not found.", pathToExeToSign)
        End If

        If Not Directory.Exists(signingClientBasePath) Then
            Throw New DirectoryNotFoundException("The specified Microsoft signing client directory was not found: " & signingClientBasePath)
        End If

        If Not File.Exists(signToolPath) Then
            Throw New FileNotFoundException("The specified signtool.exe was not found.", signToolPath)
        End If

        ' Build full paths to the dlib and metadata.json file based on the base path
        Dim dlibPath As String = Path.Combine(signingClientBasePath, "bin\x64\Azure.CodeSigning.Dlib.dll")
        ' The signing client folder must hold the x64 Dlib under bin\x64 and metadata.json at its
        ' root; neither file is checked for existence here.
        Dim metadataJsonPath As String = Path.Combine(signingClientBasePath, "metadata.json")

        ' Construct the command-line arguments
        Dim arguments As String = "sign /v /debug /fd SHA256 /tr ""http://timestamp.acs.microsoft.com/"" /td SHA256 " &
                                  $"/dlib ""{dlibPath}"" /dmdf ""{metadataJsonPath}"" ""{pathToExeToSign}"""

        ' Run the signtool process
        Dim psi As New ProcessStartInfo() With {
            .FileName = signToolPath, ' Path to signtool.exe (Process quotes it itself)
            .Arguments = arguments,
            .UseShellExecute = False,
            .RedirectStandardOutput = True, ' Capture output for debugging
            .RedirectStandardError = True, ' Capture errors for debugging
            .CreateNoWindow = True ' Hide the SignTool command window
        }

        ' Start the process
        Try
            Using proc As Process = Process.Start(psi)
                ' Both streams are read to the end before WaitForExit, stderr alongside stdout, since
                ' waiting first, or on one stream alone, can stall once a redirected pipe buffer fills.
                Dim errorRead = proc.StandardError.ReadToEndAsync()
                Dim output As String = proc.StandardOutput.ReadToEnd()
                Dim errorOutput As String = errorRead.Result
                proc.WaitForExit()

                ' Log output for debugging (optional)
                Console.WriteLine("Exit Code: " & proc.ExitCode)
                Console.WriteLine("Output:")
                Console.WriteLine(output)

                ' Stderr is printed only when the tool wrote something to it.
                If (Not String.IsNullOrEmpty(errorOutput)) Then
                    Console.WriteLine("Error:")
                    Console.WriteLine(errorOutput)
                End If

                ' Handle success or failure
                If proc.ExitCode <> 0 Then
                    Throw New Exception("SignTool failed with exit code " & proc.ExitCode)
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine("Exception: " & ex.Message)
            Throw
        End Try
    End Sub
End Module
End Namespace
