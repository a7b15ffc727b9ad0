Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class frmAutoCompleteScript_Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript_Strings).Assembly)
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

        Friend Shared ReadOnly Property Custom1ButtonNullDescriptorDisplayString() As String
            Get
                Return ResourceManager.GetString("Custom1ButtonNullDescriptorDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom1ButtonTemplate() As String
            Get
                Return ResourceManager.GetString("Custom1ButtonTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom2ButtonNullDescriptorDisplayString() As String
            Get
                Return ResourceManager.GetString("Custom2ButtonNullDescriptorDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom2ButtonTemplate() As String
            Get
                Return ResourceManager.GetString("Custom2ButtonTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom3ButtonNullDescriptorDisplayString() As String
            Get
                Return ResourceManager.GetString("Custom3ButtonNullDescriptorDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom3ButtonTemplate() As String
            Get
                Return ResourceManager.GetString("Custom3ButtonTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom4ButtonNullDescriptorDisplayString() As String
            Get
                Return ResourceManager.GetString("Custom4ButtonNullDescriptorDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom4ButtonTemplate() As String
            Get
                Return ResourceManager.GetString("Custom4ButtonTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DefaultScriptOverwriteConfirmationMessage() As String
            Get
                Return ResourceManager.GetString("DefaultScriptOverwriteConfirmationMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementCustom1DisplayString() As String
            Get
                Return ResourceManager.GetString("ElementCustom1DisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementCustom2DisplayString() As String
            Get
                Return ResourceManager.GetString("ElementCustom2DisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementCustom3DisplayString() As String
            Get
                Return ResourceManager.GetString("ElementCustom3DisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementCustom4DisplayString() As String
            Get
                Return ResourceManager.GetString("ElementCustom4DisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementEmailDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementEmailDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementEnterKeyDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementEnterKeyDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementOneSecondDelayDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementOneSecondDelayDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementOrganizationDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementOrganizationDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementPasswordDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementPasswordDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementTabKeyDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementTabKeyDisplayString", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementUsernameDisplayString() As String
            Get
                Return ResourceManager.GetString("ElementUsernameDisplayString", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
