Imports DocumentProPackagingUtility.Classes

Public Class ProductDefinitionTests

    ''' <summary>
    ''' Eight files at the top level and one in Bin; Package.imspkg is present only to check that it
    ''' is left out of the manifest.
    ''' </summary>
    Private Shared Function NewAppFolder() As String
        Dim app = NewTempFolder()
        Directory.CreateDirectory(Path.Combine(app, "Bin"))
        For Each name In {"App.config", Path.Combine("Bin", "Report_Viewer.v2.dll"), "Custom.dic", "Font.ttf", "Package.imspkg",
                          "Readme.txt", "Rules.aff", "Setup.isl", "Words.xlg"}
            File.WriteAllText(Path.Combine(app, name), name)
        Next
        Return app
    End Function

    <Fact>
    Public Sub CreateWritesPrerequisitesAndOneFileEntryPerFile()
        Dim app = NewAppFolder()
        Dim output = NewTempFolder()
        ProductDefinition.Create(app, output)

        Dim root = XDocument.Load(Path.Combine(output, "ProductDefinition.xml")).Root
        Dim prerequisites = root.Element("Prerequisites").Elements("Prerequisite").ToList()
        ' The three prerequisites are expected in this fixed order, whatever files the folder
        ' holds.
        Assert.Equal({"C++ Runtime Files", "Barcode Font", "DOT NET Framework 4.7.2"}, prerequisites.Select(Function(p) CStr(p.Attribute("FriendlyName"))))
        ' Counts of Key elements per prerequisite: two for the runtime, none for the font, one for
        ' the framework.
        Assert.Equal({2, 0, 1}, prerequisites.Select(Function(p) p.Descendants("Key").Count()))
        Assert.Equal("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\", CStr(prerequisites(2).Element("RegistryKeys").Element("Key").Attribute("RegistryKey")))
        Assert.Null(root.Element("Services"))

        ' Keying by Name assumes no duplicate names; a duplicate would make ToDictionary throw.
        Dim files = root.Element("Files").Elements("File").ToDictionary(Function(f) CStr(f.Attribute("Name")))
        ' Names are relative to the source folder and use the platform separator, so Bin's file
        ' appears as Bin plus separator plus file name. Package.imspkg is absent.
        ' ProductDefinition.xml is listed last although it is written to the output folder.
        Assert.Equal({"App.config", Path.Combine("Bin", "Report_Viewer.v2.dll"), "Custom.dic", "Font.ttf", "Readme.txt", "Rules.aff",
                      "Setup.isl", "Words.xlg", "ProductDefinition.xml"}, files.Keys)
        ' Config, dictionary, affix, isl and xlg files get a ServerFile with .deploy added, so
        ' App.config maps to App.config.deploy.
        For Each name In {"App.config", "Custom.dic", "Rules.aff", "Setup.isl", "Words.xlg"}
            Assert.Equal(name & ".deploy", CStr(files(name).Attribute("ServerFile")))
        Next
        ' Other files, such as a plain text file, get no ServerFile attribute at all.
        Assert.Null(files("Readme.txt").Attribute("ServerFile"))
        ' Location differs by file type: the .ttf file gets "9" while Readme.txt gets "1".
        Assert.Equal("9", CStr(files("Font.ttf").Attribute("Location")))
        Assert.Equal("1", CStr(files("Readme.txt").Attribute("Location")))
        ' The description comes from the file name: Report_Viewer.v2.dll becomes Report Viewer v2.
        Assert.Equal("Report Viewer v2", CStr(files(Path.Combine("Bin", "Report_Viewer.v2.dll")).Attribute("Description")))

        ' A source path typed with a trailing separator gives the same names.
        Dim withSeparator = NewTempFolder()
        ' Relative names are cut from the source path, so a trailing separator must not leave a
        ' leading separator or shorten the names.
        ProductDefinition.Create(app & Path.DirectorySeparatorChar, withSeparator)
        Assert.Equal(files.Keys, XDocument.Load(Path.Combine(withSeparator, "ProductDefinition.xml")).Descendants("File").Select(Function(f) CStr(f.Attribute("Name"))))
    End Sub

    <Fact>
    Public Sub GetCurrentReadsTheManifestInTheFolder()
        Dim app = NewAppFolder()
        ' Writing the manifest into the app folder itself lets GetCurrent find it there.
        ProductDefinition.Create(app, app)
        File.WriteAllText(Path.Combine(app, "Added later.txt"), "not in the manifest")

        Dim current = ProductDefinition.GetCurrent(app)

        ' Nine entries: the eight listed files plus ProductDefinition.xml. This shows the listing
        ' comes from the manifest and not from a fresh scan.
        Assert.Equal(9, current.Count)
        Assert.DoesNotContain(current, Function(f) f.Name = "Added later.txt")
        ' Location is read back from the manifest, so Font.ttf keeps "9".
        Assert.Equal("9", current.Single(Function(f) f.Name = "Font.ttf").Location)
    End Sub

    <Fact>
    Public Sub GetCurrentWithoutManifestListsFilesOnDiskWithContentChecksums()
        ' No manifest is written here, so GetCurrent has to build its list from the files on disk.
        Dim app = NewTempFolder()
        Directory.CreateDirectory(Path.Combine(app, "Sub"))
        File.WriteAllText(Path.Combine(app, "A.txt"), "same")
        File.WriteAllText(Path.Combine(app, "Sub", "B.ttf"), "same")
        File.WriteAllText(Path.Combine(app, "C.txt"), "other")

        Dim current = ProductDefinition.GetCurrent(app)

        ' Top-level files come first, then files in subfolders, with names relative to the folder.
        Assert.Equal({"A.txt", "C.txt", Path.Combine("Sub", "B.ttf")}, current.Select(Function(f) f.Name))
        ' Without a manifest every file gets "1", even the .ttf that Create would give "9".
        Assert.All(current, Sub(f) Assert.Equal("1", f.Location))
        ' A.txt and Sub/B.ttf hold the same text, so equal Version values show that Version is
        ' computed from content and not from name or path.
        Assert.Equal(current(0).Version, current(2).Version)
        Assert.NotEqual(current(0).Version, current(1).Version)
        ' Size is the byte count as a string: "same" written by WriteAllText is four bytes.
        Assert.Equal("4", current(0).Size)
    End Sub

    <Fact>
    Public Sub GetServerDefinitionReadsFileEntriesOrGivesNothing()
        Dim output = NewTempFolder()
        ProductDefinition.Create(NewAppFolder(), output)
        Dim malformed = Path.Combine(output, "Malformed.xml")
        ' The truncated XML is written beside the good manifest so that both parse paths are
        ' tried.
        File.WriteAllText(malformed, "<ProductDefinition><Files>")

        Dim files = ProductDefinition.GetServerDefinition(Path.Combine(output, "ProductDefinition.xml"))

        Assert.Equal(9, files.Count)
        ' Index 1 is the Bin file, so entries come back in the order Create wrote them.
        Assert.Equal("Report Viewer v2", files(1).Description)
        Assert.Null(ProductDefinition.GetServerDefinition(Path.Combine(output, "Missing.xml")))
        ' A missing file and malformed XML both give Nothing rather than throwing, so callers must
        ' check for Nothing.
        Assert.Null(ProductDefinition.GetServerDefinition(malformed))
    End Sub

    <Fact>
    Public Sub GetPrerequisitesReadsWhatCreateWrites()
        Dim output = NewTempFolder()
        ProductDefinition.Create(NewAppFolder(), output)

        Dim prerequisites = ProductDefinition.GetPrerequisites(Path.Combine(output, "ProductDefinition.xml"))

        Assert.Equal({"Installer", "Font", "Installer"}, prerequisites.Select(Function(p) p.Type.ToString()))
        Assert.Equal({"RegistryKey", "Font", "RegistryKey"}, prerequisites.Select(Function(p) p.ExistenceCheck.ToString()))
        ' The font prerequisite names the file it installs instead of using registry keys.
        Assert.Equal("3OF9.TTF", prerequisites(1).UpdateFileName)
        Assert.Empty(prerequisites(1).RegistryKeys)
        Dim runtimeKeys = prerequisites(0).RegistryKeys
        Assert.Equal(2, runtimeKeys.Count)
        ' Both runtime keys check the same value: the Installed subkey compared numerically for
        ' equality with 1.
        Assert.All(runtimeKeys, Sub(k)
                                    Assert.Equal("Installed", k.RegistrySubkey)
                                    Assert.Equal(PreRequisiteRegistrySubkeyCompareDataType.Numeric, k.RegistrySubkeyCompareDataType)
                                    Assert.Equal(PreRequisiteRegistrySubkeyCompareOperator.Equal, k.RegistrySubkeyCompareOperator)
                                    Assert.Equal("1", k.RegistrySubkeyCompareValue)
                                End Sub)
        Dim frameworkKey = prerequisites(2).RegistryKeys.Single()
        Assert.Equal("Release", frameworkKey.RegistrySubkey)
        Assert.Equal(PreRequisiteRegistrySubkeyCompareOperator.GreaterThanOrEqualTo, frameworkKey.RegistrySubkeyCompareOperator)
        ' The framework check uses greater-than-or-equal, so any value at or above the stored
        ' number passes; the number reads back as the string Create wrote.
        Assert.Equal("461808", frameworkKey.RegistrySubkeyCompareValue)
    End Sub

    <Fact>
    Public Sub GetPrerequisitesGivesNothingForMalformedXml()
        Dim malformed = Path.Combine(NewTempFolder(), "ProductDefinition.xml")
        File.WriteAllText(malformed, "<ProductDefinition><Prerequisites>")

        ' As with the server definition, broken XML gives Nothing instead of an exception.
        Assert.Null(ProductDefinition.GetPrerequisites(malformed))
    End Sub

End Class
