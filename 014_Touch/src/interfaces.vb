''' <summary>
''' Declares a read-write Touch flag interface and a two-member button enum.
''' </summary>
Public Interface ITouch
    Property Touch As Boolean
End Interface

Public Enum MapButtonType
    Close
    Normal
End Enum
