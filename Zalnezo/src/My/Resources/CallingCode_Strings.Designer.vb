Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class CallingCode_Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.CallingCode.Strings", GetType(CallingCode_Strings).Assembly)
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

        Friend Shared ReadOnly Property CallingCodeDisplayTemplate() As String
            Get
                Return ResourceManager.GetString("CallingCodeDisplayTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName1() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName20() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName211() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName212() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName213() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName216() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName218() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName220() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName221() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName222() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName223() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName224() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName225() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName226() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName227() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName228() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName229() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName230() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName231() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName232() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName233() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName234() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName235() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName236() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName237() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName238() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName239() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName240() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName241() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName242() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName243() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName244() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName245() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName246() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName247() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName248() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName249() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName250() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName251() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName251", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName252() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName252", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName253() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName253", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName254() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName254", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName255() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName255", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName256() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName257() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName258() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName260() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName260", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName261() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName261", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName262() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName262", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName263() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName263", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName264() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName264", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName265() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName265", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName266() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName267() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName268() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName268", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName269() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName27() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName290() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName290", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName291() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName291", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName297() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName297", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName298() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName298", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName299() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName299", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName30() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName31() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName32() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName33() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName34() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName350() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName350", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName351() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName351", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName352() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName352", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName353() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName353", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName354() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName354", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName355() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName355", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName356() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName356", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName357() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName357", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName358() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName358", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName359() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName359", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName36() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName370() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName370", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName371() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName371", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName372() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName372", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName373() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName373", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName374() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName374", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName375() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName375", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName376() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName376", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName377() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName377", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName378() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName378", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName379() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName379", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName380() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName380", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName381() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName381", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName382() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName382", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName385() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName385", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName386() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName386", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName387() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName387", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName389() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName389", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName39() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName40() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName41() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName420() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName420", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName421() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName421", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName423() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName423", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName43() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName43", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName44() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName45() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName46() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName47() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName48() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName48", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName49() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName49", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName500() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName501() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName502() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName503() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName504() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName505() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName506() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName507() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName508() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName509() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName51() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName51", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName52() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName52", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName53() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName53", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName54() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName54", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName55() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName55", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName56() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName56", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName57() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName57", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName58() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName58", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName590() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName590", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName591() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName591", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName592() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName592", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName593() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName593", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName594() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName594", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName595() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName595", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName596() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName596", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName597() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName597", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName598() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName598", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName599() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName599", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName60() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName60", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName61() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName61", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName62() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName62", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName63() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName63", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName64() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName64", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName65() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName65", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName66() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName66", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName670() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName670", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName672() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName672", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName673() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName673", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName674() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName674", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName675() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName675", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName676() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName676", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName677() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName677", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName678() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName678", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName679() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName679", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName680() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName680", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName681() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName681", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName682() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName682", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName683() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName683", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName685() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName685", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName686() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName686", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName687() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName687", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName688() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName688", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName689() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName689", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName690() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName690", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName691() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName691", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName692() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName692", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName7() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName800() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName800", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName808() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName808", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName81() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName81", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName82() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName82", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName84() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName84", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName850() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName850", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName852() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName852", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName853() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName853", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName855() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName855", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName856() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName856", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName86() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName86", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName870() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName870", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName878() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName878", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName880() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName880", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName881() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName881", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName882() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName882", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName883() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName883", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName886() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName886", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName888() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName888", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName90() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName90", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName91() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName91", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName92() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName92", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName93() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName93", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName94() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName94", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName95() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName95", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName960() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName960", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName961() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName961", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName962() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName962", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName963() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName963", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName964() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName964", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName965() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName965", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName966() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName966", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName967() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName967", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName968() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName968", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName970() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName970", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName971() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName971", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName972() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName972", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName973() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName973", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName974() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName974", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName975() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName975", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName976() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName976", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName977() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName977", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName98() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName98", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName992() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName992", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName993() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName993", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName994() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName994", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName995() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName995", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName996() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName996", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryCodeLocationDisplayName998() As String
            Get
                Return ResourceManager.GetString("CountryCodeLocationDisplayName998", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
