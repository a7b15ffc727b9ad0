Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Logging_Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.Logging.Strings", GetType(Logging_Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property LogExportErrorMessage() As String
            Get
                Return ResourceManager.GetString("LogExportErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LogExportTitle() As String
            Get
                Return ResourceManager.GetString("LogExportTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LogFileFilter() As String
            Get
                Return ResourceManager.GetString("LogFileFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateApplicationOptionsModified() As String
            Get
                Return ResourceManager.GetString("TemplateApplicationOptionsModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateFileSaved() As String
            Get
                Return ResourceManager.GetString("TemplateFileSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentityCopy() As String
            Get
                Return ResourceManager.GetString("TemplateIdentityCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentityCreated() As String
            Get
                Return ResourceManager.GetString("TemplateIdentityCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentityCut() As String
            Get
                Return ResourceManager.GetString("TemplateIdentityCut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentityDeleted() As String
            Get
                Return ResourceManager.GetString("TemplateIdentityDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentityModified() As String
            Get
                Return ResourceManager.GetString("TemplateIdentityModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateIdentitySyncOverwritten() As String
            Get
                Return ResourceManager.GetString("TemplateIdentitySyncOverwritten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordCopy() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordCreated() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordCut() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordCut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordDeleted() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordModified() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplatePasswordSyncOverwritten() As String
            Get
                Return ResourceManager.GetString("TemplatePasswordSyncOverwritten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewLogNoEntries() As String
            Get
                Return ResourceManager.GetString("ViewLogNoEntries", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewLogNoSearchResults() As String
            Get
                Return ResourceManager.GetString("ViewLogNoSearchResults", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewLogTitleTemplate() As String
            Get
                Return ResourceManager.GetString("ViewLogTitleTemplate", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
