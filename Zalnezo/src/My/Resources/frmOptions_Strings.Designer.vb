Namespace My.Resources
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
    Friend Class frmOptions_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmOptions.Strings", GetType(frmOptions_Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property BackupDirBrowserDescription() As String
            Get
                Return ResourceManager.GetString("BackupDirBrowserDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChangeColorButtonTextGradient() As String
            Get
                Return ResourceManager.GetString("ChangeColorButtonTextGradient", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChangeColorButtonTextSolid() As String
            Get
                Return ResourceManager.GetString("ChangeColorButtonTextSolid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidBackupDirMessage() As String
            Get
                Return ResourceManager.GetString("InvalidBackupDirMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LogDisableMessage() As String
            Get
                Return ResourceManager.GetString("LogDisableMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NotificationsResetMessage() As String
            Get
                Return ResourceManager.GetString("NotificationsResetMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NullBackupDirMessage() As String
            Get
                Return ResourceManager.GetString("NullBackupDirMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestoreDefaultColorsButtonTextGradient() As String
            Get
                Return ResourceManager.GetString("RestoreDefaultColorsButtonTextGradient", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestoreDefaultColorsButtonTextSolid() As String
            Get
                Return ResourceManager.GetString("RestoreDefaultColorsButtonTextSolid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UIFontDefaultDisplayStringTemplate() As String
            Get
                Return ResourceManager.GetString("UIFontDefaultDisplayStringTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UIFontDisplayStringTemplate() As String
            Get
                Return ResourceManager.GetString("UIFontDisplayStringTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VaultFileOptionsHeaderTemplate() As String
            Get
                Return ResourceManager.GetString("VaultFileOptionsHeaderTemplate", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
