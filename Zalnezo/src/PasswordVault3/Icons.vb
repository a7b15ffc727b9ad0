Namespace PasswordVault3
Public Class Icons
    ''' <summary>
    ''' A public Const, so referencing assemblies compile in the value 9.
    ''' </summary>
    Public Const DefaultIconCount As Integer = 9
End Class
End Namespace
