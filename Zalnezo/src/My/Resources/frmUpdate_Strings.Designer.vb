Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmUpdate_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmUpdate.Strings", GetType(frmUpdate_Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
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
        
        Friend Shared ReadOnly Property ActionButtonCheckUpdates() As String
            Get
                Return ResourceManager.GetString("ActionButtonCheckUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonDownloadUpdate() As String
            Get
                Return ResourceManager.GetString("ActionButtonDownloadUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonErrorMessage() As String
            Get
                Return ResourceManager.GetString("ActionButtonErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonNoUpdates() As String
            Get
                Return ResourceManager.GetString("ActionButtonNoUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonRestartRequired() As String
            Get
                Return ResourceManager.GetString("ActionButtonRestartRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonSelectUpdate() As String
            Get
                Return ResourceManager.GetString("ActionButtonSelectUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActionButtonVerifyUpdate() As String
            Get
                Return ResourceManager.GetString("ActionButtonVerifyUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonCheckUpdates() As String
            Get
                Return ResourceManager.GetString("CancelButtonCheckUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonDownloadUpdate() As String
            Get
                Return ResourceManager.GetString("CancelButtonDownloadUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonErrorMessage() As String
            Get
                Return ResourceManager.GetString("CancelButtonErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonNoUpdates() As String
            Get
                Return ResourceManager.GetString("CancelButtonNoUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonRestartRequired() As String
            Get
                Return ResourceManager.GetString("CancelButtonRestartRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonSelectUpdate() As String
            Get
                Return ResourceManager.GetString("CancelButtonSelectUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelButtonVerifyUpdate() As String
            Get
                Return ResourceManager.GetString("CancelButtonVerifyUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionCheckUpdates() As String
            Get
                Return ResourceManager.GetString("MainInstructionCheckUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionDownloadUpdate() As String
            Get
                Return ResourceManager.GetString("MainInstructionDownloadUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionErrorMessage() As String
            Get
                Return ResourceManager.GetString("MainInstructionErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionNoUpdates() As String
            Get
                Return ResourceManager.GetString("MainInstructionNoUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionRestartRequired() As String
            Get
                Return ResourceManager.GetString("MainInstructionRestartRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionSelectUpdate() As String
            Get
                Return ResourceManager.GetString("MainInstructionSelectUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionVerifyUpdate() As String
            Get
                Return ResourceManager.GetString("MainInstructionVerifyUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupplementalTextErrorMessage() As String
            Get
                Return ResourceManager.GetString("SupplementalTextErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupplementalTextNoUpdates() As String
            Get
                Return ResourceManager.GetString("SupplementalTextNoUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupplementalTextRestartRequired() As String
            Get
                Return ResourceManager.GetString("SupplementalTextRestartRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupplementalTextSelectUpdate() As String
            Get
                Return ResourceManager.GetString("SupplementalTextSelectUpdate", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
