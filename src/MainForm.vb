Imports System.IO
Imports System.Reflection
Imports DocumentProPackagingUtility.Classes
Imports DocumentProPackagingUtility.Modules
Imports ICSharpCode.SharpZipLib.Zip

Public Class MainForm
  Private Const sign_tool_path As String = "C:\Program Files (x86)\Windows Kits\10\bin\10.0.26100.0\x64\signtool.exe"
  Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
    _SaveSettings()
    Close()
  End Sub

  Private Sub _SaveSettings()
    My.Settings.SourcePath = SourcePathTextBox.Text
    My.Settings.DestinationPath = DestinationPathTextBox.Text
    My.Settings.LastBuild = LastBuildLabel.Text
    My.Settings.DalPath = TextBoxDalPath.Text
    My.Settings.CommonPath = TextBoxCommonPath.Text
    My.Settings.SignToolExePath = TextBoxPathToSignTool.Text
    My.Settings.MicrosoftSigningClientBasePath = TextBoxCodeSigningToolBasePath.Text
    My.Settings.Save()
  End Sub

  Private Sub _LoadSettings()
    SourcePathTextBox.Text = My.Settings.SourcePath
    DestinationPathTextBox.Text = My.Settings.DestinationPath
    ' The source path must be set first, because _GetVersion reads it to fill the output name.
    _GetVersion()
    LastBuildLabel.Text = My.Settings.LastBuild
    TextBoxCommonPath.Text = My.Settings.CommonPath
    TextBoxDalPath.Text = My.Settings.DalPath
    TextBoxPathToSignTool.Text = My.Settings.SignToolExePath
    TextBoxCodeSigningToolBasePath.Text = My.Settings.MicrosoftSigningClientBasePath
  End Sub

  Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    _LoadSettings()
  End Sub

  Private Sub SourcePathTextBox_Leave(sender As Object, e As EventArgs) Handles SourcePathTextBox.Leave
    _GetVersion()
  End Sub
  ''' <summary>
  ''' The button needs only non-blank source and destination. Every other path is validated when it
  ''' is clicked.
  ''' </summary>
  Private Sub Paths_TextChanged(sender As Object, e As EventArgs) Handles SourcePathTextBox.TextChanged, DestinationPathTextBox.TextChanged
    If (String.IsNullOrWhiteSpace(DestinationPathTextBox.Text) _
      Or String.IsNullOrWhiteSpace(SourcePathTextBox.Text)) Then
      PackageButton.Enabled = False
    Else
      PackageButton.Enabled = True
    End If
  End Sub

  Private Sub PackageButton_Click(sender As Object, e As EventArgs) Handles PackageButton.Click
    Cursor = Cursors.WaitCursor
    PackageButton.Enabled = False
    StatusLabel.Text = "Creating directories..."
    ' The work runs on the UI thread without pumping messages, so the label must be repainted by
    ' hand to show progress.
    StatusLabel.Update()
    Try
      If Directory.Exists(SourcePathTextBox.Text) Then
        If (Not Directory.Exists(DestinationPathTextBox.Text)) Then
          Try
            Directory.CreateDirectory(DestinationPathTextBox.Text)
          Catch ex As Exception
            ' The error note is appended to the current status, so the label still shows which
            ' step failed.
            StatusLabel.Text &= "  Encountered error."
            MessageBox.Show("Cannot find or create destination path.", "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
          End Try
        End If

        If (Not Directory.Exists(TextBoxCommonPath.Text)) Then
          StatusLabel.Text &= "  Encountered error."
          MessageBox.Show("The path to the Common assembly is not valid.", "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Return
        ElseIf (Not Directory.Exists(TextBoxDalPath.Text)) Then
          StatusLabel.Text &= "  Encountered error."
          MessageBox.Show("The path to the DAL assembly is not valid.", "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Return
        ElseIf Not File.Exists(Path.Combine(TextBoxCommonPath.Text, "DocuPro.Common.dll")) Then
          StatusLabel.Text &= "  Encountered error."
          MessageBox.Show("The Common assembly is not located in the selected Common path.", "Missing File", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Return
        ElseIf Not File.Exists(Path.Combine(TextBoxDalPath.Text, "DocuPro.DataAccess.dll")) Then
          StatusLabel.Text &= "  Encountered error."
          MessageBox.Show("The DAL assembly is not located in the selected DAL path.", "Missing File", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Return
        Else
          Dim dalPath As String = Path.Combine(TextBoxDalPath.Text, "DocuPro.DataAccess.dll")
          Dim commonPath As String = Path.Combine(TextBoxCommonPath.Text, "DocuPro.Common.dll")
          Dim passwordGeneratorPath As String = Path.Combine(TextBoxDalPath.Text, "PasswordGenerator.dll")
          Dim copyDalPath As String = Path.Combine(Application.StartupPath, "ResourceAssemblies", "DocuPro.DataAccess.dll")
          Dim copyCommonPath As String = Path.Combine(Application.StartupPath, "ResourceAssemblies", "DocuPro.Common.dll")
          Dim copyPasswordGeneratorPath As String = Path.Combine(Application.StartupPath, "ResourceAssemblies", "PasswordGenerator.dll")

          File.Copy(dalPath, copyDalPath, True)
          File.Copy(commonPath, copyCommonPath, True)
          ' PasswordGenerator.dll is not checked above. If it is missing, File.Copy throws and the
          ' outer Catch rethrows.
          File.Copy(passwordGeneratorPath, copyPasswordGeneratorPath, True)

          ' Each run stages into its own randomly named folder under the system temp path. It is
          ' deleted after zipping, or as soon as a step before that fails.
          Dim tempPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
          Directory.CreateDirectory(tempPath)
          Try
            StatusLabel.Text = "Creating product definition..."
            StatusLabel.Update()
            ProductDefinition.Create(SourcePathTextBox.Text, tempPath)
            StatusLabel.Text = "Copying files..."
            StatusLabel.Update()
            ' ProductDefinition.Create has already written into tempPath. Because these copies
            ' overwrite, a same-named file in the source or resource folders replaces what it wrote.
            My.Computer.FileSystem.CopyDirectory(SourcePathTextBox.Text, tempPath, True)
            My.Computer.FileSystem.CopyDirectory(Path.Combine(Application.StartupPath, "ResourceExecutables"), tempPath, True)
            My.Computer.FileSystem.CopyDirectory(Path.Combine(Application.StartupPath, "ResourceAssemblies"), Path.Combine(tempPath, "ResourceAssemblies"), True)

            ' Call the signing method before zipping
            StatusLabel.Text = "Signing executables..."
            StatusLabel.Update()
            Try
              Dim dirInfo As New DirectoryInfo(tempPath)
              ' Only executables named DocuPro*.exe, in any subfolder, are signed. A failure is
              ' reported, but packaging goes on and the zip is still built.
              Dim exeFiles As FileInfo() = dirInfo.GetFiles("DocuPro*.exe", SearchOption.AllDirectories)
              For Each exeFile As FileInfo In exeFiles
                SignToolRunner.SignExecutable(exeFile.FullName, TextBoxCodeSigningToolBasePath.Text, TextBoxPathToSignTool.Text)
              Next
            Catch ex As Exception
              ' Handle any exceptions
              MessageBox.Show("An error occurred: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            StatusLabel.Text = "Zipping package..."
            StatusLabel.Update()
            _ZipExport(tempPath)
            StatusLabel.Text = "File cleanup..."
            StatusLabel.Update()
          Finally
            My.Computer.FileSystem.DeleteDirectory(tempPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
          End Try
          StatusLabel.Text = "Opening destination folder..."
          StatusLabel.Update()
          Process.Start("explorer.exe", DestinationPathTextBox.Text)
          StatusLabel.Text = "Packaging complete."
          StatusLabel.Update()
          ' The last build name is recorded and saved only after a run reaches the end.
          LastBuildLabel.Text = ProductVersionTextBox.Text
          _SaveSettings()
        End If
      Else
        StatusLabel.Text &= "  Encountered error."
        MessageBox.Show("The source path is invalid.", "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
    Catch ex As Exception
      StatusLabel.Text &= "  Encountered error."
      Throw ex
    Finally
      ' This also runs on every early Return, so the cursor and button are always restored.
      Cursor = Cursors.Default
      PackageButton.Enabled = True
    End Try
  End Sub

  Private Sub UpdateVersionButton_Click(sender As Object, e As EventArgs) Handles UpdateVersionButton.Click
    If Not _GetVersion() Then
      MessageBox.Show("Cannot retrieve version from source path.", "Cannot Find Version", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  ''' <summary>
  ''' Returns True only when the name was read. On False the name box keeps its previous text.
  ''' </summary>
  Private Function _GetVersion() As Boolean
    Try
      If Directory.Exists(SourcePathTextBox.Text) Then
      If File.Exists(Path.Combine(SourcePathTextBox.Text, "DocuPro.exe")) Then
        Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(SourcePathTextBox.Text, "DocuPro.exe"))
        ' GetAssemblyName throws for a file that is not a managed assembly, and the Catch then
        ' returns False.
        Dim myAssemblyName = AssemblyName.GetAssemblyName(Path.Combine(SourcePathTextBox.Text, "DocuPro.exe"))
        ProductVersionTextBox.Text = String.Format("{0}_{1}_{2}_{3}_{4}.zip", myFileVersionInfo.FileDescription, myFileVersionInfo.FileMajorPart, myFileVersionInfo.FileMinorPart, myFileVersionInfo.FileBuildPart, myFileVersionInfo.FilePrivatePart)
      Else
        Return False
      End If
      Else
        Return False
      End If
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Sub BrowseForDestinationButton_Click(sender As Object, e As EventArgs) Handles BrowseForDestinationButton.Click
    Using f As New FolderBrowserDialog()
      If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        DestinationPathTextBox.Text = f.SelectedPath
      End If
    End Using
  End Sub

  Private Sub ButtonSelectCommon_Click(sender As Object, e As EventArgs) Handles ButtonSelectCommon.Click
    Using f As New FolderBrowserDialog()
      If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        TextBoxCommonPath.Text = f.SelectedPath
      End If
    End Using
  End Sub

  Private Sub ButtonSelectDalPath_Click(sender As Object, e As EventArgs) Handles ButtonSelectDalPath.Click
    Using f As New FolderBrowserDialog()
      If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        TextBoxDalPath.Text = f.SelectedPath
      End If
    End Using
  End Sub

  Private Sub ButtonSelectCodeSigningToolBasePath_Click(sender As Object, e As EventArgs) Handles ButtonSelectCodeSigningToolBasePath.Click
    Using f As New FolderBrowserDialog()
      If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        TextBoxCodeSigningToolBasePath.Text = f.SelectedPath
      End If
    End Using
  End Sub

  Private Sub BrowseForSourceButton_Click(sender As Object, e As EventArgs) Handles BrowseForSourceButton.Click
    Using f As New FolderBrowserDialog()
      If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        SourcePathTextBox.Text = f.SelectedPath
      End If
    End Using
  End Sub

  Private Sub _ZipExport(tempDirectory As String)
    If String.IsNullOrWhiteSpace(ProductVersionTextBox.Text) Then
      _GetVersion()
    End If
    ' The name box can be edited by hand, so the extension is added here if it was dropped.
    If Not ProductVersionTextBox.Text.EndsWith(".zip") Then
      ProductVersionTextBox.Text &= ".zip"
    End If
    Dim z = New FastZip()
    Dim tempZipFolder As String = Path.GetTempPath()
    Dim zipPath As String = Path.Combine(DestinationPathTextBox.Text, ProductVersionTextBox.Text)
    z.CreateEmptyDirectories = True
    ' The archive is written outside tempDirectory so the recursive zip cannot include itself. It
    ' is moved only after the overwrite question, so answering No leaves the existing package as
    ' it was and deletes the new archive.
    z.CreateZip(Path.Combine(tempZipFolder, ProductVersionTextBox.Text), tempDirectory, True, "")

    If File.Exists(zipPath) Then
      Dim d As DialogResult = MessageBox.Show(String.Format("The file {0} already exists.  Would you like to overwrite it?", zipPath), "Export folder contains files", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
      If d = DialogResult.No Then
        File.Delete(Path.Combine(tempZipFolder, ProductVersionTextBox.Text))
        Return
      End If
      ' File.Move fails when the target exists, so the old package must be removed first.
      File.Delete(zipPath)
    End If
    ' The destination may have been removed since PackageButton_Click created it.
    If Not Directory.Exists(DestinationPathTextBox.Text) Then
      Directory.CreateDirectory(DestinationPathTextBox.Text)
    End If
    File.Move(Path.Combine(tempZipFolder, ProductVersionTextBox.Text), zipPath)
  End Sub

  Private Sub ButtonSelectSignTool_Click(sender As Object, e As EventArgs) Handles ButtonSelectSignTool.Click
    Dim result As DialogResult = OpenFileDialog1.ShowDialog()
    If result = Windows.Forms.DialogResult.OK Then
      TextBoxPathToSignTool.Text = OpenFileDialog1.FileName
    End If
  End Sub
End Class
