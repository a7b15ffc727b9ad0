Option Strict On
Option Explicit On

Namespace PasswordVault3
Public Class AutoComplete

    Public Enum AutoCompleteMode
        None
        Wait
        CopyPaste
    End Enum

    ''' <summary>
    ''' Values are set explicitly and are not in declaration order: Email is 5, after Tab 3 and
    ''' Enter 4.
    ''' </summary>
    Public Enum AutoCompleteItem
        Username = 0
        Organization = 1
        Password = 2
        Email = 5
        Tab = 3
        Enter = 4
    End Enum

End Class
End Namespace
