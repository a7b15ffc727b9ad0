Imports System.Runtime.Serialization

Namespace Marshal
    ''' <summary>
    ''' Signals an invalid security code. The parameterless form takes its message from the
    ''' Zalnezo.Strings resources.
    ''' </summary>
    Public Class InvalidSecurityCodeException
        Inherits Exception

        Public Sub New()
            MyBase.New(New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("InvalidSecurityCodeExceptionMessage"))
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Rebuilds the exception from serialized state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

End Namespace
