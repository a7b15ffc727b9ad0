Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmUpgradeWizard_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(frmUpgradeWizard_Strings).Assembly)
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
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property CredentialsVersion2MainInstruction() As String
            Get
                Return ResourceManager.GetString("CredentialsVersion2MainInstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CredentialsVersion3MainInstruction() As String
            Get
                Return ResourceManager.GetString("CredentialsVersion3MainInstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FieldNotSetPlaceholder() As String
            Get
                Return ResourceManager.GetString("FieldNotSetPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FieldSetPlaceholder() As String
            Get
                Return ResourceManager.GetString("FieldSetPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileNameMainInstruction() As String
            Get
                Return ResourceManager.GetString("FileNameMainInstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileNameOverwritePrompt() As String
            Get
                Return ResourceManager.GetString("FileNameOverwritePrompt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FinishButtonText() As String
            Get
                Return ResourceManager.GetString("FinishButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportProgressMainInstruction() As String
            Get
                Return ResourceManager.GetString("ImportProgressMainInstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidVersion2CredentialsMessage() As String
            Get
                Return ResourceManager.GetString("InvalidVersion2CredentialsMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidVersion3CredentialsMessage() As String
            Get
                Return ResourceManager.GetString("InvalidVersion3CredentialsMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NextButtonText() As String
            Get
                Return ResourceManager.GetString("NextButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UserAccountMainInstruction() As String
            Get
                Return ResourceManager.GetString("UserAccountMainInstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WelcomeMainInstruction() As String
            Get
                Return ResourceManager.GetString("WelcomeMainInstruction", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmUserDestFile_Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmUserDestFile.Strings", GetType(frmUserDestFile_Strings).Assembly)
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
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property CommitButtonTextAddUser() As String
            Get
                Return ResourceManager.GetString("CommitButtonTextAddUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CommitButtonTextCopyUser() As String
            Get
                Return ResourceManager.GetString("CommitButtonTextCopyUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CommitButtonTextImportUser() As String
            Get
                Return ResourceManager.GetString("CommitButtonTextImportUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionAddUser() As String
            Get
                Return ResourceManager.GetString("MainInstructionAddUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionCopyUser() As String
            Get
                Return ResourceManager.GetString("MainInstructionCopyUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainInstructionImportUser() As String
            Get
                Return ResourceManager.GetString("MainInstructionImportUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitleAddUser() As String
            Get
                Return ResourceManager.GetString("TitleAddUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitleCopyUser() As String
            Get
                Return ResourceManager.GetString("TitleCopyUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitleImportUser() As String
            Get
                Return ResourceManager.GetString("TitleImportUser", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
