Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class WipeKeyIVInterval_Strings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", GetType(WipeKeyIVInterval_Strings).Assembly)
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
        
        Friend Shared ReadOnly Property ClearClipboardIntervalInfinite() As String
            Get
                Return ResourceManager.GetString("ClearClipboardIntervalInfinite", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval10Minutes() As String
            Get
                Return ResourceManager.GetString("Interval10Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval10Seconds() As String
            Get
                Return ResourceManager.GetString("Interval10Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval12Hours() As String
            Get
                Return ResourceManager.GetString("Interval12Hours", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval15Seconds() As String
            Get
                Return ResourceManager.GetString("Interval15Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval1Hour() As String
            Get
                Return ResourceManager.GetString("Interval1Hour", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval1Minute() As String
            Get
                Return ResourceManager.GetString("Interval1Minute", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval20Minutes() As String
            Get
                Return ResourceManager.GetString("Interval20Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval20Seconds() As String
            Get
                Return ResourceManager.GetString("Interval20Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval2Hours() As String
            Get
                Return ResourceManager.GetString("Interval2Hours", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval2Minutes() As String
            Get
                Return ResourceManager.GetString("Interval2Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval30Minutes() As String
            Get
                Return ResourceManager.GetString("Interval30Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval30Seconds() As String
            Get
                Return ResourceManager.GetString("Interval30Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval3Hours() As String
            Get
                Return ResourceManager.GetString("Interval3Hours", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval45Minutes() As String
            Get
                Return ResourceManager.GetString("Interval45Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval45Seconds() As String
            Get
                Return ResourceManager.GetString("Interval45Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval5Minutes() As String
            Get
                Return ResourceManager.GetString("Interval5Minutes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval5Seconds() As String
            Get
                Return ResourceManager.GetString("Interval5Seconds", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Interval6Hours() As String
            Get
                Return ResourceManager.GetString("Interval6Hours", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IntervalInfinite() As String
            Get
                Return ResourceManager.GetString("IntervalInfinite", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
