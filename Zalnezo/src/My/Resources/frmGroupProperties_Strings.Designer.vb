Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmGroupProperties_Strings
        
        ''' <summary>
        ''' Created on the first read of ResourceManager; there is no lock, so concurrent first
        ''' reads may each build one and the last assignment wins.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Nothing means every lookup uses the current thread's CurrentUICulture.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        ''' <summary>
        ''' Every member is Shared, so this constructor is never needed.
        ''' </summary>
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
                    ' The base name must match the embedded resource name, and frmGroupProperties
                    ' uses the same literal directly; if they differ, GetString throws
                    ' MissingManifestResourceException.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties_Strings).Assembly)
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
        
        '''<summary>
        '''  Looks up a localized string similar to A group with the description &apos;{0}&apos; already exists within this group..
        '''</summary>
        Friend Shared ReadOnly Property DuplicateGroupDescriptionMessage() As String
            Get
                ' Callers fill {0} with String.Replace, not String.Format, so other braces in a
                ' translation are left as they are.
                Return ResourceManager.GetString("DuplicateGroupDescriptionMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The description cannot be empty..
        '''</summary>
        Friend Shared ReadOnly Property NullGroupDescriptionMessage() As String
            Get
                Return ResourceManager.GetString("NullGroupDescriptionMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} - Group.
        '''</summary>
        Friend Shared ReadOnly Property TitleNormalTemplate() As String
            Get
                ' Filled with the group name by Replace on {0}, e.g. a group named Mail gives
                ' "Mail - Group".
                Return ResourceManager.GetString("TitleNormalTemplate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to #Description# - Group.
        '''</summary>
        Friend Shared ReadOnly Property TitleNullDescription() As String
            Get
                ' Used as the title whenever the name is empty or still showing the prompt.
                Return ResourceManager.GetString("TitleNullDescription", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
