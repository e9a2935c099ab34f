''' <summary>
''' Declares an empty class, plus a two-value enumeration distinguishing Add from Remove.
''' </summary>
Public Class SelectObject_v3

End Class

Public Enum TreeUpdateActionType
    Add = 0
    Remove = 1
End Enum
