Imports System.Security.Cryptography.X509Certificates
Imports DocumentProPackagingUtility
Imports ICSharpCode.SharpZipLib.Zip

Public Class PackageTests

    ''' <summary>
    ''' Builds source, DAL and common folders, runs the package button, then unzips the result to
    ''' check both its contents and the signature.
    ''' </summary>
    <Fact>
    Public Sub CreatePackageWritesSignedZipIntoDestination()
        Dim source = NewTempFolder()
        ' The source executable has to be a real assembly, both for signing and so that its
        ' version can name the zip.
        File.Copy(GetType(MainForm).Assembly.Location, Path.Combine(source, "DocuPro.exe"))
        Directory.CreateDirectory(Path.Combine(source, "Help"))
        File.WriteAllText(Path.Combine(source, "Help", "Guide.txt"), "guide")
        File.WriteAllText(Path.Combine(source, "DocuPro.exe.config"), "<configuration />")
        File.WriteAllText(Path.Combine(source, "Barcode.ttf"), "font")
        Dim dal = NewTempFolder()
        File.WriteAllText(Path.Combine(dal, "DocuPro.DataAccess.dll"), "dal")
        File.WriteAllText(Path.Combine(dal, "PasswordGenerator.dll"), "password")
        Dim common = NewTempFolder()
        File.WriteAllText(Path.Combine(common, "DocuPro.Common.dll"), "common")
        ' The Packages folder is not created here, so packaging is expected to create the
        ' destination itself.
        Dim destination = Path.Combine(NewTempFolder(), "Packages")
        ' The test host stands where the program would, so its resource folders are made here.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "ResourceAssemblies"))
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "ResourceExecutables"))

        Using form As New MainForm()
            form.Show()
            form.SourcePathTextBox.Text = source
            form.DestinationPathTextBox.Text = destination
            form.TextBoxDalPath.Text = dal
            form.TextBoxCommonPath.Text = common
            ' Both signing paths point into the stubs folder, so signing runs without a real
            ' signing account.
            form.TextBoxCodeSigningToolBasePath.Text = Path.Combine(Stubs, "signing-client")
            form.TextBoxPathToSignTool.Text = Path.Combine(Stubs, "signtool.exe")
            ' The assertions that follow run straight after the click, so packaging is expected to
            ' finish before PerformClick returns.
            form.PackageButton.PerformClick()

            ' The zip is looked up by the name the form shows in the product version box.
            Dim zipPath = Path.Combine(destination, form.ProductVersionTextBox.Text)
            Assert.True(File.Exists(zipPath), zipPath)
            Assert.Equal("Packaging complete.", form.StatusLabel.Text)
            ' After a successful build the last-build label holds the same zip name.
            Assert.Equal(form.ProductVersionTextBox.Text, form.LastBuildLabel.Text)

            Dim unpacked = NewTempFolder()
            ' Call is needed because VB cannot start a statement with New; a Nothing filter
            ' extracts every entry.
            Call New FastZip().ExtractZip(zipPath, unpacked, Nothing)
            ' Source files keep their relative paths, including Help/Guide.txt; DAL and common
            ' DLLs land under ResourceAssemblies, and the generated manifest sits at the root.
            For Each name In {"ProductDefinition.xml", "DocuPro.exe", "Help/Guide.txt", "DocuPro.exe.config", "Barcode.ttf",
                              "ResourceAssemblies/DocuPro.DataAccess.dll", "ResourceAssemblies/DocuPro.Common.dll", "ResourceAssemblies/PasswordGenerator.dll"}
                Assert.True(File.Exists(Path.Combine(unpacked, name)), name)
            Next
            ' CreateFromSignedFile reads the signer's certificate from the executable inside the
            ' zip, which shows the zipped copy is the signed one.
            Assert.Equal("CN=Signing Stand-In", X509Certificate.CreateFromSignedFile(Path.Combine(unpacked, "DocuPro.exe")).Subject)
        End Using
    End Sub

End Class
