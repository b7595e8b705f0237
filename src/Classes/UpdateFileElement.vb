Namespace Classes
Public Class UpdateFileElement
	Public Property Name As String
	Public Property Description As String
	Public Property Location As String
	Public Property Version As String
	Public Property Size As String

	''' <summary>
	''' Leaves every property Nothing until set.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Stores values as given, unchecked; Version and Size stay text, not numbers.
	''' </summary>
	Public Sub New(ByVal newName As String, ByVal newDescription As String, ByVal newLocation As String, ByVal newVersion As String, ByVal newSize As String)
		Me.Name = newName
		Me.Description = newDescription
		Me.Location = newLocation
		Me.Version = newVersion
		Me.Size = newSize
	End Sub
End Class
End Namespace
