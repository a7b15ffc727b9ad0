Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmPassword_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmPassword.Strings", GetType(frmPassword_Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property MainInstructionConfirmPasswordCode() As String
            Get
                Return ResourceManager.GetString("MainInstructionConfirmPasswordCode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionConfirmPasswordOnly() As String
            Get
                Return ResourceManager.GetString("MainInstructionConfirmPasswordOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionNormalPasswordCode() As String
            Get
                Return ResourceManager.GetString("MainInstructionNormalPasswordCode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionNormalPasswordOnly() As String
            Get
                Return ResourceManager.GetString("MainInstructionNormalPasswordOnly", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
