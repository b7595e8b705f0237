Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml.Linq

Namespace Classes

    Public Class ProductDefinition

        ''' <summary>
        ''' If a manifest exists in currentPath, its File entries are read from it. Otherwise
        ''' entries are built from the files on disk. Attributes missing from the XML become Nothing
        ''' through CStr.
        ''' </summary>
        Public Shared Function GetCurrent(currentPath As String) As List(Of UpdateFileElement)

            Dim definitionFilePath As String = Path.Combine(currentPath, "ProductDefinition.xml")

            If File.Exists(definitionFilePath) Then

                Dim document = XDocument.Load(definitionFilePath)

                Dim fileElements = From files In document.Descendants("File")
                                   Select New UpdateFileElement With {.Name = CStr(files.Attribute("Name")),
                                                                              .Description = CStr(files.Attribute("Description")),
                                                                              .Location = CStr(files.Attribute("Location")),
                                                                              .Version = CStr(files.Attribute("Version")),
                                                                              .Size = CStr(files.Attribute("Size"))}

                Return fileElements.ToList

            Else

                Dim di As New DirectoryInfo(currentPath)

                ' Uses the same filter and ordering as Create, so both paths list files in the
                ' same order.
                Dim fileInfos = di.GetFiles("*.*", SearchOption.AllDirectories).Where(Function(f) Not f.Name.EndsWith("imspkg")).OrderBy(Function(f) GetFileName(currentPath, f)).ToArray

                Dim updateFileElements = From fileInfo In fileInfos
                                         Select GetFileElement(currentPath, fileInfo)

                Dim fileElements = From e In updateFileElements
                                   Where e IsNot Nothing

                Return fileElements.ToList

            End If

        End Function

        ''' <summary>
        ''' Any load or conversion failure returns Nothing for the whole list rather than throwing,
        ''' so callers must check for Nothing. A document with no Prerequisite elements gives an
        ''' empty list.
        ''' </summary>
        Public Shared Function GetPrerequisites(sourceMaster As String) As List(Of PreRequisiteElement)

            Try

                Dim document = XDocument.Load(sourceMaster)

                Dim prerequisiteElements = From prerequisite In document.Descendants("Prerequisites").Descendants("Prerequisite")
                                           Select New PreRequisiteElement With {.FriendlyName = CStr(prerequisite.Attribute("FriendlyName")),
                                                                                .UpdateFileName = CStr(prerequisite.Attribute("UpdateFileName")),
                                                                                .Type = [Enum].Parse(GetType(PreRequisiteChoice), CStr(prerequisite.Attribute("Type"))),
                                                                                .ExistenceCheck = [Enum].Parse(GetType(PreRequisiteExistenceCheckType), CStr(prerequisite.Attribute("ExistenceCheck"))),
                                                                                .FilePath = CStr(prerequisite.Attribute("FilePath")),
                                                                                .RegistryKeys = (From subkeyvalue In prerequisite.Descendants("Key")
                                                                                                 Select New RegistryKeyElement With {.RegistryKey = CStr(subkeyvalue.Attribute("RegistryKey")),
                                                                                                                                     .RegistrySubkey = CStr(subkeyvalue.Attribute("RegistrySubKey")),
                                                                                                                                     .RegistrySubkeyCompareDataType = [Enum].Parse(GetType(PreRequisiteRegistrySubkeyCompareDataType), CStr(subkeyvalue.Attribute("RegistrySubkeyCompareDataType"))),
                                                                                                                                     .RegistrySubkeyCompareOperator = [Enum].Parse(GetType(PreRequisiteRegistrySubkeyCompareOperator), CStr(subkeyvalue.Attribute("RegistrySubkeyCompareOperator"))),
                                                                                                                                     .RegistrySubkeyCompareValue = CStr(subkeyvalue.Attribute("RegistrySubkeyCompareValue"))}).ToList()}

                Return prerequisiteElements.ToList

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Returns Nothing if the file is missing or is not well-formed XML. An empty list means
        ''' the document loaded but had no File elements.
        ''' </summary>
        Public Shared Function GetServerDefinition(updatePath As String) As List(Of UpdateFileElement)

            Try

                Dim document = XDocument.Load(updatePath)

                Dim fileElements = From files In document.Descendants("File")
                                   Select New UpdateFileElement With {.Name = CStr(files.Attribute("Name")),
                                                                              .Description = CStr(files.Attribute("Description")),
                                                                              .Location = CStr(files.Attribute("Location")),
                                                                              .Version = CStr(files.Attribute("Version")),
                                                                              .Size = CStr(files.Attribute("Size"))}

                Return fileElements.ToList

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        Public Shared Sub Create(appPath As String, outputPath As String)

            Dim di As New DirectoryInfo(appPath)

            ' Skips names ending in "imspkg" (a case-sensitive match). Sorting by relative path
            ' keeps the manifest order stable between runs.
            Dim fileInfos = di.GetFiles("*.*", SearchOption.AllDirectories).Where(Function(f) Not f.Name.EndsWith("imspkg")).OrderBy(Function(f) GetFileName(appPath, f)).ToArray

            Dim mainDocument = New XDocument(New XElement("ProductDefinition", New XAttribute("IconVersion", "100")))

            _CreatePrerequisitesElement(mainDocument)

            Dim filesElement As New XElement("Files")
            mainDocument.Root.Add(filesElement)

            Dim servicesElement As New XElement("Services")
            Dim installerFiles As New List(Of InstallerFile)
            Dim handledFiles As New List(Of String)

            For Each installerFile In installerFiles

                ' Matches on bare file name, ignoring case. If the same name exists in several
                ' folders, the first in sorted order wins.
                Dim fileInfo = fileInfos.FirstOrDefault(Function(f) f.Name.Equals(installerFile.FileName, StringComparison.InvariantCultureIgnoreCase))

                If fileInfo IsNot Nothing Then

                    Dim fileElement = GetFileElement(appPath, installerFile, fileInfo)
                    Dim serviceElement = GetServiceElement(appPath, installerFile, fileInfo)

                    If fileElement IsNot Nothing Then
                        filesElement.Add(fileElement)
                        ' Names are stored lowercased so the filter below matches regardless of
                        ' case.
                        handledFiles.Add(installerFile.FileName.ToLower)
                    End If

                    If serviceElement IsNot Nothing Then
                        servicesElement.Add(serviceElement)
                        handledFiles.Add(installerFile.FileName.ToLower)
                    End If

                End If

            Next

            ' Drops files already written as File or Service entries so none is listed twice. The
            ' match is on lowercased bare name, not path, so a file with the same name in another
            ' subfolder is dropped too.
            fileInfos = fileInfos.Where(Function(f) Not handledFiles.Contains(f.Name.ToLower)).ToArray

            For Each fileInfo In fileInfos

                Dim fileElement = GetFileElement(appPath, Nothing, fileInfo)

                If fileElement IsNot Nothing Then filesElement.Add(fileElement)

            Next

            ' Services is added only when at least one service element exists, so manifests
            ' without services have no Services element.
            If servicesElement.Elements.Any Then
                mainDocument.Root.Add(servicesElement)
            End If

            ' The manifest is saved once so it exists on disk and can be measured. Its own File
            ' entry is then added and the document saved again, so the recorded Size and Version
            ' describe the file as it was before that entry was added.
            Dim definitionFilePath As String = Path.Combine(outputPath, "ProductDefinition.xml")
            mainDocument.Save(definitionFilePath)

            Dim definitionFile = New FileInfo(definitionFilePath)
            Dim definitionFileElement = GetFileElement(appPath, Nothing, definitionFile, True)
            filesElement.Add(definitionFileElement)

            mainDocument.Save(definitionFilePath)

        End Sub

        ''' <summary>
        ''' Writes three fixed prerequisites in this order: C++ runtime, barcode font, .NET
        ''' Framework. Enum values are written by name through ToString, not as numbers.
        ''' </summary>
        Private Shared Sub _CreatePrerequisitesElement(mainDocument As XDocument)

            Dim prerequisitesElement = New XElement("Prerequisites")

            Dim prerequisiteElement = New XElement("Prerequisite")
            Dim registryKeysElement = New XElement("RegistryKeys")
            Dim registryKeyElement = New XElement("Key")

            prerequisiteElement.Add(New XAttribute("FriendlyName", "C++ Runtime Files"))
            prerequisiteElement.Add(New XAttribute("UpdateFileName", "VC_redist.x86"))
            prerequisiteElement.Add(New XAttribute("Type", PreRequisiteChoice.Installer.ToString))
            prerequisiteElement.Add(New XAttribute("ExistenceCheck", PreRequisiteExistenceCheckType.RegistryKey.ToString))

            registryKeyElement.Add(New XAttribute("RegistryKey", "HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\VisualStudio\14.0\VC\Runtimes\X64"))
            registryKeyElement.Add(New XAttribute("RegistrySubKey", "Installed"))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareDataType", PreRequisiteRegistrySubkeyCompareDataType.Numeric.ToString))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareValue", "1"))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareOperator", PreRequisiteRegistrySubkeyCompareOperator.Equal.ToString))

            registryKeysElement.Add(registryKeyElement)

            registryKeyElement = New XElement("Key")
            registryKeyElement.Add(New XAttribute("RegistryKey", "HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\VisualStudio\14.0\VC\Runtimes\X86"))
            registryKeyElement.Add(New XAttribute("RegistrySubKey", "Installed"))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareDataType", PreRequisiteRegistrySubkeyCompareDataType.Numeric.ToString))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareValue", "1"))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareOperator", PreRequisiteRegistrySubkeyCompareOperator.Equal.ToString))

            registryKeysElement.Add(registryKeyElement)

            prerequisiteElement.Add(registryKeysElement)

            prerequisitesElement.Add(prerequisiteElement)

            prerequisiteElement = New XElement("Prerequisite")
            prerequisiteElement.Add(New XAttribute("FriendlyName", "Barcode Font"))
            prerequisiteElement.Add(New XAttribute("UpdateFileName", "3OF9.TTF"))
            prerequisiteElement.Add(New XAttribute("Type", PreRequisiteChoice.Font.ToString))
            prerequisiteElement.Add(New XAttribute("ExistenceCheck", PreRequisiteExistenceCheckType.Font.ToString))
            prerequisiteElement.Add(New XAttribute("FontName", "3 of 9 Barcode"))

            prerequisitesElement.Add(prerequisiteElement)

            prerequisiteElement = New XElement("Prerequisite")
            prerequisiteElement.Add(New XAttribute("FriendlyName", "DOT NET Framework 4.7.2"))
            prerequisiteElement.Add(New XAttribute("UpdateFileName", "dotnetframework472.exe"))
            prerequisiteElement.Add(New XAttribute("Type", PreRequisiteChoice.Installer.ToString))
            prerequisiteElement.Add(New XAttribute("ExistenceCheck", PreRequisiteExistenceCheckType.RegistryKey.ToString))

            registryKeysElement = New XElement("RegistryKeys")
            registryKeyElement = New XElement("Key")

            registryKeyElement.Add(New XAttribute("RegistryKey", "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\"))
            registryKeyElement.Add(New XAttribute("RegistrySubKey", "Release"))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareDataType", PreRequisiteRegistrySubkeyCompareDataType.Numeric.ToString))
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareValue", "461808"))
            ' GreaterThanOrEqualTo means any installed value at or above the compare value passes
            ' the check.
            registryKeyElement.Add(New XAttribute("RegistrySubkeyCompareOperator", PreRequisiteRegistrySubkeyCompareOperator.GreaterThanOrEqualTo.ToString))

            registryKeysElement.Add(registryKeyElement)
            prerequisiteElement.Add(registryKeysElement)
            prerequisitesElement.Add(prerequisiteElement)

            mainDocument.Root.Add(prerequisitesElement)

        End Sub

        ''' <summary>
        ''' Used only by the on-disk fallback in GetCurrent: Location is always "1", with no font,
        ''' service or installer handling.
        ''' </summary>
        Private Shared Function GetFileElement(appPath As String, fileInfo As FileInfo) As UpdateFileElement

            Return New UpdateFileElement(GetFileName(appPath, fileInfo),
                                         GetFileDescription(fileInfo),
                                         "1",
                                         GetFileVersion(fileInfo),
                                         fileInfo.Length.ToString)

        End Function

        ''' <summary>
        ''' When definitionElement is True, Name and ServerFile are both forced to
        ''' "ProductDefinition.xml". The manifest sits in outputPath, which need not be under
        ''' appPath, so GetFileName could not give a relative path for it.
        ''' </summary>
        Private Shared Function GetFileElement(appPath As String, installerFile As InstallerFile, fileInfo As FileInfo, Optional definitionElement As Boolean = False) As XElement

            Dim fileName As String

            If definitionElement Then
                fileName = "ProductDefinition.xml"
            Else
                fileName = GetFileName(appPath, fileInfo)
            End If

            ' Service executables get no File entry here, because GetServiceElement writes their
            ' File inside the Service element instead.
            If installerFile IsNot Nothing AndAlso installerFile.IsService Then
                Return Nothing

            Else

                Dim serverFileName As String

                If definitionElement Then
                    serverFileName = "ProductDefinition.xml"
                Else
                    serverFileName = GetDeployFileName(appPath, fileInfo)
                End If

                Dim fileElement As XElement = Nothing

                Dim description As String = GetFileDescription(fileInfo)
                Dim isInstallerFile As Boolean = False
                Dim location As String = "1"    ' Root
                Dim version As String = Nothing

                ' Fonts default to location "9", but a matching installerFile overrides location.
                If fileInfo.Extension.Equals(".ttf", StringComparison.InvariantCultureIgnoreCase) Then location = "9"    ' Font

                If installerFile IsNot Nothing Then
                    description = installerFile.Description
                    isInstallerFile = installerFile.IsInstallerFile
                    location = installerFile.Location
                    version = GetInstallerFileVersion(fileInfo)
                End If

                ' An empty or missing resource version falls back to the content checksum from
                ' GetFileVersion.
                fileElement = New XElement("File", New XAttribute("Name", fileName),
                                           New XAttribute("Description", description),
                                           New XAttribute("Location", location),
                                           New XAttribute("Version", If(String.IsNullOrEmpty(version), GetFileVersion(fileInfo), version)),
                                           New XAttribute("Size", fileInfo.Length.ToString))

                ' ServerFile appears only when GetDeployFileName changed the name. For example,
                ' "Config\app.config" gets ServerFile "Config\app.config.deploy".
                If fileName <> serverFileName Then
                    fileElement.Add(New XAttribute("ServerFile", serverFileName))
                End If

                If isInstallerFile Then
                    fileElement.Add(New XAttribute("InstallerElement", "Yes"))
                End If

                Return fileElement

            End If

        End Function

        ''' <summary>
        ''' Returns Nothing unless installerFile is marked as a service, so the caller can call both
        ''' builders for every file and keep whichever result is not Nothing.
        ''' </summary>
        Private Shared Function GetServiceElement(appPath As String, installerFile As InstallerFile, fileInfo As FileInfo) As XElement

            Dim fileName As String = GetFileName(appPath, fileInfo)

            If installerFile Is Nothing OrElse installerFile.IsService = False Then
                Return Nothing

            Else

                Dim serviceElement As XElement = Nothing

                serviceElement = New XElement("Service", New XAttribute("Name", installerFile.ServiceName),
                                              New XAttribute("Autostart", True))

                ' Name and ServerFile are the bare installer file name, not a relative path.
                ' Version always comes from the version resource, with no checksum fallback.
                Dim fileElement = New XElement("File", New XAttribute("Name", installerFile.FileName),
                                               New XAttribute("ServerFile", installerFile.FileName),
                                               New XAttribute("Description", installerFile.Description),
                                               New XAttribute("Location", installerFile.Location),
                                               New XAttribute("Version", GetInstallerFileVersion(fileInfo)),
                                               New XAttribute("Size", fileInfo.Length.ToString))

                If installerFile.IsInstallerFile Then fileElement.Add(New XAttribute("InstallerElement", "Yes"))

                ' RunAfterUpdate and RunBeforeUpdate are always written as "false".
                Dim installElement = New XElement("Install", New XAttribute("RunAfterUpdate", "false"),
                                                  New XAttribute("CommandLine", installerFile.InstallCommandLine))

                Dim uninstallElement = New XElement("Uninstall", New XAttribute("RunBeforeUpdate", "false"),
                                                    New XAttribute("CommandLine", installerFile.UninstallCommandLine))

                serviceElement.Add(fileElement)
                serviceElement.Add(installElement)
                serviceElement.Add(uninstallElement)

                Return serviceElement

            End If

        End Function

        Private Shared Function GetInstallerFileVersion(fileInfo As FileInfo) As String

            Dim myFileVersionInfo As System.Diagnostics.FileVersionInfo
            myFileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(fileInfo.FullName)

            Return myFileVersionInfo.FileVersion?.Replace(", ", ".")

        End Function

        Private Shared Function GetFileVersion(fileInfo As FileInfo) As String

            ' This config always gets a fresh timestamp instead of a checksum, so its Version
            ' changes on every build. The value is 17 digits: month, day, year, hours, minutes,
            ' seconds, milliseconds.
            If String.Compare(fileInfo.Name, "DocumentProShell.exe.config", True) = 0 Then
                Return Date.Now.ToString("MMddyyyyHHmmssfff")
            Else
                Dim data = GetFileData(fileInfo)
                Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
                Dim checksum = md5.ComputeHash(data)
                ' This is the signed Int64 of the first 8 MD5 bytes in machine byte order. It can
                ' be negative, and any change to the file content changes it.
                Return BitConverter.ToInt64(checksum, 0).ToString
            End If

        End Function

        Private Shared Function GetFileData(fileInfo As FileInfo) As Byte()

            ' Files larger than Int32.MaxValue bytes make Convert.ToInt32 throw. A zero-length
            ' file yields an empty array.
            Dim remaining = Convert.ToInt32(fileInfo.Length)
            Dim bytesRead As Integer = 0

            Dim data(remaining - 1) As Byte

            Dim numBytesRead As Integer

            Using fs = File.OpenRead(fileInfo.FullName)

                ' Read may return fewer bytes than requested, so the loop continues until Read
                ' returns 0.
                While InlineAssignHelper(numBytesRead, fs.Read(data, bytesRead, remaining)) > 0

                    remaining -= numBytesRead
                    bytesRead += numBytesRead

                End While

            End Using

            Return data

        End Function

        ''' <summary>
        ''' Files with these extensions are published under an extra ".deploy" suffix. The
        ''' comparison ignores case.
        ''' </summary>
        Private Shared Function GetDeployFileName(appPath As String, fileInfo As FileInfo) As String

            Dim deployFileName As String = GetFileName(appPath, fileInfo)
            Dim extension As String = fileInfo.Extension

            If extension.Equals(".isl", StringComparison.InvariantCultureIgnoreCase) OrElse
                extension.Equals(".config", StringComparison.InvariantCultureIgnoreCase) OrElse
                extension.Equals(".xlg", StringComparison.InvariantCultureIgnoreCase) OrElse
                extension.Equals(".dic", StringComparison.InvariantCultureIgnoreCase) OrElse
                extension.Equals(".aff", StringComparison.InvariantCultureIgnoreCase) Then deployFileName &= ".deploy"

            Return deployFileName

        End Function

        Private Shared Function GetFileName(appPath As String, fileInfo As FileInfo) As String

            ' Precondition: fileInfo is under appPath. For example, "C:\App" and "C:\App\Bin\x.dll"
            ' give "Bin\x.dll"; a trailing separator on appPath is left out of the count.
            Return fileInfo.FullName.Substring(appPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar).Length + 1)

        End Function

        Private Shared Function GetFileDescription(fileInfo As FileInfo) As String

            ' The file name without its extension, with every non-alphanumeric character replaced
            ' by a space. For example, "Report_Viewer.v2.dll" becomes "Report Viewer v2".
            Return Text.RegularExpressions.Regex.Replace(
                fileInfo.Name.Substring(0, fileInfo.Name.Length - fileInfo.Extension.Length),
                "[^a-zA-Z0-9]", " ")

        End Function

        ''' <summary>
        ''' Lets the While condition assign the Read result and test it in one expression.
        ''' </summary>
        Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T

            target = value
            Return value

        End Function

    End Class

End Namespace
