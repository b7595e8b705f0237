Namespace Classes
Public Class RegistryKeyElement
	Public Property RegistryKey As String
	Public Property RegistrySubkey As String
	Public Property RegistrySubkeyCompareDataType As PreRequisiteRegistrySubkeyCompareDataType
	''' <summary>
	''' Kept as text whatever the data type; nothing here converts or validates it.
	''' </summary>
	Public Property RegistrySubkeyCompareValue As String
	Public Property RegistrySubkeyCompareOperator As PreRequisiteRegistrySubkeyCompareOperator
End Class
End Namespace
