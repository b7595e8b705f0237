Imports DocumentProPackagingUtility

' The forms share My.Settings and the one X display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainFormTests

    ''' <summary>
    ''' Points at the application's own settings object, so whatever a test writes here is what
    ''' MainForm reads at load and what it writes back on close.
    ''' </summary>
    Private ReadOnly Settings As Global.DocumentProPackagingUtility.My.MySettings = Global.DocumentProPackagingUtility.My.Settings

    ''' <summary>
    ''' Settings are written before the form exists, because the test expects the form to take its
    ''' field values from settings when it is shown.
    ''' </summary>
    <Fact>
    Public Sub ShowFillsTheTextBoxesFromSavedSettings()
        Settings.SourcePath = "/saved/source"
        Settings.DestinationPath = "/saved/destination"
        Settings.LastBuild = "Saved_1_2_3_4.zip"
        Settings.DalPath = "/saved/dal"
        Settings.CommonPath = "/saved/common"
        Settings.SignToolExePath = "/saved/signtool.exe"
        Settings.MicrosoftSigningClientBasePath = "/saved/client"
        ' Saving persists the values as well as setting them in memory, so the form starts from
        ' stored settings.
        Settings.Save()
        Using form As New MainForm()
            ' Show raises the form's Load event, so the text boxes are expected to be filled by
            ' the time the assertions run.
            form.Show()
            Assert.Equal("/saved/source", form.SourcePathTextBox.Text)
            Assert.Equal("/saved/destination", form.DestinationPathTextBox.Text)
            ' LastBuild is shown in a label rather than a text box, since it reports a past result
            ' and is not edited.
            Assert.Equal("Saved_1_2_3_4.zip", form.LastBuildLabel.Text)
            Assert.Equal("/saved/dal", form.TextBoxDalPath.Text)
            Assert.Equal("/saved/common", form.TextBoxCommonPath.Text)
            Assert.Equal("/saved/signtool.exe", form.TextBoxPathToSignTool.Text)
            Assert.Equal("/saved/client", form.TextBoxCodeSigningToolBasePath.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Typed values must reach settings through the close button alone; the test never saves them
    ''' itself.
    ''' </summary>
    <Fact>
    Public Sub CloseSavesTheTextBoxesIntoSettings()
        Using form As New MainForm()
            form.Show()
            form.SourcePathTextBox.Text = "/typed/source"
            form.DestinationPathTextBox.Text = "/typed/destination"
            form.TextBoxDalPath.Text = "/typed/dal"
            form.TextBoxCommonPath.Text = "/typed/common"
            form.TextBoxPathToSignTool.Text = "/typed/signtool.exe"
            form.TextBoxCodeSigningToolBasePath.Text = "/typed/client"
            form.CloseButton.PerformClick()
        End Using
        ' Reload drops the in-memory values and rereads the stored ones, so these assertions pass
        ' only if closing actually saved to the store.
        Settings.Reload()
        Assert.Equal("/typed/source", Settings.SourcePath)
        Assert.Equal("/typed/destination", Settings.DestinationPath)
        Assert.Equal("/typed/dal", Settings.DalPath)
        Assert.Equal("/typed/common", Settings.CommonPath)
        Assert.Equal("/typed/signtool.exe", Settings.SignToolExePath)
        Assert.Equal("/typed/client", Settings.MicrosoftSigningClientBasePath)
    End Sub

    <Fact>
    Public Sub BlankSourceOrDestinationDisablesCreatePackage()
        Using form As New MainForm()
            form.Show()
            form.SourcePathTextBox.Text = "/a"
            form.DestinationPathTextBox.Text = "/b"
            Assert.True(form.PackageButton.Enabled)
            ' A single space counts as blank, so whitespace alone is expected to disable the
            ' button.
            form.SourcePathTextBox.Text = " "
            Assert.False(form.PackageButton.Enabled)
            form.SourcePathTextBox.Text = "/a"
            ' The destination is checked the same way: an empty destination disables the button
            ' even with a valid source.
            form.DestinationPathTextBox.Text = ""
            Assert.False(form.PackageButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFillsTheOutputNameFromDocuProExe()
        Dim source = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(source)
        ' A copy of the utility's own assembly gives DocuPro.exe real version information to read.
        File.Copy(GetType(MainForm).Assembly.Location, Path.Combine(source, "DocuPro.exe"))
        Using form As New MainForm()
            form.Show()
            form.SourcePathTextBox.Text = source
            form.UpdateVersionButton.PerformClick()
            Assert.Equal("DocumentProPackagingUtility_1_0_0_0.zip", form.ProductVersionTextBox.Text)
        End Using
        Directory.Delete(source, True)
    End Sub

End Class
