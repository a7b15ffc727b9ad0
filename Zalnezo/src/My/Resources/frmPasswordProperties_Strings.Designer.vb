Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmPasswordProperties_Strings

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties_Strings).Assembly)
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

        Friend Shared ReadOnly Property AttachLargeFileWarningMessage() As String
            Get
                Return ResourceManager.GetString("AttachLargeFileWarningMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangeIconNormalToolTip() As String
            Get
                Return ResourceManager.GetString("ChangeIconNormalToolTip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangeIconSearchingToolTip() As String
            Get
                Return ResourceManager.GetString("ChangeIconSearchingToolTip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DownloadIconErrorMessage() As String
            Get
                Return ResourceManager.GetString("DownloadIconErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DownloadIconUrlNullMessage() As String
            Get
                Return ResourceManager.GetString("DownloadIconUrlNullMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExpirationDateInvalidValueErrorMessage() As String
            Get
                Return ResourceManager.GetString("ExpirationDateInvalidValueErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExpirationDaysDefaultDisplayTemplate() As String
            Get
                Return ResourceManager.GetString("ExpirationDaysDefaultDisplayTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExpirationDaysDefaultNullDisplayString() As String
            Get
                Return ResourceManager.GetString("ExpirationDaysDefaultNullDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GeneratePasswordTitle() As String
            Get
                Return ResourceManager.GetString("GeneratePasswordTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NullPasswordDescriptionMessage() As String
            Get
                Return ResourceManager.GetString("NullPasswordDescriptionMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OverwritePasswordConfirmationMessage() As String
            Get
                Return ResourceManager.GetString("OverwritePasswordConfirmationMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveFileGeneralErrorMessage() As String
            Get
                Return ResourceManager.GetString("SaveFileGeneralErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TitleNormalTemplate() As String
            Get
                Return ResourceManager.GetString("TitleNormalTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TitleNullDescription() As String
            Get
                Return ResourceManager.GetString("TitleNullDescription", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
