Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class CommandLinkDialog_Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.CommandLinkDialog.Strings", GetType(CommandLinkDialog_Strings).Assembly)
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

        Friend Shared ReadOnly Property AddToWorkspaceMainInstruction() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceMainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddToWorkspaceOption1MainInstruction() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceOption1MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddToWorkspaceOption1SuppText() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceOption1SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddToWorkspaceOption2MainInstruction() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceOption2MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddToWorkspaceOption2SuppText() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceOption2SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddToWorkspaceTitle() As String
            Get
                Return ResourceManager.GetString("AddToWorkspaceTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalMainInstruction() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalMainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalOption1MainInstruction() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalOption1MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalOption1SuppText() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalOption1SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalOption2MainInstruction() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalOption2MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalOption2SuppText() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalOption2SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalOption3MainInstruction() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalOption3MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalSuppText() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalSuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AskSaveExternalTitle() As String
            Get
                Return ResourceManager.GetString("AskSaveExternalTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceMainInstruction() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceMainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceOption1MainInstruction() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceOption1MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceOption1SuppText() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceOption1SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceOption2MainInstruction() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceOption2MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceOption2SuppText() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceOption2SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewAddToWorkspaceTitle() As String
            Get
                Return ResourceManager.GetString("NewAddToWorkspaceTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserMainInstruction() As String
            Get
                Return ResourceManager.GetString("RemoveUserMainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserOption1MainInstruction() As String
            Get
                Return ResourceManager.GetString("RemoveUserOption1MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserOption1SuppText() As String
            Get
                Return ResourceManager.GetString("RemoveUserOption1SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserOption2MainInstruction() As String
            Get
                Return ResourceManager.GetString("RemoveUserOption2MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserOption2SuppText() As String
            Get
                Return ResourceManager.GetString("RemoveUserOption2SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserSuppText() As String
            Get
                Return ResourceManager.GetString("RemoveUserSuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveUserTitle() As String
            Get
                Return ResourceManager.GetString("RemoveUserTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VaultFileLockedMainInstruction() As String
            Get
                Return ResourceManager.GetString("VaultFileLockedMainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VaultFileLockedOption1MainInstruction() As String
            Get
                Return ResourceManager.GetString("VaultFileLockedOption1MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VaultFileLockedOption1SuppText() As String
            Get
                Return ResourceManager.GetString("VaultFileLockedOption1SuppText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VaultFileLockedOption2MainInstruction() As String
            Get
                Return ResourceManager.GetString("VaultFileLockedOption2MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VaultFileLockedTitle() As String
            Get
                Return ResourceManager.GetString("VaultFileLockedTitle", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
