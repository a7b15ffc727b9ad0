Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class frmFind_Strings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind_Strings).Assembly)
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
        '''  Looks up a localized string similar to any.
        '''</summary>
        Friend Shared ReadOnly Property DateComparisonAny() As String
            Get
                Return ResourceManager.GetString("DateComparisonAny", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to =.
        '''</summary>
        Friend Shared ReadOnly Property DateComparisonEquals() As String
            Get
                Return ResourceManager.GetString("DateComparisonEquals", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DateComparisonGreaterThan() As String
            Get
                Return ResourceManager.GetString("DateComparisonGreaterThan", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;.
        '''</summary>
        Friend Shared ReadOnly Property DateComparisonLessThan() As String
            Get
                Return ResourceManager.GetString("DateComparisonLessThan", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Date created:.
        '''</summary>
        Friend Shared ReadOnly Property DateTypeCreated() As String
            Get
                Return ResourceManager.GetString("DateTypeCreated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Date modified:.
        '''</summary>
        Friend Shared ReadOnly Property DateTypeModified() As String
            Get
                Return ResourceManager.GetString("DateTypeModified", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All.
        '''</summary>
        Friend Shared ReadOnly Property RecordTypeAll() As String
            Get
                Return ResourceManager.GetString("RecordTypeAll", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Identity records only.
        '''</summary>
        Friend Shared ReadOnly Property RecordTypeIdentityOnly() As String
            Get
                Return ResourceManager.GetString("RecordTypeIdentityOnly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Password records only.
        '''</summary>
        Friend Shared ReadOnly Property RecordTypePasswordOnly() As String
            Get
                Return ResourceManager.GetString("RecordTypePasswordOnly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred during search..
        '''</summary>
        Friend Shared ReadOnly Property SearchGeneralErrorMessage() As String
            Get
                Return ResourceManager.GetString("SearchGeneralErrorMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A search is already in progress..
        '''</summary>
        Friend Shared ReadOnly Property SearchInProgressExceptionMessage() As String
            Get
                Return ResourceManager.GetString("SearchInProgressExceptionMessage", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
