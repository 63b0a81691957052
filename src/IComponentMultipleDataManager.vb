Option Strict Off
Option Explicit On

''' <summary>
''' A junction type whose data the multiple data manager lists under a section label of its own.
''' </summary>
Friend Interface IComponentMultipleDataManager
    Function GetCustomHeader() As String
End Interface
