Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class ScrollBarEx_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.ScrollBarEx.Strings", GetType(ScrollBarEx_Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property PageDownHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("PageDownHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PageDownVerticalCommand() As String
            Get
                Return ResourceManager.GetString("PageDownVerticalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PageUpHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("PageUpHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PageUpVerticalCommand() As String
            Get
                Return ResourceManager.GetString("PageUpVerticalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollDownHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollDownHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollDownVerticalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollDownVerticalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollHereCommand() As String
            Get
                Return ResourceManager.GetString("ScrollHereCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollToBottomHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollToBottomHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollToBottomVerticalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollToBottomVerticalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollToTopHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollToTopHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollToTopVerticalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollToTopVerticalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollUpHorizontalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollUpHorizontalCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ScrollUpVerticalCommand() As String
            Get
                Return ResourceManager.GetString("ScrollUpVerticalCommand", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
