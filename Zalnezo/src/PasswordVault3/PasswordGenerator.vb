Namespace PasswordVault3
Public Class PasswordGenerator

    Public Enum ConstraintType
        CharacterSet
        CharacterSpecific
    End Enum

    ''' <summary>
    ''' Holds -1, a value outside any zero-based index range.
    ''' </summary>
    Public Const LastCharacter As Integer = -1

End Class
End Namespace
