' Manages global hot keys. HotKeyControl wraps a native "msctls_hotkey32" child window and, when
' that window sends notification code 768, checks whether the entered combination can be
' registered, raising ValidHotKey or ConflictHotKey. HotKeyCollection registers each HotKey with
' the thread's message queue by its Id. Combinations that fail to register wait in a registration
' queue until a registered key with the same modifiers, key and extended flag is removed.
' HotKeyMessageFilter receives WM_HOTKEY for those Ids and runs the action chosen by the hot key's
' Mode, such as auto-completing a dedicated record for the current user.
Option Strict On

Imports System.ComponentModel
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports Zalnezo.List
Imports Zalnezo.AutoComplete

Partial Public Class UI
Partial Public Class HotKeys

#Region "Definitions and classes"

  Partial Public Class HotKeyControl
    Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' Checks each combination typed into the inner control. A function key with a modifier set the
    ''' rules forbid is first reset to the default modifiers. The result is then probed by
    ''' registering it and immediately unregistering it. Other messages, and WM_COMMAND from other
    ''' windows, pass straight to the base WndProc.
    ''' </summary>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    <SecurityPermission(SecurityAction.InheritanceDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)
      Dim registerHotKeyModifiers As Win32.RegisterHotKeyModifier
      Dim alreadyRegistered As Boolean
      Select Case m.Msg
        Case 273 'WM_COMMAND (http://msdn.microsoft.com/library/default.asp?url=/library/en-us/winui/winui/windowsuserinterface/windowing/menus/menureference/menumessages/wm_command.asp)
          ' LParam of WM_COMMAND is the sending child window, so only the native hot key control
          ' created in the constructor is handled here.
          If m.LParam = Me.m_InnerHandle Then
            If Win32.HiWord(m.WParam.ToInt32) = 768 Then
              'Hotkey already set
              Select Case Me.Key
                ' Only F1 to F24 are rewritten here. With the constructor's rules (None, Shift,
                ' Control, Alt forbidden, default Control Or Alt), a bare F5 becomes Ctrl+Alt+F5,
                ' while Ctrl+Shift+F5 is left as typed.
                Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, _
                     Keys.F11, Keys.F12, Keys.F13, Keys.F14, Keys.F15, Keys.F16, Keys.F17, Keys.F18, Keys.F19, Keys.F20, _
                     Keys.F21, Keys.F22, Keys.F23, Keys.F24
                  If ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.[None]) = Win32.SetHotKeyRulesModifier.[None]) AndAlso (Me.Modifiers = Win32.GetHotKeyModifier.None) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.Shift) = Win32.SetHotKeyRulesModifier.Shift) AndAlso (Me.Modifiers = Win32.GetHotKeyModifier.Shift) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.Control) = Win32.SetHotKeyRulesModifier.Control) AndAlso (Me.Modifiers = Win32.GetHotKeyModifier.Control) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.Alt) = Win32.SetHotKeyRulesModifier.Alt) AndAlso (Me.Modifiers = Win32.GetHotKeyModifier.Alt) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftControl) = Win32.SetHotKeyRulesModifier.ShiftControl) AndAlso (Me.Modifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Control)) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftAlt) = Win32.SetHotKeyRulesModifier.ShiftAlt) AndAlso (Me.Modifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Alt)) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.ControlAlt) = Win32.SetHotKeyRulesModifier.ControlAlt) AndAlso (Me.Modifiers = (Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt)) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  ElseIf ((Me.m_HotKeyRules And Win32.SetHotKeyRulesModifier.ShiftControlAlt) = Win32.SetHotKeyRulesModifier.ShiftControlAlt) AndAlso (Me.Modifiers = (Win32.GetHotKeyModifier.Shift Or Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt)) Then
                    Me.SetHotKey(Me.m_DefaultModifiers, Me.Key)
                  End If
              End Select

              ' The probe runs after any SetHotKey reset, so it uses whatever Modifiers and Key
              ' report at that point.
              registerHotKeyModifiers = Win32.GetRegisterHotKeyModifiers(Me.Modifiers, Nothing)
              ' This is a trial registration against the calling thread (IntPtr.Zero) with
              ' identifier 49151, which is &HBFFF, the highest Id the HotKey constructor accepts.
              ' Success means no other registration holds this combination.
              alreadyRegistered = Win32.RegisterHotKey(IntPtr.Zero, 49151, CInt(registerHotKeyModifiers), CInt(Me.Key))
              If alreadyRegistered Then
                RaiseEvent ValidHotKey(Me, New EventArgs())
                ' The trial registration must be released at once, or the combination would stay
                ' reserved and a later real registration of it would fail.
                If Not Win32.UnregisterHotKey(IntPtr.Zero, 49151) Then
                  Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
                  Throw New System.Exception(rscmgr.GetString("HotKeyUnregistrationExceptionMessage"))
                End If
              Else
                ' Registration failed, so another registration already holds this combination.
                ' Nothing is registered, so there is nothing to undo.
                RaiseEvent ConflictHotKey(Me, New EventArgs())
              End If


            End If
          End If
      End Select

      ' Every message, including the handled WM_COMMAND, still reaches the base class.
      MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Parent and Bounds must be set before CreateWindowEx, because Width, Height and Handle are
    ''' read there. Reading Handle creates this control's own window, which becomes the parent of
    ''' the native control placed at 0,0 with the same size.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal bounds As Rectangle)
      MyBase.New()
      Me.Parent = parent
      Me.Bounds = bounds
      Me.m_InnerHandle = Win32.CreateWindowEx(0, "msctls_hotkey32", "Hot Key Control", Win32.WindowStyle.Child, 0, 0, Me.Width, Me.Height, Me.Handle, 0, 0, 0)

      If IsNothing(Me.m_InnerHandle) Then
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New System.Exception(rscmgr.GetString("HotKeyControlConstructorExceptionMessage"))
      Else
        Me.Font = Me.Parent.Font
        Me.TabStop = True
        ' Default rules: a combination with no modifier or with Shift, Control or Alt alone is not
        ' accepted, and Control Or Alt is put in its place.
        Me.SetHotKeyRules(Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift Or Win32.SetHotKeyRulesModifier.Control Or Win32.SetHotKeyRulesModifier.Alt, Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt)
      End If
    End Sub

    ''' <summary>
    ''' The native child window is destroyed before the base control is disposed, while its parent
    ''' handle still exists.
    ''' </summary>
    Public Overloads Sub Dispose()
      Me.TabStop = False
      Win32.DestroyWindow(Me.m_InnerHandle)
      MyBase.Dispose()
    End Sub

    Public Delegate Sub ConflictHotKeyEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub DisallowedHotKeyEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ValidHotKeyEventHandler(ByVal sender As Object, ByVal e As EventArgs)

  End Class

  ''' <summary>
  ''' Turns WM_HOTKEY messages, whose WParam is the Id given to RegisterHotKey, into the action
  ''' stored on the matching HotKey. The function never assigns its result, so it returns False and
  ''' every message is still dispatched normally.
  ''' </summary>
  <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
  Public Class HotKeyMessageFilter
    Implements IMessageFilter

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
      If m.Msg = 786 Then 'WM_HOTKEY
        Dim HotkeyWP As Integer = m.WParam.ToInt32

        'Execute hot key sequence
        Dim hk As HotKey = Zalnezo.AutoComplete.HotKey.HotKeys(HotkeyWP)
        Select Case hk.Mode
          Case HotKeyMode.GlobalPasswordAutoSelect
            Zalnezo.AutoComplete.HotKey.AutoCompletePasswordAutoSelect(Users.CurrentUser)
          Case HotKeyMode.GlobalPasswordManualSelect
            Zalnezo.AutoComplete.HotKey.AutoCompletePasswordManualSelect(Users.CurrentUser)
          Case HotKeyMode.LaunchUrl
            Zalnezo.AutoComplete.HotKey.LaunchUrl(Users.CurrentUser)
          Case HotKeyMode.CreatePassword
            ' A password is only created into the first open file. With no file open the hot key
            ' does nothing.
            If Zalnezo.File.Files.Count > 0 Then
              Zalnezo.List.ListItem.Password.CreatePasswordInteractive(Zalnezo.File.Files(0).Items, Nothing)
            End If
          Case HotKeyMode.DedicatedRecord
            ' The foreground window is taken before the lock and the key check, so it is the
            ' window that had focus when the key was pressed.
            Dim win As IntPtr = Win32.GetForegroundWindow()
            ' Locking the current user makes two hot key presses that arrive together run their
            ' auto-complete one after the other.
            SyncLock Users.CurrentUser
              ' Auto-complete runs only if the user's keys pass CheckKeys. When nothing passes,
              ' the press is dropped silently.
              If Zalnezo.Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, Users.CurrentUser.RequireAuthenticationAutoComplete) Then
                If TypeOf hk.Record Is Zalnezo.List.ListItem.Password AndAlso _
                   CType(hk.Record, Zalnezo.List.ListItem.Password).AutoCompleteMode = Zalnezo.AutoComplete.AutoCompleteMode.Simple Then
                  ' Simple auto-complete types into whatever has focus, so a half-second pause
                  ' comes before it.
                  Threading.Thread.Sleep(500)
                  Zalnezo.AutoComplete.SimpleAutoComplete.AutoCompletePassword(Users.CurrentUser, CType(hk.Record, Zalnezo.List.ListItem.Password))
                Else
                  ' If the focused window belongs to this application and the user enabled window
                  ' switching, the target becomes the next window in the order given by
                  ' SwitchToNextWindow.
                  If Users.CurrentUser.AutoCompleteSwitchWindows AndAlso Win32.IsApplicationWindow(win) Then
                    win = Win32.SwitchToNextWindow(win)
                  End If

                  Zalnezo.AutoComplete.SmartAutoComplete.AutoCompleteRecord(Users.CurrentUser, hk.Record, False, win, False)
                End If
              End If
            End SyncLock
        End Select
      End If
    End Function

  End Class

  ''' <summary>
  ''' Data for one hot key: the modifier flags in RegisterHotKey form, the key, an extended flag,
  ''' the action mode and, for DedicatedRecord, the record it fills. Id is the only writable member,
  ''' so a collection can assign it after construction.
  ''' </summary>
  Public Class HotKey

    Private m_Id As Integer
    Private m_Modifiers As Win32.RegisterHotKeyModifier
    Private m_Key As Keys
    Private m_ExtendedFlag As Boolean
    Private m_Mode As HotKeyMode
    Private m_Record As List.ListItem.Record

    Public Property Id() As Integer
      Get
        Return Me.m_Id
      End Get
      Set(ByVal value As Integer)
        Me.m_Id = value
      End Set
    End Property

    Public ReadOnly Property Modifiers() As Win32.RegisterHotKeyModifier
      Get
        Return Me.m_Modifiers
      End Get
    End Property

    Public ReadOnly Property Key() As Keys
      Get
        Return Me.m_Key
      End Get
    End Property

    Public ReadOnly Property ExtendedFlag() As Boolean
      Get
        Return Me.m_ExtendedFlag
      End Get
    End Property

    Public ReadOnly Property Mode() As HotKeyMode
      Get
        Return Me.m_Mode
      End Get
    End Property

    Public ReadOnly Property Record() As List.ListItem.Record
      Get
        Return Me.m_Record
      End Get
    End Property

    ''' <summary>
    ''' Turns the RegisterHotKey modifier flags into Keys modifier bits, ORs in the key, and lets
    ''' the Keys type converter produce the display text. A key of None gives an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim k As Keys
      'Assemble key text
      If Key = Keys.None Then
        'No key? => empty string
        Return String.Empty
      Else
        'Create key word merging modifiers
        If (Me.Modifiers And Win32.RegisterHotKeyModifier.Alt) = Win32.RegisterHotKeyModifier.Alt Then
          k = k Or Keys.Alt
        End If
        If (Me.Modifiers And Win32.RegisterHotKeyModifier.Control) = Win32.RegisterHotKeyModifier.Control Then
          k = k Or Keys.Control
        End If
        If (Me.Modifiers And Win32.RegisterHotKeyModifier.Shift) = Win32.RegisterHotKeyModifier.Shift Then
          k = k Or Keys.Shift
        End If

        'Add key
        k = k Or Me.Key

        'Convert key word to key string
        Return TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(k)
      End If
    End Function

    ''' <summary>
    ''' Leaves Id at 0. HotKeyCollection.Add then assigns the next free identifier before
    ''' registering.
    ''' </summary>
    Friend Sub New(ByVal modifiers As Win32.RegisterHotKeyModifier, ByVal key As Keys, ByVal extendedflag As Boolean, ByVal mode As HotKeyMode, Optional ByRef record As ListItem.Record = Nothing)
      If key = Keys.None Then
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New ArgumentOutOfRangeException("key", key, rscmgr.GetString("HotKeyNullKeyExceptionMessage"))
      Else
        Me.m_Modifiers = modifiers
        Me.m_Key = key
        Me.m_ExtendedFlag = extendedflag
        Me.m_Mode = mode
        Me.m_Record = record
      End If
    End Sub

    Friend Sub New(ByVal id As Integer, ByVal modifiers As Win32.RegisterHotKeyModifier, ByVal key As Keys, ByVal extendedFlag As Boolean, ByVal mode As HotKeyMode, ByRef record As List.ListItem.Record)
      ' Valid Ids run from 1 to &HBFFF (49151), the same range GetNextFreeIdentifier can return.
      ' Or evaluates both comparisons, which is harmless here.
      If id < 1 Or id > &HBFFF Then
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New ArgumentOutOfRangeException("id", id, rscmgr.GetString("HotKeyIdOutOfRangeExceptionMessage"))
      ElseIf key = Keys.None Then
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New ArgumentOutOfRangeException("key", key, rscmgr.GetString("HotKeyNullKeyExceptionMessage"))
      Else
        Me.m_Id = id
        Me.m_Modifiers = modifiers
        Me.m_Key = key
        Me.m_ExtendedFlag = extendedFlag
        Me.m_Mode = mode
        Me.m_Record = record
      End If
    End Sub


  End Class

  ''' <summary>
  ''' Plain list of HotKey objects with linear lookups. Each Item overload returns the first match
  ''' in list order, or Nothing when none matches.
  ''' </summary>
  Public Class HotKeyCollectionBase
    Inherits System.Collections.CollectionBase

    Default Public Overloads ReadOnly Property Item(ByVal id As Integer) As HotKey
      Get
        Dim hk As HotKey
        For Each hk In List
          If hk.Id = id Then
            Return hk
          End If
        Next
        Return Nothing
      End Get
    End Property

    ''' <summary>
    ''' All three values must be equal, so Ctrl+F5 with ExtendedFlag True does not match Ctrl+F5
    ''' with ExtendedFlag False.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal modifiers As Win32.RegisterHotKeyModifier, ByVal key As Keys, ByVal extendedFlag As Boolean) As HotKey
      Get
        Dim hk As HotKey
        For Each hk In List
          If hk.Modifiers = modifiers AndAlso hk.Key = key AndAlso hk.ExtendedFlag = extendedFlag Then
            Return hk
          End If
        Next
        Return Nothing
      End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal record As Zalnezo.List.ListItem.Record) As HotKey
      Get
        Dim hk As HotKey
        For Each hk In List
          ' Only DedicatedRecord hot keys are compared with the record. Global modes never match,
          ' even if they hold one.
          If hk.Mode = HotKeyMode.DedicatedRecord AndAlso hk.Record.Equals(record) Then Return hk
        Next
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property ItemAt(ByVal index As Integer) As HotKey
      Get
        ' Rethrows an out-of-range index with the parameter name "index". Other failures are
        ' wrapped with the original as inner exception.
        Try
          Return CType(List.Item(index), HotKey)
        Catch ex As ArgumentOutOfRangeException
          Throw New ArgumentOutOfRangeException("index", index, ex.Message)
        Catch ex As Exception
          Throw New Exception(ex.Message, ex)
        End Try
      End Get
    End Property

    Public Function Contains(ByVal hk As HotKey) As Boolean
      Return List.Contains(hk)
    End Function

    Public Overridable Function Add(ByVal hk As HotKey) As Integer
      Return List.Add(hk)
    End Function

    Public Sub Remove(ByVal hk As HotKey)
      List.Remove(hk)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)
      List.RemoveAt(index)
    End Sub

    Public Shadows Sub Clear()
      List.Clear()
    End Sub

  End Class

  ''' <summary>
  ''' Registered hot keys live in the base list. Hot keys whose RegisterHotKey call failed wait in
  ''' HotKeyRegistrationQueue, which is created in the constructor and so is never Nothing.
  ''' </summary>
  Public Class HotKeyCollection
    Inherits HotKeyCollectionBase

    ''' <summary>
    ''' Shared by every HotKeyCollection instance, so Ids are unique across all collections, and the
    ''' counter only grows.
    ''' </summary>
    Private Shared m_NextFreeIdentifier As Integer = 1
    Private m_HotKeyRegistrationQueue As HotKeyCollectionBase

    Public ReadOnly Property HotKeyRegistrationQueue() As HotKeyCollectionBase
      Get
        Return Me.m_HotKeyRegistrationQueue
      End Get
    End Property

    ''' <summary>
    ''' Searches registered hot keys first. The queue is searched only when asked, so by default a
    ''' queued dedicated key is not found.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal record As ListItem.Record, Optional ByVal searchRegistrationQueue As Boolean = False) As HotKey
      Get
        Dim hk As HotKey = MyBase.Item(record)
        If Not hk Is Nothing Then
          Return hk
        ElseIf searchRegistrationQueue Then
          hk = Me.HotKeyRegistrationQueue.Item(record)
          If Not hk Is Nothing Then
            Return hk
          End If
        End If
        Return Nothing
      End Get
    End Property

    ''' <summary>
    ''' True only for a hot key waiting in the queue. One that is registered, or held by neither
    ''' list, gives False.
    ''' </summary>
    Public Overloads Function IsHotKeyQueued(ByVal hk As HotKey) As Boolean
      If hk Is Nothing Then
        Return False
      ElseIf Me.Contains(hk) Then
        Return False
      ElseIf Me.HotKeyRegistrationQueue.Contains(hk) Then
        Return True
      End If
      Return False
    End Function

    ''' <summary>
    ''' Keeps an Id already set and assigns one only when it is 0. On a failed registration the key
    ''' goes to the queue and the function returns the Integer default 0, the same value as a
    ''' successful add at index 0.
    ''' </summary>
    Public Overloads Overrides Function Add(ByVal hk As HotKey) As Integer
      If hk Is Nothing Then Exit Function
      If hk.Id = 0 Then hk.Id = GetNextFreeIdentifier()
      If Win32.RegisterHotKey(IntPtr.Zero, hk.Id, CInt(hk.Modifiers), CInt(hk.Key)) Then
        Return List.Add(hk)
      Else
        Me.HotKeyRegistrationQueue.Add(hk)
      End If
    End Function

    ''' <summary>
    ''' A key of None adds nothing and returns 0. Otherwise a fresh Id is always drawn, even if
    ''' registration then fails and the key is queued.
    ''' </summary>
    Public Overloads Function Add(ByVal modifiers As Win32.RegisterHotKeyModifier, ByVal key As Keys, ByVal extendedFlag As Boolean, ByVal mode As HotKeyMode, Optional ByRef record As Zalnezo.List.ListItem.Record = Nothing) As Integer
      If key <> Keys.None Then
        Dim hk = New HotKey(GetNextFreeIdentifier, modifiers, key, extendedFlag, mode, record)
        If Win32.RegisterHotKey(IntPtr.Zero, hk.Id, CInt(hk.Modifiers), CInt(hk.Key)) Then
          Add = List.Add(hk)
        Else
          Me.HotKeyRegistrationQueue.Add(hk)
          Add = Nothing
        End If
      End If
    End Function

    Public Overloads Sub Remove(ByVal hk As HotKey)
      If hk Is Nothing Then Exit Sub
      ' The key leaves the list only if Windows released it. Otherwise it stays in the list and an
      ' exception is thrown.
      If Win32.UnregisterHotKey(IntPtr.Zero, hk.Id) Then
        MyBase.Remove(hk)
        ' unqueue and register next hot key
        Dim hkQueued As HotKey = Me.HotKeyRegistrationQueue.Item(hk.Modifiers, hk.Key, hk.ExtendedFlag)
        If Not hkQueued Is Nothing Then
          RegisterQueuedHotKey(hkQueued)
        End If
      Else
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New System.Exception(rscmgr.GetString("HotKeyUnregistrationExceptionMessage"))
      End If
    End Sub

    ''' <summary>
    ''' Removes only the first dedicated hot key for the record. A registered one is unregistered
    ''' and may let a queued key take its place. When none is registered, the first queued one is
    ''' dropped without any Win32 call.
    ''' </summary>
    Public Overloads Sub Remove(ByVal record As ListItem.Record)
      If record Is Nothing Then Exit Sub
      Dim hk As HotKey = MyBase.Item(record)
      If hk Is Nothing Then
        'hot key is not registered => search registration queue
        hk = Me.HotKeyRegistrationQueue.Item(record)
        If Not hk Is Nothing Then
          Me.HotKeyRegistrationQueue.Remove(hk)
        End If
      Else
        If Win32.UnregisterHotKey(IntPtr.Zero, hk.Id) Then
          MyBase.Remove(hk)
          ' unqueue and register next hot key
          Dim hkQueued As HotKey = Me.HotKeyRegistrationQueue.Item(hk.Modifiers, hk.Key, hk.ExtendedFlag)
          If Not hkQueued Is Nothing Then
            RegisterQueuedHotKey(hkQueued)
          End If
        Else
          Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
          Throw New System.Exception(rscmgr.GetString("HotKeyUnregistrationExceptionMessage"))
        End If
      End If
    End Sub

    Public Overloads Sub RemoveAt(ByVal index As Integer)
      ' The index is looked up before unregistering, so an invalid index fails here before any
      ' Win32 call is made.
      Dim hk As HotKey = CType(List.Item(index), HotKey)
      If hk Is Nothing Then Exit Sub
      If Win32.UnregisterHotKey(IntPtr.Zero, hk.Id) Then
        MyBase.RemoveAt(index)
        ' unqueue and register next hot key
        Dim hkQueued As HotKey = Me.HotKeyRegistrationQueue.Item(hk.Modifiers, hk.Key, hk.ExtendedFlag)
        If Not hkQueued Is Nothing Then
          RegisterQueuedHotKey(hkQueued)
        End If
      Else
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New System.Exception(rscmgr.GetString("HotKeyUnregistrationExceptionMessage"))
      End If
    End Sub

    ''' <summary>
    ''' Remove(record) takes one key per call, so each loop runs until lookup returns Nothing. This
    ''' clears every dedicated key for the record, registered ones first, then those still queued.
    ''' </summary>
    Public Overloads Sub RemoveDedicatedHotKeys(ByVal record As Zalnezo.List.ListItem.Record)
      If record Is Nothing Then Exit Sub

      ' remove registered hot keys
      Dim hk As HotKey = MyBase.Item(record)
      While Not hk Is Nothing
        Me.Remove(record)
        hk = MyBase.Item(record)
      End While

      ' remove queued hot keys
      hk = Me.HotKeyRegistrationQueue.Item(record)
      While Not hk Is Nothing
        Me.HotKeyRegistrationQueue.Remove(hk)
        hk = Me.HotKeyRegistrationQueue.Item(record)
      End While
    End Sub

    ''' <summary>
    ''' Removes the hot key from whichever list holds it. The registered path goes through Remove,
    ''' so a queued duplicate may be promoted.
    ''' </summary>
    Public Overloads Sub RemoveAndDequeue(ByVal hk As HotKey)
      If hk Is Nothing Then Exit Sub
      If Me.Contains(hk) Then
        Me.Remove(hk)
      End If
      If Me.HotKeyRegistrationQueue.Contains(hk) Then
        Me.HotKeyRegistrationQueue.Remove(hk)
      End If
    End Sub

    ''' <summary>
    ''' Unregister results are ignored, so both lists are always emptied even if Windows rejects an
    ''' Id.
    ''' </summary>
    Public Shadows Sub Clear()
      Dim hk As HotKey
      For Each hk In List
        Win32.UnregisterHotKey(IntPtr.Zero, hk.Id)
      Next
      List.Clear()
      Me.HotKeyRegistrationQueue.Clear()
    End Sub

    ''' <summary>
    ''' Moves a key to the registered list only when RegisterHotKey succeeds. The base Add is used,
    ''' because the overridden Add would assign an Id and queue it again.
    ''' </summary>
    Private Sub RegisterQueuedHotKey(ByVal hkQueued As HotKey)
      If hkQueued Is Nothing Then Exit Sub
      If Win32.RegisterHotKey(IntPtr.Zero, hkQueued.Id, CInt(hkQueued.Modifiers), CInt(hkQueued.Key)) Then
        Me.HotKeyRegistrationQueue.Remove(hkQueued)
        MyBase.Add(hkQueued)
      End If
    End Sub

    ''' <summary>
    ''' Returns the counter and then increments it. For example, a counter of 1 returns 1 and leaves
    ''' 2. After 49151 (&amp;HBFFF) is handed out the counter reaches &amp;HC000, and every later
    ''' call throws without changing it.
    ''' </summary>
    Public Shared Function GetNextFreeIdentifier() As Integer
      GetNextFreeIdentifier = m_NextFreeIdentifier
      If GetNextFreeIdentifier = &HC000 Then
        'No more free identifiers
        Dim rscmgr As ResourceManager = New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
        Throw New InvalidOperationException(rscmgr.GetString("HotKeyIdentifiersDepletedExceptionMessage"))
      Else
        m_NextFreeIdentifier += 1
      End If
    End Function

    Public Sub New()
      MyBase.New()
      Me.m_HotKeyRegistrationQueue = New HotKeyCollectionBase()
    End Sub

  End Class

  ''' <summary>
  ''' Possible results of a hot key conflict check: valid, or one of two conflict outcomes named
  ''' ConflictBlock and ConflictPass.
  ''' </summary>
  Public Enum HotKeyConflictStatus
    Valid
    ConflictBlock
    ConflictPass
  End Enum

  ''' <summary>
  ''' Chooses which action PreFilterMessage runs for a hot key. Only DedicatedRecord hot keys are
  ''' matched by record in the collection lookups.
  ''' </summary>
  Public Enum HotKeyMode
    None
    DedicatedRecord
    GlobalPasswordAutoSelect
    GlobalPasswordManualSelect
    LaunchUrl
    CreatePassword
  End Enum

#End Region

End Class
End Class
