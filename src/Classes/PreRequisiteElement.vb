Namespace Classes
''' <summary>
''' RegistryKeys starts as Nothing, so a list must be assigned before adding keys. Type and
''' ExistenceCheck start at their enums' zero value until set, and string properties start as
''' Nothing.
''' </summary>
Public Class PreRequisiteElement

#Region "Public Properties"

	''' <summary>
	''' The friendly name for the checking loop
	''' </summary>
	Public Property FriendlyName As String

	''' <summary>
	''' This is the name of the file we wish to copy from the top level folder.
	''' </summary>
	''' <remarks>The updated file name</remarks>
	Public Property UpdateFileName As String

	''' <summary>
	''' This is the type of install required.
	''' </summary>
	'''<remarks>
	''' Type (Required, Optional)
	''' </remarks>
	Public Property Type As PreRequisiteChoice

	''' <remarks>
	''' Existence Check Type (FileExists, RegistryCheck, FileVersionCheck)
	''' </remarks>
	Public Property ExistenceCheck As PreRequisiteExistenceCheckType

	''' <summary>
	''' The path where this install file can be found
	''' </summary>
	Public Property FilePath As String

	''' <summary>
	''' The registry keys to check
	''' </summary>
	Public Property RegistryKeys As List(Of RegistryKeyElement)

#End Region


End Class
End Namespace
