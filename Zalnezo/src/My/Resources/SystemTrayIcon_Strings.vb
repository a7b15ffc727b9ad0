Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' Typed access to the "Zalnezo.SystemTrayIcon.Strings" resources. Every property looks up a key
    ''' of the same name with the shared Culture. A key absent from the resources returns Nothing
    ''' rather than throwing.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class SystemTrayIcon_Strings

        ''' <summary>
        ''' Created on first use and then reused for every lookup.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Nothing means ResourceManager falls back to the current UI culture on each call.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' Every member is Shared, so an instance holds no state. The constructor is Friend, so
        ''' only code in this assembly can create one.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Every string property below reads this getter rather than the field. Whichever property
        ''' is read first therefore builds the manager, and reading this property on its own also
        ''' triggers creation.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' There is no lock. Concurrent first calls may each build a manager, and the last
                ' assignment is the one kept.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the embedded resource name. Renaming the resource
                    ' file or the root namespace makes every property throw
                    ' MissingManifestResourceException.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.SystemTrayIcon.Strings", GetType(SystemTrayIcon_Strings).Assembly)
                    ' The manager is fully constructed in the local before the shared field is
                    ' assigned, so the field only changes from Nothing to a finished manager.
                    resourceMan = temp
                End If
                ' The field is returned rather than the local. After a race, a caller may receive
                ' a manager built by another thread, which reads the same embedded resources.
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The value is shared across the whole class, not kept per thread. A value set here
        ''' changes the culture of every later property read from any thread.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' Strings read before this assignment keep their old language; only later reads
                ' use the new culture.
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AddPasswordText() As String
            Get
                ' GetString walks the culture chain before giving up. With Culture set to de-AT, a
                ' key is looked up in de-AT, then de, then the neutral resources, and Nothing
                ' comes back only when all of them lack it.
                Return ResourceManager.GetString("AddPasswordText", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Each read repeats the lookup and nothing here caches the returned string, so a Culture
        ''' change shows up on the very next read.
        ''' </summary>
        Friend Shared ReadOnly Property AllItemsText() As String
            Get
                Return ResourceManager.GetString("AllItemsText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AutoCompleteIdentityText() As String
            Get
                ' The key literal drives the lookup, not the property name, and matching is
                ' case-sensitive by default. Renaming the resource entry needs the same change to
                ' the literal; renaming only the property does not affect the lookup.
                Return ResourceManager.GetString("AutoCompleteIdentityText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AutoCompletePasswordText() As String
            Get
                Return ResourceManager.GetString("AutoCompletePasswordText", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Template strings are returned unformatted; the caller fills in any placeholders.
        ''' </summary>
        Friend Shared ReadOnly Property AutoCompleteSimpleTemplate() As String
            Get
                Return ResourceManager.GetString("AutoCompleteSimpleTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AutoCompleteSmartTemplate() As String
            Get
                Return ResourceManager.GetString("AutoCompleteSmartTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AutoCompleteText() As String
            Get
                Return ResourceManager.GetString("AutoCompleteText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ClearClipboardText() As String
            Get
                Return ResourceManager.GetString("ClearClipboardText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CopyFieldText() As String
            Get
                Return ResourceManager.GetString("CopyFieldText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditPasswordText() As String
            Get
                Return ResourceManager.GetString("EditPasswordText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EmptyPlaceholder() As String
            Get
                Return ResourceManager.GetString("EmptyPlaceholder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExitText() As String
            Get
                Return ResourceManager.GetString("ExitText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GeneratePasswordText() As String
            Get
                Return ResourceManager.GetString("GeneratePasswordText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LaunchUrlListText() As String
            Get
                Return ResourceManager.GetString("LaunchUrlListText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LaunchUrlText() As String
            Get
                Return ResourceManager.GetString("LaunchUrlText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LockApplicationText() As String
            Get
                Return ResourceManager.GetString("LockApplicationText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MostUsedPasswordsText() As String
            Get
                Return ResourceManager.GetString("MostUsedPasswordsText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordCommentsDescriptor() As String
            Get
                ' Each descriptor is its own key and none is built from another. A culture that
                ' should override them needs its own entry for each one, or that one falls back
                ' through the culture chain.
                Return ResourceManager.GetString("PasswordCommentsDescriptor", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The four custom descriptors are separate keys. Another custom field needs both a
        ''' resource entry and a property here.
        ''' </summary>
        Friend Shared ReadOnly Property PasswordCustom1Descriptor() As String
            Get
                Return ResourceManager.GetString("PasswordCustom1Descriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordCustom2Descriptor() As String
            Get
                Return ResourceManager.GetString("PasswordCustom2Descriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordCustom3Descriptor() As String
            Get
                Return ResourceManager.GetString("PasswordCustom3Descriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordCustom4Descriptor() As String
            Get
                Return ResourceManager.GetString("PasswordCustom4Descriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordEmailDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordEmailDescriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordPasswordDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordPasswordDescriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordUrlDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordUrlDescriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordUsernameDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordUsernameDescriptor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RestoreText() As String
            Get
                Return ResourceManager.GetString("RestoreText", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Returned unformatted like the other templates.
        ''' </summary>
        Friend Shared ReadOnly Property ToolTipTemplate() As String
            Get
                Return ResourceManager.GetString("ToolTipTemplate", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
