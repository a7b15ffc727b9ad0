' Declares the vocabulary and HTML-access abstractions that SmartAutoComplete uses. It also holds
' SimpleAutoComplete, which types a stored entry's fields into whatever window has focus. On the
' smart side, page elements are reached through a private IHTMLElement wrapper that carries a
' ControlFunction label and multi-part grouping data. DeterminateControlCollection holds these
' classified elements for lookup, counting, relabeling and gathering multi-part groups, and the
' frames enumerator yields one wrapped document per frame, reaching cross-domain frames through
' the window's browser service. On the simple side, AutoCompletePassword walks an entry's script
' of AutoCompleteScriptElement steps in order, sending Tab, Enter, pauses and field values read
' through a RecordKeyIVCache as keystrokes. It aborts as soon as the foreground window differs
' from the one captured at the start.
Imports System.Text
Imports System.Runtime.InteropServices

Imports mshtml
Imports SHDocVw
Imports Zalnezo.Marshal.Security

Namespace AutoComplete
Partial Public Class SmartAutoComplete

    ''' <summary>
    ''' Telephone members come in blocks of 11 per kind, in the same internal order, so each member
    ''' sits exactly 11 above its counterpart in the previous kind: TelephoneGeneralSection1 is 26,
    ''' TelephoneHomeSection1 is 37 and TelephoneWorkSection1 is 48. Address blocks are laid out
    ''' differently: the general block (90 to 97) has no General member, while mailing (98 to 106)
    ''' and billing (107 to 115) each start with one and sit 9 apart.
    ''' </summary>
    Private Enum ControlFunction
        Indeterminate = -1
        None = 0
        Email = 1
        Custom1 = 2
        Custom2 = 3
        Custom3 = 4
        Custom4 = 5
        CustomField = 6
        Username = 7
        Password = 8
        NameGeneral = 9
        ''' <summary>
        ''' The 11-member pattern repeated for every telephone kind below is General, CallingCode,
        ''' Section1 to Section4, Extension, then Full alone and Full combined with CallingCode,
        ''' Extension or both.
        ''' </summary>
        NameFull = 10
        NameTitle = 11
        NameFirst = 12
        NameMiddle = 13
        NameLast = 14
        NameSuffix = 15
        CompanyName = 16
        TaxId = 17
        Gender = 18
        BirthdateGeneral = 19
        BirthdateFull = 20
        BirthdateMonth = 21
        BirthdateDay = 22
        BirthdateYear = 23
        TelephoneGeneral = 24
        TelephoneGeneralCallingCode = 25
        TelephoneGeneralSection1 = 26
        TelephoneGeneralSection2 = 27
        TelephoneGeneralSection3 = 28
        TelephoneGeneralSection4 = 29
        TelephoneGeneralExtension = 30
        TelephoneGeneralFull = 31
        TelephoneGeneralFullCallingCode = 32
        TelephoneGeneralFullExtension = 33
        TelephoneGeneralFullCallingCodeExtension = 34
        TelephoneHomeGeneral = 35
        TelephoneHomeCallingCode = 36
        TelephoneHomeSection1 = 37
        TelephoneHomeSection2 = 38
        TelephoneHomeSection3 = 39
        TelephoneHomeSection4 = 40
        TelephoneHomeExtension = 41
        TelephoneHomeFull = 42
        TelephoneHomeFullCallingCode = 43
        TelephoneHomeFullExtension = 44
        TelephoneHomeFullCallingCodeExtension = 45
        TelephoneWorkGeneral = 46
        TelephoneWorkCallingCode = 47
        TelephoneWorkSection1 = 48
        TelephoneWorkSection2 = 49
        TelephoneWorkSection3 = 50
        TelephoneWorkSection4 = 51
        TelephoneWorkExtension = 52
        TelephoneWorkFull = 53
        TelephoneWorkFullCallingCode = 54
        TelephoneWorkFullExtension = 55
        TelephoneWorkFullCallingCodeExtension = 56
        TelephoneMobileGeneral = 57
        TelephoneMobileCallingCode = 58
        TelephoneMobileSection1 = 59
        TelephoneMobileSection2 = 60
        TelephoneMobileSection3 = 61
        TelephoneMobileSection4 = 62
        TelephoneMobileExtension = 63
        TelephoneMobileFull = 64
        TelephoneMobileFullCallingCode = 65
        TelephoneMobileFullExtension = 66
        TelephoneMobileFullCallingCodeExtension = 67
        TelephoneFaxGeneral = 68
        TelephoneFaxCallingCode = 69
        TelephoneFaxSection1 = 70
        TelephoneFaxSection2 = 71
        TelephoneFaxSection3 = 72
        TelephoneFaxSection4 = 73
        TelephoneFaxExtension = 74
        TelephoneFaxFull = 75
        TelephoneFaxFullCallingCode = 76
        TelephoneFaxFullExtension = 77
        TelephoneFaxFullCallingCodeExtension = 78
        TelephonePagerGeneral = 79
        TelephonePagerCallingCode = 80
        TelephonePagerSection1 = 81
        TelephonePagerSection2 = 82
        TelephonePagerSection3 = 83
        TelephonePagerSection4 = 84
        TelephonePagerExtension = 85
        TelephonePagerFull = 86
        TelephonePagerFullCallingCode = 87
        TelephonePagerFullExtension = 88
        TelephonePagerFullCallingCodeExtension = 89
        ''' <summary>
        ''' AddressGeneral1 to 3 plus Full, City, Region, Postal and Country form the 8-member
        ''' pattern that the mailing and billing blocks repeat after their own General member.
        ''' </summary>
        AddressGeneral1 = 90
        AddressGeneral2 = 91
        AddressGeneral3 = 92
        AddressGeneralFull = 93
        AddressGeneralCity = 94
        AddressGeneralRegion = 95
        AddressGeneralPostal = 96
        AddressGeneralCountry = 97
        AddressMailingGeneral = 98
        AddressMailing1 = 99
        AddressMailing2 = 100
        AddressMailing3 = 101
        AddressMailingFull = 102
        AddressMailingCity = 103
        AddressMailingRegion = 104
        AddressMailingPostal = 105
        AddressMailingCountry = 106
        AddressBillingGeneral = 107
        AddressBilling1 = 108
        AddressBilling2 = 109
        AddressBilling3 = 110
        AddressBillingFull = 111
        AddressBillingCity = 112
        AddressBillingRegion = 113
        AddressBillingPostal = 114
        AddressBillingCountry = 115
        CreditCardType = 116
        CreditCardNumber = 117
        CreditCardVerification = 118
        CreditCardExpiryGeneral = 119
        CreditCardExpiryMonth = 120
        CreditCardExpiryYear = 121
        DateGeneralMonth = 122
        DateGeneralDay = 123
        DateGeneralYear = 124
    End Enum

    Private enum DetermineControlFunctionMode
        None
        PasswordExplicit
        IdentityExplicit
        IdentityImplicitTelephoneLabel
        IdentityImplicitDate
        IdentityImplicitAddressLabel
    End Enum

    ''' <summary>
    ''' ElementSearchBackward takes the implicit value 0, so a variable of this type that was never
    ''' assigned means backward.
    ''' </summary>
    Private enum ElementSearchMode
        ElementSearchBackward
        ElementSearchForward
    End Enum

#Region "  Interfaces  "
    ''' <summary>
    ''' Several of these nested interfaces share names with types in the imported mshtml namespace.
    ''' Inside SmartAutoComplete the nested declarations win, so a plain IHTMLElement or
    ''' IHTMLDocument here means these wrappers, and raw mshtml objects are reached through distinct
    ''' names such as IHTMLWindow2, IHTMLDocument2 and IHTMLFramesCollection2.
    ''' </summary>
    Private Interface IHTMLDocument
        ReadOnly Property All() As IHTMLElementCollection
        ReadOnly Property Frames() As IHTMLFramesCollection
        ReadOnly Property HasSelection() As Boolean
        ReadOnly Property ReadyState() As String
        Property Title() As String
        Property Url() As String
    End Interface

    ''' <summary>
    ''' Besides wrapping a page element, this interface stores classification state on it.
    ''' ControlFunction, CustomFieldIndex, MultiPartGroupId and MultiPartIndex are writable, so an
    ''' element can be tagged and DeterminateControlCollection can later query and relabel it.
    ''' </summary>
    Private Interface IHTMLElement
        Property ControlFunction() As ControlFunction
        Property CustomFieldIndex() As Integer
        Property MultiPartGroupId() As Integer
        Property MultiPartIndex() As Integer
        ReadOnly Property Label() As IHTMLLabelElement
        ReadOnly Property TextBefore() As String
        ReadOnly Property IdAttribute() As String
        ReadOnly Property NameAttribute() As String
        Property ValueAttribute() As String
        Function NextElement() As IHTMLElement
        Function PreviousElement() As IHTMLElement
        ReadOnly Property All() As IHTMLElementCollection
        ReadOnly Property Children() As IHTMLElementCollection
        ReadOnly Property Document() As IHTMLDocument
        Function GetAttribute(ByVal attributeName As String) As String
        Property InnerHTML() As String
        Property InnerText() As String
        ReadOnly Property IsInputElement() As Boolean
        ReadOnly Property IsInSelection() As Boolean
        Property OuterHTML() As String
        ReadOnly Property Parent() As IHTMLElement
        Sub SetAttribute(ByVal attributeName As String, ByVal attributeValue As String)
        ReadOnly Property SourceIndex() As Integer
        ReadOnly Property TagName() As String
        Property Title() As String
        ''' <summary>
        ''' DeterminateControlCollection's element-keyed indexer relies on this comparison to find
        ''' the stored instance that equals a given element.
        ''' </summary>
        Function [Equals](ByVal element As IHTMLElement) As Boolean
    End Interface

    Private Interface IHTMLElementCollection
        Inherits IEnumerable

        Default ReadOnly Property Item(ByVal index As Integer) As IHTMLElement
        ReadOnly Property Length() As Integer
        ReadOnly Property Tags(ByVal tagName As String) As IHTMLElementCollection
        Function Contains(ByVal element As IHTMLElement) As Boolean
    End Interface

    ''' <summary>
    ''' Only a count and enumeration are exposed, with no indexer, so individual frames are reached
    ''' with For Each.
    ''' </summary>
    Private Interface IHTMLFramesCollection
        Inherits IEnumerable

        ReadOnly Property Length() As Integer
    End Interface

    Private Interface IHTMLLabelElement
        Property AccessKey() As String
        Property HtmlFor() As String
        Property InnerText() As String
    End Interface
#End Region

    ''' <summary>
    ''' This COM declaration matches the IServiceProvider interface, so a frame window can be cast
    ''' to it and asked for a service by service GUID and interface GUID, with the result returned
    ''' through ppvObject.
    ''' </summary>
    <ComImport(), Guid("6D5140C1-7436-11CE-8034-00AA006009FA"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(True)> _
    Private Interface IServiceProvider
        Function QueryService(ByRef guidService As Guid, ByRef riid As Guid, _
        <MarshalAs(UnmanagedType.Interface)> ByRef ppvObject As Object) As <MarshalAs(UnmanagedType.I4)> Integer
    End Interface

    Partial Private Class InternetExplorerHTMLFramesCollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' The value -1 places the cursor before the first frame, so the first MoveNext moves it to
        ''' 0.
        ''' </summary>
        Private index As Integer = -1

        Readonly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Each read builds a fresh InternetExplorerHTMLDocument, so two reads at the same
                ' position give two wrapper objects. The direct path casts the frame to
                ' IHTMLWindow2 and takes its document, and a cross-domain frame refuses that with
                ' UnauthorizedAccessException.
                Try
                    Return New InternetExplorerHTMLDocument(DirectCast(m_Collection.item(index), IHTMLWindow2).document)
                Catch ex As UnauthorizedAccessException
                    ' The fallback asks the frame window, acting as a service provider, for the
                    ' browser object named by webBrowserAppServiceId and webBrowser2InterfaceId,
                    ' then wraps that browser's document instead.
                    Try
                        'The following code deals with cross-domain frames:
                        Dim webBrowserAppServiceId As New Guid("0002DF05-0000-0000-C000-000000000046")
                        Dim webBrowser2InterfaceId As New Guid("D30C1661-CDAF-11D0-8A3E-00C04FC9E26E")
                        Dim serviceProvider As IServiceProvider = DirectCast(m_Collection.item(index), IHTMLWindow2)

                        Dim browserObject As Object = Nothing

                        ' The returned HRESULT is not checked. If the call fails, browserObject
                        ' stays Nothing, the next two lines throw, and the handler above returns
                        ' Nothing.
                        serviceProvider.QueryService(webBrowserAppServiceId, webBrowser2InterfaceId, browserObject)

                        Dim browser As WebBrowser = DirectCast(browserObject, WebBrowser)
                        Return New InternetExplorerHTMLDocument(DirectCast(browser.Document, IHTMLDocument2))
                    Catch ex2 As Exception
                        ' The frame then yields Nothing as its document, so code enumerating
                        ' frames must test each item for Nothing.
                        Return Nothing
                    End Try
                Catch ex As ArgumentOutOfRangeException
                    ' A position outside the collection surfaces as InvalidOperationException
                    ' rather than the indexer's own exception, matching the IEnumerator convention
                    ' for a cursor before the start or past the end.
                    Throw New InvalidOperationException()
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Length is re-read on every call, so the bound tracks the live collection; with 2 frames,
        ''' successive calls return True (index 0), True (index 1), then False (index 2).
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            index += 1
            Return index < m_Collection.length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub

        ''' <summary>
        ''' The constructor takes the raw mshtml frames collection, and indexing into it happens
        ''' lazily in Current.
        ''' </summary>
        Public Sub New(ByVal collection As IHTMLFramesCollection2)
            Me.m_Collection = collection
        End Sub
    End Class

    ''' <summary>
    ''' A typed list of classified IHTMLElement wrappers built on CollectionBase; every lookup below
    ''' is a linear scan in insertion order.
    ''' </summary>
    Private Class DeterminateControlCollection
        Inherits CollectionBase

        Default Public Overloads Property Item(ByVal index As Integer) As IHTMLElement
            Get
                Return DirectCast(List(index), IHTMLElement)
            End Get
            Set(ByVal value As IHTMLElement)
                List(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored instance that IHTMLElement.Equals matches, not the argument, so the
        ''' caller gets the object whose labels live in this collection. It returns Nothing when the
        ''' argument is Nothing or nothing matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal elementEquiv As IHTMLElement) As IHTMLElement
            Get
                If elementEquiv Is Nothing Then Return Nothing
                For Each e As IHTMLElement In Me.List
                    If (e.Equals(elementEquiv)) Then Return e
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Stops at the first element carrying cf, and returns False on an empty collection.
        ''' </summary>
        Public Function ContainsControlFunction(ByVal cf As ControlFunction) As Boolean
            For Each e As IHTMLElement In Me.List
                If (e.ControlFunction = cf) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns True when any element's label is one of the given values. With no arguments cf
        ''' is an empty array and the result is False, and a call with a single value binds to the
        ''' non-ParamArray overload above.
        ''' </summary>
        Public Function ContainsControlFunction(ByVal ParamArray cf() As ControlFunction) As Boolean
            For Each e As IHTMLElement In Me.List
                If (cf.Contains(e.ControlFunction)) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Counts the elements labelled cf, giving 0 when there are none; for example, two Email
        ''' elements among five gives 2.
        ''' </summary>
        Public Function NumberContainsControlFunction(ByVal cf As ControlFunction) As Integer
            Dim count As Integer
            For Each e As IHTMLElement In Me.List
                If (e.ControlFunction = cf) Then
                    count += 1
                End If
            Next
            Return count
        End Function

        ''' <summary>
        ''' Relabels every element tagged cfOld in place. Only element properties change, not list
        ''' membership, so the For Each over List stays valid, and passing the same value for cfOld
        ''' and cfNew changes nothing.
        ''' </summary>
        Public Sub ModifyControlFunction(ByVal cfOld As ControlFunction, ByVal cfNew As ControlFunction)
            For Each e As IHTMLElement In List
                If (e.ControlFunction = cfOld) Then
                    e.ControlFunction = cfNew
                End If
            Next
        End Sub

        ''' <summary>
        ''' Collects the elements sharing groupId in list order, not by MultiPartIndex. The first
        ''' pass leaves highestIndex at count minus 1, which is the upper bound a VB array
        ''' declaration takes: three matching elements give highestIndex 2 and a three-slot array.
        ''' The same variable is then reused as the write cursor starting from 0.
        ''' </summary>
        Public Function GetMultiPartGroup(ByVal groupId As Integer) As IHTMLElement()
            Dim highestIndex As Integer = -1
            Dim current As IHTMLElement

            For Each current In Me.List
                If current.MultiPartGroupId = groupId Then
                    highestIndex += 1
                End If
            Next
            If highestIndex > -1 Then
                Dim parts(highestIndex) As IHTMLElement
                highestIndex = 0
                For Each current In Me.List
                    If current.MultiPartGroupId = groupId Then
                        parts(highestIndex) = current
                        highestIndex += 1
                    End If
                Next
                Return parts
            Else
                ' A group with no members yields Nothing rather than an empty array, so callers
                ' must test the result for Nothing.
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns the position the element was stored at, as reported by IList.Add.
        ''' </summary>
        Public Function Add(ByVal control As IHTMLElement) As Integer
            Return List.Add(control)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal control As IHTMLElement)
            List.Insert(index, control)
        End Sub

        ''' <summary>
        ''' Matching here goes through the underlying list's Object.Equals, not the
        ''' IHTMLElement.Equals overload used by the element-keyed indexer. Passing the instance
        ''' obtained from that indexer is therefore the dependable way to remove an equivalent
        ''' element.
        ''' </summary>
        Public Sub Remove(ByVal control As IHTMLElement)
            List.Remove(control)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub
    End Class

    Public Enum AddressSelection
        AddressNone = 0
        AddressMailing = 1
        AddressBilling = 2
    End Enum

    Public Enum TelephoneSelection
        TelephoneNone = 0
        TelephoneHome = 1
        TelephoneWork = 2
        TelephoneMobile = 3
        TelephoneFax = 4
        TelephonePager = 5
    End Enum

    ''' <summary>
    ''' Members after EmailNone take implicit values, so Email1 is 1, Email2 is 2 and Email3 is 3;
    ''' CreditCardSelection below follows the same numbering.
    ''' </summary>
    Public Enum EmailSelection
        EmailNone = 0
        Email1
        Email2
        Email3
    End Enum

    Public Enum CreditCardSelection
        CreditCardNone = 0
        CreditCard1
        CreditCard2
        CreditCard3
    End Enum
End Class


''' <summary>
''' Types a stored entry into the current foreground window by simulating keystrokes, driven by a
''' per-entry script rather than by inspecting the window's controls.
''' </summary>
Public Class SimpleAutoComplete

    ''' <summary>
    ''' The values are explicit and not in declaration order (Email is 5, Password is 2, Custom4 is
    ''' 10). Numbers 0 through 10 are all taken, so a new member needs 11 or above.
    ''' </summary>
    Public Enum AutoCompleteScriptElementTypes
        Username = 0
        Organization = 1
        Email = 5
        Password = 2
        Custom1 = 6
        Custom2 = 7
        Custom3 = 8
        Custom4 = 10
        Tab = 3
        Enter = 4
        OneSecondDelay = 9
    End Enum

    ''' <summary>
    ''' AutoCompletePassword throws this when the foreground window changes partway through a
    ''' script; the message comes from the Zalnezo.Strings resources.
    ''' </summary>
    <Serializable()> _
    Public Class AutoCompleteInconsistentWindowException
        Inherits Exception

        Public Sub New()
            MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("AutoCompleteInconsistentWindowExceptionMessage"))
        End Sub
    End Class

    ''' <summary>
    ''' Chooses how AutoCompletePassword emits keys. SendKeys.Send queues keystrokes without
    ''' waiting, SendKeysWait blocks until the target has processed them, and SendInput injects
    ''' key-down and key-up events directly, typing text as Unicode characters.
    ''' </summary>
    Public Enum AutoCompleteKeystrokeMode
        SendKeys
        SendInput
        SendKeysWait
    End Enum

    ''' <summary>
    ''' One step of a simple autocomplete script; its type is fixed at construction and read-only.
    ''' </summary>
    Public Class AutoCompleteScriptElement

        Private m_Type As AutoCompleteScriptElementTypes

        Public ReadOnly Property Type As AutoCompleteScriptElementTypes
            Get
                Return Me.m_Type
            End Get
        End Property
        

        ''' <summary>
        ''' Maps each step type to a localized label from the frmAutoCompleteScript resources. A
        ''' type with no case here falls through to MyBase.ToString, which yields the class's full
        ''' type name rather than a label.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim resources As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            Select Case Me.Type
                Case AutoCompleteScriptElementTypes.Username
                    Return resources.GetString("ElementUsernameDisplayString")
                Case AutoCompleteScriptElementTypes.Email
                    Return resources.GetString("ElementEmailDisplayString")
                Case AutoCompleteScriptElementTypes.Password
                    Return resources.GetString("ElementPasswordDisplayString")
                Case AutoCompleteScriptElementTypes.Custom1
                    Return resources.GetString("ElementCustom1DisplayString")
                Case AutoCompleteScriptElementTypes.Custom2
                    Return resources.GetString("ElementCustom2DisplayString")
                Case AutoCompleteScriptElementTypes.Custom3
                    Return resources.GetString("ElementCustom3DisplayString")
                Case AutoCompleteScriptElementTypes.Custom4
                    Return resources.GetString("ElementCustom4DisplayString")
                Case AutoCompleteScriptElementTypes.Tab
                    Return resources.GetString("ElementTabKeyDisplayString")
                Case AutoCompleteScriptElementTypes.Enter
                    Return resources.GetString("ElementEnterKeyDisplayString")
                Case AutoCompleteScriptElementTypes.OneSecondDelay
                    Return resources.GetString("ElementOneSecondDelayDisplayString")
                Case Else
                    Return MyBase.ToString
            End Select
        End Function

        ''' <summary>
        ''' Copies only the step type, which is the element's whole state.
        ''' </summary>
        Public Overloads Function Clone() As AutoCompleteScriptElement
            Return New AutoCompleteScriptElement(Me.Type)
        End Function

        Public Sub New(ByVal type As AutoCompleteScriptElementTypes)
            Me.m_Type = type
        End Sub
    End Class

    ''' <summary>
    ''' Locking on user keeps two autocompletes for the same user from interleaving their
    ''' keystrokes. The RecordKeyIVCache is passed to every field getter and disposed in Finally,
    ''' which also runs on the early Return for the application's own window.
    ''' </summary>
    Public Shared Sub AutoCompletePassword(ByVal user As Users.User, ByVal password As List.ListItem.Password)
        SyncLock user
            Dim asset As Users.UserCollection = Nothing
            ' When CheckKeys returns False, nothing is typed and the use counter is left
            ' unchanged.
            If Not CheckKeys(user, asset, user.RequireAuthenticationAutoComplete) Then Return
            Dim rkc As New RecordKeyIVCache(password, user)
            Try
                ' The target window is captured once here, and every later step compares the live
                ' foreground window against this handle.
                Dim codeHandle As IntPtr = Win32.GetForegroundWindow()
                Dim processId As Integer
                Win32.GetWindowThreadProcessId(codeHandle, processId)
                Dim processName = Process.GetProcessById(processId).ProcessName
                ' If focus is still on this application itself, under either process name listed,
                ' typing would land in its own window. A window-switch prompt is shown instead,
                ' and the method returns without typing or counting a use.
                Select Case processName.ToLowerInvariant
                    Case "zalnezo", "zalnezo.vshost"
                        Dim w As New frmAutoCompleteWindowSwitchMessage(frmAutoCompleteWindowSwitchMessage.Modes.SimpleAutoComplete, user.AutoCompleteSimpleMenuDelay)
                        w.ShowDialog()
                        w.Dispose()
                        Return
                End Select
                For Each element As SimpleAutoComplete.AutoCompleteScriptElement In password.SimpleAutoCompleteScript
                    ' This check runs before every step, so switching windows between steps aborts
                    ' at the next step. The exception is caught below and shown as an
                    ' informational message, and AutoCompletes is not incremented.
                    If Not codeHandle.Equals(Win32.GetForegroundWindow()) Then
                        Throw New SimpleAutoComplete.AutoCompleteInconsistentWindowException
                    End If
                    Select Case element.Type
                        Case AutoCompleteScriptElementTypes.Tab
                            Select Case Options.ApplicationOptions.SimpleAutoCompleteKeystrokeMode
                                Case AutoCompleteKeystrokeMode.SendKeys
                                    SendKeys.Send("{TAB}")
                                Case AutoCompleteKeystrokeMode.SendKeysWait
                                    SendKeys.SendWait("{TAB}")
                                Case AutoCompleteKeystrokeMode.SendInput
                                    ' Builds two INPUT records: a key-down with dwFlags left at 0,
                                    ' then a copy flagged KeyUp; wVk 9 is the Windows virtual-key
                                    ' code for Tab. The size passed is that of one record, which
                                    ' SendInput uses to step through the array.
                                    Dim inputs(1) As Win32.Input
                                    With inputs(0)
                                        .type = Win32.InputType.InputKeyboard
                                        .union.ki.wVk = 9
                                        .union.ki.wScan = 0
                                    End With
                                    inputs(1) = inputs(0)
                                    inputs(1).union.ki.dwFlags = Win32.KeyEvent.KeyUp
                                    Win32.SendInput(inputs.Length, inputs, Runtime.InteropServices.Marshal.SizeOf(inputs(0)))
                            End Select
                        Case AutoCompleteScriptElementTypes.Enter
                            Select Case Options.ApplicationOptions.SimpleAutoCompleteKeystrokeMode
                                Case AutoCompleteKeystrokeMode.SendKeys
                                    SendKeys.Send("{ENTER}")
                                Case AutoCompleteKeystrokeMode.SendKeysWait
                                    SendKeys.SendWait("{ENTER}")
                                Case AutoCompleteKeystrokeMode.SendInput
                                    ' This is the same down/up pair as for Tab, but with wVk 13,
                                    ' the virtual-key code for Enter.
                                    Dim inputs(1) As Win32.Input
                                    With inputs(0)
                                        .type = Win32.InputType.InputKeyboard
                                        .union.ki.wVk = 13
                                        .union.ki.wScan = 0
                                    End With
                                    inputs(1) = inputs(0)
                                    inputs(1).union.ki.dwFlags = Win32.KeyEvent.KeyUp
                                    Win32.SendInput(inputs.Length, inputs, Runtime.InteropServices.Marshal.SizeOf(inputs(0)))
                            End Select
                        Case AutoCompleteScriptElementTypes.OneSecondDelay
                            ' Blocks the calling thread for a full second; the window check at the
                            ' next step still catches a focus change made during the pause.
                            System.Threading.Thread.Sleep(1000)
                        Case AutoCompleteScriptElementTypes.Organization, AutoCompleteScriptElementTypes.Username, _
                                AutoCompleteScriptElementTypes.Email, AutoCompleteScriptElementTypes.Password, _
                                AutoCompleteScriptElementTypes.Custom1, AutoCompleteScriptElementTypes.Custom2, AutoCompleteScriptElementTypes.Custom3, _
                                AutoCompleteScriptElementTypes.Custom4
                            ' The value starts empty, so a step type not matched by the getter
                            ' cases below types nothing.
                            Dim value As String = String.Empty
                            Select Case element.Type
                                Case AutoCompleteScriptElementTypes.Username
                                    value = password.Username(rkc)
                                Case AutoCompleteScriptElementTypes.Email
                                    value = password.Email(rkc)
                                Case AutoCompleteScriptElementTypes.Password
                                    value = password.Password(rkc)
                                Case AutoCompleteScriptElementTypes.Custom1
                                    value = password.Custom1(rkc)
                                Case AutoCompleteScriptElementTypes.Custom2
                                    value = password.Custom2(rkc)
                                Case AutoCompleteScriptElementTypes.Custom3
                                    value = password.Custom3(rkc)
                                Case AutoCompleteScriptElementTypes.Custom4
                                    value = password.Custom4(rkc)
                            End Select
                            ' Iterates text elements rather than Char values, so a surrogate pair
                            ' or a letter with combining marks is handled as one unit. The
                            ' foreground check runs before each one: typing "abc" and switching
                            ' windows after "a" stops before "b".
                            Dim te As System.Globalization.TextElementEnumerator = System.Globalization.StringInfo.GetTextElementEnumerator(value)
                            While te.MoveNext
                                If Not codeHandle.Equals(Win32.GetForegroundWindow()) Then
                                    Throw New SimpleAutoComplete.AutoCompleteInconsistentWindowException
                                End If
                                Select Case Options.ApplicationOptions.SimpleAutoCompleteKeystrokeMode
                                    Case AutoCompleteKeystrokeMode.SendKeys
                                        ' SendKeys treats these characters as syntax, so they are
                                        ' wrapped in braces to be typed literally; for "a+b" the
                                        ' calls send "a", "{+}" and "b".
                                        If CStr(te.Current).IndexOfAny("{}+^%~()[]".ToCharArray) > -1 Then
                                            Dim sb As New StringBuilder()
                                            sb.Append("{")
                                            sb.Append(te.Current)
                                            sb.Append("}")
                                            SendKeys.Send(sb.ToString)
                                        Else
                                            SendKeys.Send(CStr((te.Current)))
                                        End If
                                    ' Uses the same escaping as above, but SendWait waits for each
                                    ' keystroke to be processed before the next text element.
                                    Case AutoCompleteKeystrokeMode.SendKeysWait
                                        If CStr(te.Current).IndexOfAny("{}+^%~()[]".ToCharArray) > -1 Then
                                            Dim sb As New StringBuilder()
                                            sb.Append("{")
                                            sb.Append(te.Current)
                                            sb.Append("}")
                                            SendKeys.SendWait(sb.ToString)
                                        Else
                                            SendKeys.SendWait(CStr((te.Current)))
                                        End If
                                    Case AutoCompleteKeystrokeMode.SendInput
                                        ' For Unicode injection, wVk is 0 and the KeyEvent.Unicode
                                        ' flag makes wScan carry the character code, so no
                                        ' keyboard-layout mapping is involved. AscW takes the code
                                        ' of the text element's first character.
                                        Dim inputs(1) As Win32.Input
                                        With inputs(0)
                                            .type = Win32.InputType.InputKeyboard
                                            .union.ki.wVk = 0
                                            Try
                                                .union.ki.wScan = AscW(CStr(te.Current))
                                            Catch ex As OverflowException
                                                .union.ki.wScan = 42
                                            End Try
                                            .union.ki.dwFlags = Win32.KeyEvent.Unicode
                                        End With
                                        inputs(1) = inputs(0)
                                        ' The key-up copy keeps the Unicode flag alongside KeyUp;
                                        ' without it, wScan would not be read as a character code.
                                        inputs(1).union.ki.dwFlags = Win32.KeyEvent.KeyUp Or Win32.KeyEvent.Unicode
                                        Win32.SendInput(inputs.Length, inputs, Runtime.InteropServices.Marshal.SizeOf(inputs(0)))
                                End Select
                            End While
                    End Select
                Next
                ' This line is reached only when every step completed without an exception, so
                ' aborted or failed runs are not counted.
                password.AutoCompletes += 1
            Catch ex As SimpleAutoComplete.AutoCompleteInconsistentWindowException
                ' SystemModal keeps the notice on top of other windows instead of behind whichever
                ' application has focus.
                MsgBox(ex.Message, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, Application.ProductName)
            Catch ex As Exception
                Dim resources As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                ' The resource message is a template whose {0} placeholder receives the exception
                ' text.
                MsgBox(resources.GetString("AutoCompleteGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
            Finally
                If Not rkc Is Nothing Then rkc.Dispose
            End Try
        End SyncLock
    End Sub
End Class
End Namespace
