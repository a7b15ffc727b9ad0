Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")>  _
    Friend Class Printing_Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.Printing.Strings", GetType(Printing_Strings).Assembly)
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

        Friend Shared ReadOnly Property ApplicationNameHeader() As String
            Get
                Return ResourceManager.GetString("ApplicationNameHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CropWarningMessage() As String
            Get
                Return ResourceManager.GetString("CropWarningMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorAddressBilling() As String
            Get
                Return ResourceManager.GetString("DescriptorAddressBilling", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorAddressMailing() As String
            Get
                Return ResourceManager.GetString("DescriptorAddressMailing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorBirthdate() As String
            Get
                Return ResourceManager.GetString("DescriptorBirthdate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorComments() As String
            Get
                Return ResourceManager.GetString("DescriptorComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorCompany() As String
            Get
                Return ResourceManager.GetString("DescriptorCompany", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorCustom() As String
            Get
                Return ResourceManager.GetString("DescriptorCustom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorDateCreated() As String
            Get
                Return ResourceManager.GetString("DescriptorDateCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorDateModified() As String
            Get
                Return ResourceManager.GetString("DescriptorDateModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorDatePasswordExpiry() As String
            Get
                Return ResourceManager.GetString("DescriptorDatePasswordExpiry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorDatePasswordModified() As String
            Get
                Return ResourceManager.GetString("DescriptorDatePasswordModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorEmail() As String
            Get
                Return ResourceManager.GetString("DescriptorEmail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorEmail1() As String
            Get
                Return ResourceManager.GetString("DescriptorEmail1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorEmail2() As String
            Get
                Return ResourceManager.GetString("DescriptorEmail2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorEmail3() As String
            Get
                Return ResourceManager.GetString("DescriptorEmail3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorGender() As String
            Get
                Return ResourceManager.GetString("DescriptorGender", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorName() As String
            Get
                Return ResourceManager.GetString("DescriptorName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorPassword() As String
            Get
                Return ResourceManager.GetString("DescriptorPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTaxId() As String
            Get
                Return ResourceManager.GetString("DescriptorTaxId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTelephoneFax() As String
            Get
                Return ResourceManager.GetString("DescriptorTelephoneFax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTelephoneHome() As String
            Get
                Return ResourceManager.GetString("DescriptorTelephoneHome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTelephoneMobile() As String
            Get
                Return ResourceManager.GetString("DescriptorTelephoneMobile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTelephonePager() As String
            Get
                Return ResourceManager.GetString("DescriptorTelephonePager", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorTelephoneWork() As String
            Get
                Return ResourceManager.GetString("DescriptorTelephoneWork", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorUrl() As String
            Get
                Return ResourceManager.GetString("DescriptorUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptorUsername() As String
            Get
                Return ResourceManager.GetString("DescriptorUsername", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordExpiryNullPlaceholder() As String
            Get
                Return ResourceManager.GetString("PasswordExpiryNullPlaceholder", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
