' Lets a user build a hot key from a combo box of letter, digit and function keys plus Control,
' Shift and Alt check boxes. When any input changes while validation is on, HotKeyChanged
' registers the combination with the system as a probe. It raises ValidHotKey or InvalidHotKey,
' then releases the probe at once. The Key and HotKeyModifiers setters switch validation off while
' they change the inputs, so changes made in code raise neither event. When focus leaves the whole
' control with a key chosen, a modifier combination that HotKeyRules forbids is replaced by
' DefaultModifiers.
Imports System.ComponentModel

Public Class HotKeyCompositeControl

#Region "Events"
    Public Event ValidHotKey(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event InvalidHotKey(ByVal sender As Object, ByVal e As System.EventArgs)
    Protected Sub OnValidHotKey()
        RaiseEvent ValidHotKey(Me, New EventArgs())
    End Sub
    Protected Sub OnInvalidHotKey()
        RaiseEvent InvalidHotKey(Me, New EventArgs())
    End Sub
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateKeys()
        ' Selecting the None entry moves SelectedIndex off -1, which raises SelectedIndexChanged,
        ' so HotKeyChanged runs here with validation still on.
        comKey.SelectedItem = Keys.None
    End Sub
    ''' <summary>
    ''' Fills the list with boxed Keys values: None, A to Z, D1 to D9 then D0, and F1 to F12, which
    ''' is 49 items. The Key setter's Contains check accepts only these values.
    ''' </summary>
    Private Sub PopulateKeys()
        With Me.comKey.Items
            .Clear()
            .Add(Keys.None)
            .AddRange(New Object() {Keys.A, Keys.B, Keys.C, Keys.D, Keys.E, _
             Keys.F, Keys.G, Keys.H, Keys.I, Keys.J, _
             Keys.K, Keys.L, Keys.M, Keys.N, Keys.O, _
             Keys.P, Keys.Q, Keys.R, Keys.S, Keys.T, _
             Keys.U, Keys.V, Keys.W, Keys.X, Keys.Y, _
             Keys.Z})
            .AddRange(New Object() {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, _
             Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.D0})
            .AddRange(New Object() {Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, _
             Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, _
             Keys.F11, Keys.F12})
        End With
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Each flag forbids one exact modifier combination; the flags are checked only when focus
    ''' leaves the control. The default forbids a bare key and any single modifier.
    ''' </summary>
    <Category("HotKey")> _
        <Browsable(True)> _
        <Description("A bitwise combination of invalid hot key modifiers.")> _
        <DefaultValue(Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift Or Win32.SetHotKeyRulesModifier.Control Or Win32.SetHotKeyRulesModifier.Alt)> _
    Public Property HotKeyRules() As Win32.SetHotKeyRulesModifier
        Get
            Return m_HotKeyRules
        End Get
        Set(ByVal value As Win32.SetHotKeyRulesModifier)
            m_HotKeyRules = value
        End Set
    End Property
    Private m_HotKeyRules As Win32.SetHotKeyRulesModifier = Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift Or Win32.SetHotKeyRulesModifier.Control Or Win32.SetHotKeyRulesModifier.Alt

    ''' <summary>
    ''' Replacement modifiers applied by the focus-loss handler when the current combination is
    ''' forbidden.
    ''' </summary>
    <Category("HotKey")> _
        <Browsable(True)> _
        <Description("The modifiers to use when an invalid combination of modifiers is entered.")> _
        <DefaultValue(Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt)> _
    Public Property DefaultModifiers() As Win32.GetHotKeyModifier
        Get
            Return m_DefaultModifiers
        End Get
        Set(ByVal value As Win32.GetHotKeyModifier)
            m_DefaultModifiers = value
        End Set
    End Property
    Private m_DefaultModifiers As Win32.GetHotKeyModifier = Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt

    <Category("HotKey")> _
        <Browsable(True)> _
        <Description("The base key of the current hot key.")> _
        <DefaultValue(Keys.None)> _
    Public Property Key() As Keys
        Get
            ' With no item selected, or an item that cannot be converted, the getter reports None
            ' rather than throwing.
            If comKey.SelectedIndex = -1 Then
                Return Keys.None
            Else
                Dim ret As Keys
                Try
                    ret = CInt(comKey.SelectedItem)
                Catch
                    ret = Keys.None
                End Try
                Return ret
            End If
        End Get
        Set(ByVal value As Keys)
            ' Rejects values that carry modifier flags; for example, Keys.A Or Keys.Control
            ' throws, because modifiers live only in the check boxes.
            If (value And Keys.Control) = Keys.Control OrElse (value And Keys.Alt) = Keys.Alt OrElse (value And Keys.Shift) = Keys.Shift Then Throw New Exception("Modifier keys may not be set through the Key property. Use the HotKeyModifiers property instead.")
            ' Validation is suspended so that the SelectedIndexChanged raised by the selection
            ' skips the probe registration. The saved value, not True, is restored so a caller's
            ' own setting survives.
            Dim ValidateSave As Boolean = Me.ValidateHotKey
            Me.ValidateHotKey = False
            ' A value not in the list, such as Keys.F13, is ignored silently and the previous
            ' selection stays.
            If comKey.Items.Contains(value) Then comKey.SelectedItem = value
            Me.ValidateHotKey = ValidateSave
        End Set
    End Property

    <Category("HotKey")> _
        <Browsable(True)> _
        <Description("A bitwise combination of the modifiers of the current hot key.")> _
        <DefaultValue(Win32.GetHotKeyModifier.None)> _
    Public Property HotKeyModifiers() As Win32.GetHotKeyModifier
        Get
            ' Builds the flags from the check boxes; for example, Control and Alt checked gives
            ' Control Or Alt.
            Dim ret As Win32.GetHotKeyModifier
            ret = Win32.GetHotKeyModifier.None
            If chkControl.Checked Then ret = ret Or Win32.GetHotKeyModifier.Control
            If chkShift.Checked Then ret = ret Or Win32.GetHotKeyModifier.Shift
            If chkAlt.Checked Then ret = ret Or Win32.GetHotKeyModifier.Alt
            Return ret
        End Get
        Set(ByVal value As Win32.GetHotKeyModifier)
            ' Each box is set explicitly, so flags absent from the value clear their box;
            ' assigning None clears all three. Each CheckedChanged runs HotKeyChanged, which sees
            ' validation off.
            Dim ValidateSave As Boolean = Me.ValidateHotKey
            Me.ValidateHotKey = False
            If (value And Win32.GetHotKeyModifier.Control) = Win32.GetHotKeyModifier.Control Then
                chkControl.Checked = True
            Else
                chkControl.Checked = False
            End If
            If (value And Win32.GetHotKeyModifier.Shift) = Win32.GetHotKeyModifier.Shift Then
                chkShift.Checked = True
            Else
                chkShift.Checked = False
            End If
            If (value And Win32.GetHotKeyModifier.Alt) = Win32.GetHotKeyModifier.Alt Then
                chkAlt.Checked = True
            Else
                chkAlt.Checked = False
            End If
            Me.ValidateHotKey = ValidateSave
        End Set
    End Property

    ''' <summary>
    ''' Reads always return False and writes are discarded; HotKeyChanged uses its own local
    ''' isExtended instead.
    ''' </summary>
    <Browsable(False)> _
        <Description("This property is a stub that has no functionality. It is retained for backwards compatibility.")> _
    Public Property ExtendedFlag() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
  
    ''' <summary>
    ''' Read by HotKeyChanged and temporarily cleared by both the Key and HotKeyModifiers setters.
    ''' </summary>
    <Category("HotKey")> _
        <Browsable(True)> _
        <Description("Specifies whether hot keys will be checked for availability when they are entered. If True, the ValidHotKey event will be raised when an available hot key is entered, and the InvalidHotKey event will be raised when an unavailable hot key is entered.")> _
        <DefaultValue(True)> _
    Public Property ValidateHotKey() As Boolean
        Get
            Return m_ValidateHotKey
        End Get
        Set(ByVal value As Boolean)
            m_ValidateHotKey = value
        End Set
    End Property
    Private m_ValidateHotKey As Boolean = True
#End Region


    ''' <summary>
    ''' Shared by all four inputs, so any change to the key or to a modifier triggers the same
    ''' probe.
    ''' </summary>
    Private Sub HotKeyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comKey.SelectedIndexChanged, chkControl.CheckedChanged, chkShift.CheckedChanged, chkAlt.CheckedChanged
        ' Skipped in design mode, so placing the control in the designer registers nothing.
        If ValidateHotKey AndAlso Not Me.DesignMode Then
            ' hWnd is never assigned, so the zero handle is passed both to register and to
            ' unregister, together with the same id, and the release matches the probe.
            Dim hWnd As IntPtr
            ' Filled by GetRegisterHotKeyModifiers but not read afterwards here.
            Dim isExtended As Boolean
            If Win32.RegisterHotKey(hWnd, &HBFFF, Win32.GetRegisterHotKeyModifiers(Me.HotKeyModifiers, isExtended), Me.Key) Then
                ' Raised before the probe is released, so handlers run while the combination is
                ' still held by this control.
                OnValidHotKey()
                ' A failed release throws, with the message read from the Zalnezo.Strings
                ' resources.
                If Win32.UnregisterHotKey(hWnd, &HBFFF) = 0 Then
                    Dim resources As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                    Throw New Exception(resources.GetString("HotKeyUnregistrationExceptionMessage"))
                End If
            Else
                ' Any failed registration lands here; no reason for the failure is passed to
                ' handlers.
                OnInvalidHotKey()
            End If
        End If
    End Sub

    Private Sub HotKeyCompositeControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comKey.LostFocus, chkControl.LostFocus, chkAlt.LostFocus, chkShift.LostFocus, Me.LostFocus
        ' Focus moving between the control's own children also raises LostFocus; the rules wait
        ' until focus leaves the control entirely.
        If Me.ContainsFocus Then Exit Sub
        ' With no key chosen there is nothing to correct.
        If Me.Key = Keys.None Then Exit Sub
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.None) = Win32.SetHotKeyRulesModifier.None AndAlso Me.HotKeyModifiers = Win32.GetHotKeyModifier.None Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.Shift) = Win32.SetHotKeyRulesModifier.Shift AndAlso Me.HotKeyModifiers = Win32.GetHotKeyModifier.Shift Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.Control) = Win32.SetHotKeyRulesModifier.Control AndAlso Me.HotKeyModifiers = Win32.GetHotKeyModifier.Control Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.Alt) = Win32.SetHotKeyRulesModifier.Alt AndAlso Me.HotKeyModifiers = Win32.GetHotKeyModifier.Alt Then Me.HotKeyModifiers = Me.DefaultModifiers
        ' Two- and three-modifier rules follow the same pattern; later lines see any replacement
        ' made by earlier ones.
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftControl) = Win32.SetHotKeyRulesModifier.ShiftControl AndAlso Me.HotKeyModifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Control) Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftAlt) = Win32.SetHotKeyRulesModifier.ShiftAlt AndAlso Me.HotKeyModifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Alt) Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.ControlAlt) = Win32.SetHotKeyRulesModifier.ControlAlt AndAlso Me.HotKeyModifiers = (Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt) Then Me.HotKeyModifiers = Me.DefaultModifiers
        If (Me.HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftControlAlt) = Win32.SetHotKeyRulesModifier.ShiftControlAlt AndAlso Me.HotKeyModifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt) Then Me.HotKeyModifiers = Me.DefaultModifiers
    End Sub

End Class
