Namespace Classes
''' <summary>
''' Explicit values keep the numbers fixed if members are reordered.
''' </summary>
Public Enum PreRequisiteChoice
    Installer = 0
    Font = 1
End Enum

Public Enum PreRequisiteRegistrySubkeyCompareOperator
    LessThan
    LessThanOrEqualTo
    Equal
    GreaterThanOrEqualTo
    GreaterThan
    NotEqual
End Enum

Public Enum PreRequisiteRegistrySubkeyCompareDataType
    Numeric
    ''' <summary>
    ''' String is a keyword, hence the brackets.
    ''' </summary>
    [String]
End Enum

Public Enum PreRequisiteExistenceCheckType
    RegistryKey
    File
    RegistrySubKeyValue
    Font
End Enum
End Namespace
