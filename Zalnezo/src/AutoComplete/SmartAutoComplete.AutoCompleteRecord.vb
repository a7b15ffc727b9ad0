' Fills login forms and credential dialogs in the foreground application with a stored password or
' identity record. AutoCompleteRecord finds the process behind the target window. For a Firefox
' credential prompt or a Windows credential dialog it writes the credentials directly. Otherwise
' it collects HTML documents from Chrome, Firefox or an Internet Explorer server window, picks a
' record by URL match or a selector dialog, classifies page controls into shared fields such as
' DeterminateControls and the token arrays, and fills them. The Finally block clears that shared
' state and disconnects both browser interfaces, so each call starts clean. The helper functions
' choose a password or identity record and check documents and their frames for a user selection.
Imports Zalnezo.List
Imports Zalnezo.List.ListItem
Imports Zalnezo.Marshal.Security
Imports System.Runtime.InteropServices

Namespace AutoComplete
Partial Public Class SmartAutoComplete

#Region "Members"

#End Region

#Region "Public methods"

    ''' <summary>
    ''' record may be Nothing, in which case a password is chosen during the call. An hWndTop of
    ''' IntPtr.Zero, or a handle that is no longer a window, falls back to the foreground window.
    ''' manualPasswordSelect forces the selector dialog even when a page URL is known. waitForReady
    ''' polls the first document's ready state before filling. Exceptions raised in the body end as
    ''' a message box and are not rethrown to the caller.
    ''' </summary>
    Public Shared Sub AutoCompleteRecord(user As Users.User, record As Zalnezo.List.ListItem.Record, manualPasswordSelect As Boolean, hWndTop As IntPtr, Optional waitForReady As Boolean = False)
        ' Filled by GetWindowThreadProcessId; it identifies the process whose name selects the
        ' browser-specific path below.
        Dim processID As Integer
        ' Receives the result of the WM_HTML_GETOBJECT request, which is then turned into a
        ' document interface.
        Dim lResult As Integer

        ' Documents that control detection later walks. Chrome adds whatever EnumerateFrames
        ' returns, Firefox adds one, and Internet Explorer adds one only when the interface
        ' pointer was obtained.
        Dim documents As New System.Collections.Generic.List(Of IHTMLDocument)

        Try
            ' get foreground window handle
            If hWndTop.Equals(IntPtr.Zero) Then
                hWndTop = Win32.GetForegroundWindow()
            Else
                If Not Win32.IsWindow(hWndTop) Then
                    ' window handle invalid; use foreground window handle instead
                    hWndTop = Win32.GetForegroundWindow()
                End If
            End If

            ' GetProcessById throws when the process no longer exists, which lands in the general
            ' error message of the outer Catch.
            Win32.GetWindowThreadProcessId(hWndTop, processID)
            Dim processName As String = Process.GetProcessById(processID).ProcessName

            ' Process names come without extension, and lowercasing makes the match
            ' case-insensitive.
            Select Case processName.ToLowerInvariant
                Case "chrome"
                    ' Connect to Chrome
                    If Not ChromeInterface.Connect() Then
                        ' On a failed connection the call ends here, but the Finally block still
                        ' disconnects and clears both browser interfaces.
                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                        MsgBox(rm.GetString("AutoCompleteChromeInterfaceConnectionFailedMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                        Return
                    End If

                    ' get all documents
                    Try
                        ' The isValidWindow evaluation serves only as a probe. A
                        ' ChromeJavaScriptEvalException means the active Chrome window cannot be
                        ' scripted, so the call stops before frames are enumerated.
                        ChromeInterface.WriteString(String.Empty, "isValidWindow")
                    Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                        MsgBox(rm.GetString("AutoCompleteInvalidChromeWindowMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                        Return
                    End Try
                    documents.AddRange(ChromeInterface.EnumerateFrames())

                ' palemoon is driven through the same Firefox interface.
                Case "firefox", "palemoon"
                    ' Connect to Firefox
                    If Not FirefoxInterface.Connect() Then
                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                        MsgBox(rm.GetString("AutoCompleteFirefoxInterfaceConnectionFailedMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                        Return
                    End If

                    ' verify active page URI
                    Dim activePageUri As String = FirefoxInterface.WriteString("activeWindow.documentURI")
                    ' The active window's URI decides the path. The common dialog URI is a browser
                    ' credential prompt that is filled directly, browser.xul is a normal page
                    ' whose content document is collected, and any other URI is rejected.
                    If activePageUri = "chrome://global/content/commonDialog.xul" Then
                        ' Firefox CredUI

                        ' get record
                        SyncLock user
                            ' With no record given, an empty URL makes
                            ' DetermineAutoCompletePassword always show the selector dialog,
                            ' because there is no page to match against.
                            If record Is Nothing Then
                                record = DetermineAutoCompletePassword(String.Empty, user)
                            ElseIf TypeOf record Is ListItem.Identity Then
                                ' A credential prompt only takes a user name and a password, so an
                                ' identity record is refused.
                                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                                MsgBox(rm.GetString("AutoCompleteCredUIInvalidRecordTypeMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
                                Return
                            End If

                            ' Cancelling the selector leaves record Nothing, so nothing is filled
                            ' and the method returns.
                            If record IsNot Nothing Then
                                SyncLock record
                                    Try
                                        ' retrieve record values
                                        Dim recordKeyIv As New RecordKeyIVCache(record, user)
                                        ' The key cache built from record and user is what the
                                        ' three accessors need to produce plain values. All three
                                        ' are read before it is disposed.
                                        Dim username As String = CType(record, ListItem.Password).Username(recordKeyIv)
                                        Dim email As String = CType(record, ListItem.Password).Email(recordKeyIv)
                                        Dim userPassword As String = CType(record, ListItem.Password).Password(recordKeyIv)
                                        recordKeyIv.Dispose()

                                        ' fill credentials
                                        If Not String.IsNullOrEmpty(username) Then
                                            ' username
                                            FirefoxInterface.WriteString("activeWindow.fillCredentials(" & FirefoxInterface.EscapeString(username) & ChrW(3) & FirefoxInterface.EscapeString(userPassword) & ")")
                                        Else
                                            ' email address
                                            FirefoxInterface.WriteString("activeWindow.fillCredentials(" & FirefoxInterface.EscapeString(email) & ChrW(3) & FirefoxInterface.EscapeString(userPassword) & ")")
                                        End If
                                    Catch ex As Exception
                                        ' Failures while reading or sending credentials are
                                        ' reported here with the exception message substituted for
                                        ' {0}. The method then returns normally instead of
                                        ' reaching the outer handler.
                                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                                        MsgBox(rm.GetString("AutoCompleteGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                                    End Try
                                End SyncLock
                            End If
                        End SyncLock
                        ' Returning keeps a credential prompt from falling through into the
                        ' page-filling path below.
                        Return
                    ElseIf activePageUri = "chrome://browser/content/browser.xul" Then
                        ' Firefox
                        FirefoxInterface.WriteString("clear")
                        ' The clear command is sent before the content document's master index is
                        ' requested. The reply is converted with CInt, so a non-numeric reply
                        ' throws into the general handler.
                        documents.Add(New FirefoxHTMLDocument(CInt(FirefoxInterface.WriteString("activeWindow.content.document.toMasterIndex"))))
                    Else
                        ' Firefox with other window active
                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                        MsgBox(rm.GetString("AutoCompleteInvalidFirefoxWindowMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                        Return
                    End If
                Case Else
                    ' Any other process is first checked for a SysCredential child window, which
                    ' is filled through its dialog items and not as a web page.
                    Dim window As IntPtr = Win32.FindWindowEx(hWndTop, IntPtr.Zero, "SysCredential", Nothing)
                    If (Not window.Equals(IntPtr.Zero)) Then
                        ' WinVista CredDialog
                        SyncLock user
                            If record Is Nothing Then
                                record = DetermineAutoCompletePassword(String.Empty, user)
                            ElseIf TypeOf record Is ListItem.Identity Then
                                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                                MsgBox(rm.GetString("AutoCompleteCredUIInvalidRecordTypeMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
                                Return
                            End If

                            If record IsNot Nothing Then
                                SyncLock record
                                    Try
                                        ' retrieve record values
                                        Dim recordKeyIv As New RecordKeyIVCache(record, user)
                                        ' The control with ID &H3EB receives the user name, or the
                                        ' email when the user name is empty. The control with ID
                                        ' &H3ED always receives the password.
                                        Dim username As String = CType(record, ListItem.Password).Username(recordKeyIv)
                                        Dim email As String = CType(record, ListItem.Password).Email(recordKeyIv)
                                        Dim userPassword As String = CType(record, ListItem.Password).Password(recordKeyIv)
                                        recordKeyIv.Dispose()

                                        ' fill credentials
                                        If Not String.IsNullOrEmpty(username) Then
                                            ' username
                                            Win32.SendMessage(Win32.GetDlgItem(window, &H3EB), Win32.Messages.SetText, 0, username)
                                        Else
                                            ' email address
                                            Win32.SendMessage(Win32.GetDlgItem(window, &H3EB), Win32.Messages.SetText, 0, email)
                                        End If
                                        ' password
                                        Win32.SendMessage(Win32.GetDlgItem(window, &H3ED), Win32.Messages.SetText, 0, userPassword)
                                    Catch ex As Exception
                                        Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                                        MsgBox(rm.GetString("AutoCompleteGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
                                    End Try
                                End SyncLock
                            End If
                        End SyncLock
                        ' As in the Firefox prompt branch, the method ends after the dialog is
                        ' filled or cancelled.
                        Return
                    End If

                    ' Determine window handle
                    '-------------------------
                    window = Win32.FindWindowEx(hWndTop, IntPtr.Zero, "Frame Tab", Nothing)
                    ' The Internet Explorer server window is located along the chain Frame Tab,
                    ' TabWindowClass, Shell DocObject View, Internet Explorer_Server. When a level
                    ' is missing, the next class is searched directly under hWndTop. For example,
                    ' with no Frame Tab but a TabWindowClass child, the search continues from that
                    ' TabWindowClass.
                    If window.Equals(IntPtr.Zero) Then
                        ' Check for tabbed interface in older Internet Explorer versions
                        window = Win32.FindWindowEx(hWndTop, IntPtr.Zero, "TabWindowClass", Nothing)
                    Else
                        ' If hierarchy found, continue
                        window = Win32.FindWindowEx(window, IntPtr.Zero, "TabWindowClass", Nothing)
                    End If

                    ' If neither tab level was found, Shell DocObject View is searched as a direct
                    ' child of the top window.
                    If window.Equals(IntPtr.Zero) Then
                        window = Win32.FindWindowEx(hWndTop, IntPtr.Zero, "Shell DocObject View", Nothing)
                    Else
                        ' Otherwise, continue with newer window handle
                        window = Win32.FindWindowEx(window, IntPtr.Zero, "Shell DocObject View", Nothing)
                    End If
                    window = Win32.FindWindowEx(window, IntPtr.Zero, "Internet Explorer_Server", Nothing)

                    ' If the chain yields nothing, a direct Internet Explorer_Server child of the
                    ' top window is tried as a last attempt.
                    If window.Equals(IntPtr.Zero) Then
                        ' best effort attempt
                        window = Win32.FindWindowEx(hWndTop, IntPtr.Zero, "Internet Explorer_Server", Nothing)
                        If window.Equals(IntPtr.Zero) Then
                            ' No page was found. For a process named zalnezo or zalnezo.vshost, a
                            ' window-switch message is shown using the user's smart menu delay
                            ' instead of the invalid-target messages.
                            If processName.ToLowerInvariant = "zalnezo" _
                                OrElse processName.ToLowerInvariant = "zalnezo.vshost" Then
                                Dim fm As New frmAutoCompleteWindowSwitchMessage(frmAutoCompleteWindowSwitchMessage.Modes.SmartAutoComplete, user.AutoCompleteSmartMenuDelay)
                                fm.ShowDialog()
                                fm.Dispose()
                            Else
                                ' Without a given record, a Simple-mode password can still be
                                ' completed because SimpleAutoComplete is called without any
                                ' document. A Smart-mode password gets the invalid-target message.
                                If record Is Nothing Then
                                    Dim pwd As ListItem.Password = DetermineAutoCompletePassword(String.Empty, user)
                                    ' Cancelling the selector ends the call quietly.
                                    If pwd Is Nothing Then Return

                                    ' if simple mode, do it and return
                                    Select Case pwd.AutoCompleteMode
                                        Case AutoCompleteMode.Simple
                                            SimpleAutoComplete.AutoCompletePassword(user, pwd)
                                        Case AutoCompleteMode.Smart
                                            With New frmAutoCompleteInvalidTargetWindowMessage(frmAutoCompleteInvalidTargetWindowMessage.Modes.Password)
                                                .ShowDialog()
                                                .Dispose()
                                            End With
                                    End Select
                                ElseIf (TypeOf record Is ListItem.Password) Then
                                    ' A record passed in by the caller gets the invalid-target
                                    ' message matching its type, and its autocomplete mode is not
                                    ' consulted here.
                                    With (New frmAutoCompleteInvalidTargetWindowMessage(frmAutoCompleteInvalidTargetWindowMessage.Modes.Password))
                                        .ShowDialog()
                                        .Dispose()
                                    End With
                                ElseIf (TypeOf record Is ListItem.Identity) Then
                                    With (New frmAutoCompleteInvalidTargetWindowMessage(frmAutoCompleteInvalidTargetWindowMessage.Modes.Identity))
                                        .ShowDialog()
                                        .Dispose()
                                    End With
                                End If
                            End If
                            ' Every case without a server window ends here, so the code below
                            ' always has a window handle.
                            Return
                        End If
                    End If

                    ' Get Interface Pointer
                    '-----------------------
                    Dim document As mshtml.IHTMLDocument2 = Nothing
                    ' SMTO_ABORTIFHUNG (&H2) with a 1000 ms timeout keeps a hung window from
                    ' blocking. lResult receives the LRESULT.
                    Win32.SendMessageTimeout(window, Win32.RegisterWindowMessage("WM_HTML_GETOBJECT"), 0, 0, Win32.SendMessageTimeoutFlag.AbortIfHung, 1000, lResult)

                    ' Only a positive result is converted. Zero, which also comes back when the
                    ' request did not complete, leaves document Nothing.
                    If lResult > 0 Then
                        Dim htmlDocument2InterfaceId As Guid = New Guid("332C4425-26CB-11D0-B483-00C04FD90119")
                        ' htmlDocument2InterfaceId is the interface ID under which
                        ' ObjectFromLresult returns document.
                        Win32.ObjectFromLresult(lResult, htmlDocument2InterfaceId, 0, document)
                    End If

                    ' When no document was obtained, documents stays empty, and later record
                    ' selection falls back to the selector dialog.
                    If Not document Is Nothing Then
                        documents.Add(New InternetExplorerHTMLDocument(document))
                    End If
            End Select

            ' determine password for autocomplete, after determining at least 1 document
            SyncLock user
                ' URL matching is used only when a document exists and manual selection was not
                ' requested. For example, a page URL matching exactly one stored password returns
                ' that password without a dialog, while two matches open the selector.
                If record Is Nothing Then
                    If documents.Count > 0 AndAlso Not manualPasswordSelect Then
                        record = DetermineAutoCompletePassword(documents.Item(0).Url, user)
                    Else
                        record = DetermineAutoCompletePassword(String.Empty, user)
                    End If
                    ' Cancelling the selector ends the call, and the Finally block still cleans
                    ' up.
                    If record Is Nothing Then Return
                End If

                ' if simple mode, do it and return
                If TypeOf record Is ListItem.Password Then
                    Dim pwd As ListItem.Password = CType(record, ListItem.Password)
                    ' Simple mode skips control detection entirely, so it returns before any
                    ' ready-state wait or token setup.
                    If pwd.AutoCompleteMode = AutoCompleteMode.Simple Then
                        SimpleAutoComplete.AutoCompletePassword(user, pwd)
                        Return
                    End If
                End If

                ' Polls the first document every 500 ms until its ready state is interactive or
                ' complete.
                If waitForReady Then
                    Do
                        Dim rs As String = documents(0).ReadyState
                        If rs = "interactive" OrElse rs = "complete" Then Exit Do
                        System.Threading.Thread.Sleep(500)
                    Loop
                End If

                ' The lock order is user, then record, the same order as in the credential dialog
                ' branches.
                SyncLock record
                    ' fillCount is passed into FillDeterminateControls and checked afterwards to
                    ' decide whether to report that nothing was filled.
                    Dim fillCount As Integer = 0
                    Dim determineControlFunctionMode As DetermineControlFunctionMode
                    ' explicitly determine control functions
                    '----------------------------------------
                    If TypeOf record Is ListItem.Password Then
                        determineControlFunctionMode = DetermineControlFunctionMode.PasswordExplicit
                        Dim pwd As ListItem.Password = CType(record, ListItem.Password)

                        Dim rkivc As RecordKeyIVCache = Nothing
                        Try
                            rkivc = New RecordKeyIVCache(pwd, user)
                            For Each customfield As String In pwd.CustomFields.GetAllCustomFieldDescriptors(rkivc)
                                ' Each custom field descriptor is lowercased and split on a
                                ' semicolon or comma plus any following whitespace. For example,
                                ' "Member ID; Card, No" becomes "member id", "card" and "no". The
                                ' tokens go into the shared CustomFieldTokens, which the Finally
                                ' block clears.
                                CustomFieldTokens.Add(Text.RegularExpressions.Regex.Split(customfield.ToLower, "[;,]\s*"))
                            Next customfield

                            ' The working indicator runs only while controls are classified. The
                            ' Finally block stops it as well if classification throws.
                            AutoCompleteWorkingIndicator.StartTimer()

                            Dim hasActiveSelection As Boolean
                            ' AndAlso skips walking the documents for a selection unless the user
                            ' enabled fill-selection.
                            If user.AutoCompleteFillSelection AndAlso DoesUserSelectionExist(documents.ToArray) Then
                                hasActiveSelection = True
                            Else
                                hasActiveSelection = False
                            End If

                            For Each doc As IHTMLDocument In documents
                                ' Each document is classified into the shared DeterminateControls
                                ' state that FillDeterminateControls then reads.
                                DetermineControlFunctionsExplicit(doc, determineControlFunctionMode, hasActiveSelection)
                            Next doc

                            AutoCompleteWorkingIndicator.StopTimer()
                            ' When filling reports failure, the method returns without counting
                            ' the autocomplete and without the no-fields message.
                            If Not FillDeterminateControls(CType(record, ListItem.Password), rkivc, fillCount) Then Return
                            ' AutoCompletes is incremented only after a fill that did not report
                            ' failure.
                            CType(record, ListItem.Password).AutoCompletes += 1
                        Catch ex As Exception
                            ' Rewrapping keeps the original message, which the outer Catch shows.
                            ' The Finally below disposes the key cache first.
                            Throw New Exception(ex.Message, ex)
                        Finally
                            If rkivc IsNot Nothing Then rkivc.Dispose()
                        End Try
                    ElseIf TypeOf record Is ListItem.Identity Then
                        determineControlFunctionMode = DetermineControlFunctionMode.IdentityExplicit

                        Dim rkivc As RecordKeyIVCache = Nothing
                        Try
                            rkivc = New RecordKeyIVCache(CType(record, ListItem.Identity), user)
                            ' Perform disintegration
                            With CType(record, ListItem.Identity)
                                ' The four custom descriptors are tokenized the same way as
                                ' password custom fields, lowercased and split on a semicolon or
                                ' comma with trailing whitespace.
                                Custom1Tokens = Text.RegularExpressions.Regex.Split(.Custom1Descriptor(rkivc).ToLower, "[;,]\s*")
                                Custom2Tokens = Text.RegularExpressions.Regex.Split(.Custom2Descriptor(rkivc).ToLower, "[;,]\s*")
                                Custom3Tokens = Text.RegularExpressions.Regex.Split(.Custom3Descriptor(rkivc).ToLower, "[;,]\s*")
                                Custom4Tokens = Text.RegularExpressions.Regex.Split(.Custom4Descriptor(rkivc).ToLower, "[;,]\s*")
                            End With

                            AutoCompleteWorkingIndicator.StartTimer()

                            Dim hasActiveSelection As Boolean
                            If user.AutoCompleteFillSelection AndAlso DoesUserSelectionExist(documents.ToArray) Then
                                hasActiveSelection = True
                            Else
                                hasActiveSelection = False
                            End If

                            For Each doc As IHTMLDocument In documents
                                DetermineControlFunctionsExplicit(doc, determineControlFunctionMode, hasActiveSelection)
                            Next doc
                            ' On the identity path, implicit detection runs once, after the
                            ' explicit pass over all documents.
                            DetermineControlFunctionsImplicit()
                            AutoCompleteWorkingIndicator.StopTimer()

                            If Not FillDeterminateControls(CType(record, ListItem.Identity), rkivc, fillCount) Then Return
                            CType(record, ListItem.Identity).AutoCompletes += 1
                        Catch ex As Exception
                            Throw New Exception(ex.Message, ex)
                        Finally
                            If rkivc IsNot Nothing Then rkivc.Dispose()
                        End Try
                    End If

                    ' When nothing was filled, the message differs depending on whether
                    ' fill-selection was enabled.
                    If fillCount = 0 Then
                        If user.AutoCompleteFillSelection Then
                            MsgBox(Strings.GetString("AutoCompleteNoFieldsFilledWithSelectionMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, Application.ProductName)
                        Else
                            MsgBox(Strings.GetString("AutoCompleteNoFieldsFilledMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, Application.ProductName)
                        End If
                    End If
                End SyncLock
            End SyncLock
        Catch ex As Exception
            ' Fallback handler for everything raised in the body, including exceptions rewrapped
            ' on the fill paths.
            Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
            ' Programming exception; handled fail-safe
            MsgBox(rm.GetString("AutoCompleteGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, Application.ProductName)
        Finally
            ' cleanup
            AutoCompleteWorkingIndicator.StopTimer()
            ' Shared detection state and tokens are reset, so a later call cannot act on controls
            ' or descriptors from this one.
            DeterminateControls.Clear()
            Custom1Tokens = Nothing
            Custom2Tokens = Nothing
            Custom3Tokens = Nothing
            Custom4Tokens = Nothing
            CustomFieldTokens.Clear()

            ' disconnect from browser
            FirefoxInterface.Disconnect()
            ' Both browser interfaces are disconnected and their document caches cleared whichever
            ' path ran, including the dialog and Internet Explorer paths.
            FirefoxInterface.DocumentsCache.Clear()
            ChromeInterface.Disconnect()
            ChromeInterface.DocumentsCache.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any document, or any frame nested in one, reports a selection.
    ''' </summary>
    Private Shared Function DoesUserSelectionExist(docs As IHTMLDocument()) As Boolean
        For Each doc As IHTMLDocument In docs
            If DoesUserSelectionExistInner(doc) Then Return True
        Next doc

        Return False
    End Function

    Private Shared Function DoesUserSelectionExistInner(doc As IHTMLDocument) As Boolean
        ' Frames are searched depth-first, and Nothing entries in Frames are skipped.
        If doc.HasSelection Then Return True

        For Each frame As IHTMLDocument In doc.Frames
            If frame IsNot Nothing AndAlso DoesUserSelectionExistInner(frame) Then Return True
        Next frame

        Return False
    End Function

    ''' <summary>
    ''' Exactly one password matching a non-empty URL is returned without a dialog. An empty URL, no
    ''' match or several matches open the selector, which is given the URL. Returns Nothing unless
    ''' the dialog ends with OK.
    ''' </summary>
    Public Shared Function DetermineAutoCompletePassword(ByVal url As String, ByVal user As Users.User) As ListItem.Password
        If Not String.IsNullOrEmpty(url) AndAlso GlobalPassword.GetMatchingUrlPasswordCount(url, user) = 1 Then
            ' only one matching password; autocomplete
            Return GlobalPassword.GetMatchingUrlPassword(url, user)
        Else
            ' multiple matches; show matching password selector dialog
            Dim pd As New frmAutoCompletePasswordSelect(url, user)
            Dim pwd As ListItem.Password = Nothing
            pd.ShowDialog()
            ' Any dialog result other than OK or Cancel also leaves pwd Nothing.
            Select Case pd.DialogResult
                Case System.Windows.Forms.DialogResult.OK
                    pwd = pd.SelectedPassword
                Case System.Windows.Forms.DialogResult.Cancel
                    pwd = Nothing
            End Select
            pd.Dispose()
            Return pwd
        End If
    End Function

    Public Shared Function DetermineAutoCompleteIdentity(ByVal user As Users.User) As ListItem.Identity
        ' Without a user or an open file there is nothing to choose from.
        If user Is Nothing OrElse File.CurrentFile Is Nothing Then Return Nothing
        ' The number of identities this user can access decides between returning nothing, picking
        ' the only one, or asking.
        Select Case File.CurrentFile.CountUserRecordAccess(user, ListItemType.Identity)
            Case 0 ' no identities in file
                Return Nothing
            Case 1 ' one identity in file, select that identity
                ' With exactly one accessible identity, the tree walk returns it from the root
                ' items without showing a dialog.
                Return DetermineAutoCompleteIdentityIterateChildren(user, File.CurrentFile.Items)
            Case Else ' multiple identities in file, show identity selector dialog
                ' Using disposes the selector on every return path, including the early Return
                ' inside it.
                Using im As New frmAutoCompleteIdentitySelect(user)
                    If im.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        Return im.SelectedIdentity
                    Else
                        Return Nothing
                    End If
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Pre-order, depth-first search that returns the first identity in item order that the user
    ''' may access, as CountUserRecordAccess counts them.
    ''' </summary>
    Private Shared Function DetermineAutoCompleteIdentityIterateChildren(ByVal user As Users.User, ByVal group As ListItem.Group) As ListItem.Identity
        ' Guards against a Nothing user and a Nothing group, which covers a file with no root
        ' items.
        If user Is Nothing OrElse group Is Nothing Then Return Nothing
        For Each item As ListItem In group.Items
            ' Items are checked in list order, and each group is searched fully before the items
            ' after it, so the result matches the order in which the items appear.
            If TypeOf item Is ListItem.Identity AndAlso CType(item, ListItem.Identity)(user) Then Return CType(item, ListItem.Identity)
            If TypeOf item Is ListItem.Group Then
                Dim found As ListItem.Identity = DetermineAutoCompleteIdentityIterateChildren(user, CType(item, ListItem.Group))
                If found IsNot Nothing Then Return found
            End If
        Next item

        ' Nothing is returned when neither this group nor any nested group holds an identity the
        ' user may access.
        Return Nothing
    End Function

#End Region

End Class
End Namespace
