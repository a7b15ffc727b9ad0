Namespace My.Resources
''' <summary>
''' Typed access to this dialog's strings. The base name must stay the same as the one PopulateList
''' passes to Strings.GetString.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class frmRestoreBackup_Strings

    ''' <summary>
    ''' Shared by every property in this class; it stays Nothing until ResourceManager is first
    ''' read, and then that one manager serves all lookups.
    ''' </summary>
    Private Shared resourceMan As Global.System.Resources.ResourceManager

    ''' <summary>
    ''' Passed to every GetString call below, so setting Culture changes the language of all these
    ''' strings at once.
    ''' </summary>
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
        MyBase.New
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            ' Created on first use and reused afterwards.
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                ' Looks up the resource set named "Zalnezo.frmRestoreBackup.Strings" in the
                ' assembly that holds this class; if no resources match that name, GetString
                ' throws MissingManifestResourceException rather than returning Nothing.
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmRestoreBackup.Strings", GetType(frmRestoreBackup_Strings).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            ' While this is Nothing, lookups use the current UI culture.
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            ' Setting Nothing returns later lookups to the current UI culture; strings already
            ' read keep the language they were read in.
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    ''' The key text must match the resource entry exactly, since ResourceManager lookups are
    ''' case-sensitive by default.
    ''' </summary>
    Friend Shared ReadOnly Property BackupFileNotFoundMessage() As String
        Get
            ' Returns Nothing when the key is missing from the resources.
            Return ResourceManager.GetString("BackupFileNotFoundMessage", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This is the first of four description strings, and each one reads its own key through the
    ''' shared manager and Culture.
    ''' </summary>
    Friend Shared ReadOnly Property DescriptionAutomaticBackup() As String
        Get
            Return ResourceManager.GetString("DescriptionAutomaticBackup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DescriptionManualBackup() As String
        Get
            Return ResourceManager.GetString("DescriptionManualBackup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DescriptionPreRestoreBackup() As String
        Get
            Return ResourceManager.GetString("DescriptionPreRestoreBackup", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Read the same way as the other description strings, under its own key.
    ''' </summary>
    Friend Shared ReadOnly Property DescriptionUnknown() As String
        Get
            Return ResourceManager.GetString("DescriptionUnknown", resourceCulture)
        End Get
    End Property
End Class
End Namespace
