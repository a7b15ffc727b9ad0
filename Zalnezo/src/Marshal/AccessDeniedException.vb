' Defines the exception raised when access is refused. It has the usual four constructors, and
' each one passes straight through to Exception.
Imports System.Runtime.Serialization

Namespace Marshal
    ''' <summary>
    ''' Signals denied access. The parameterless form reads its message from the Zalnezo.Strings
    ''' resources.
    ''' </summary>
    Public Class AccessDeniedException
        Inherits Exception

        Public Sub New()
            ' The message comes from the assembly's Zalnezo.Strings resources on each
            ' construction, so it follows the current UI culture.
            MyBase.New(New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("AccessDeniedExceptionMessage"))
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Rebuilds the exception from serialized data, as runtime deserialization requires.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

End Namespace
