Namespace Classes
''' <summary>
''' Plain data holder with no validation or defaults: string properties start as Nothing and both
''' flags start False. Nothing keeps FileName consistent with Location or ServiceName consistent
''' with IsService.
''' </summary>
Public Class InstallerFile

#Region "Public Properties"

	''' <summary>
	''' The name of the installer file
	''' </summary>
	Public Property FileName As String

	''' <summary>
	''' The fully qualified path to the installer file
	''' </summary>
	Public Property Location As String

	''' <summary>
	''' The description of the installer file
	''' </summary>
	Public Property Description As String

	''' <summary>
	''' Is this file an installer file?
	''' </summary>
	Public Property IsInstallerFile As Boolean

	''' <summary>
	''' Is this file a version of a service we support
	''' </summary>
	Public Property IsService As Boolean

	''' <summary>
	''' What is the name of the service? (if any)
	''' </summary>
	Public Property ServiceName As String

	''' <summary>
	''' What are the install command line switches?
	''' </summary>
	Public Property InstallCommandLine As String

	''' <summary>
	''' What are the uninstall command line switches?
	''' </summary>
	Public Property UninstallCommandLine As String

#End Region

End Class

End Namespace
