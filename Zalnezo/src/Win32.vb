' Collects the Win32 interop this program uses: constants grouped as enums, Declare bindings into
' user32, kernel32, shell32, advapi32, oleacc and wtsapi32, native-layout structures, and helpers
' built on them. The helpers translate hot-key modifier bits between the RegisterHotKey layout and
' the hot-key control layout, split and join words and bytes, test window ownership by process,
' and walk the z-order to activate another window. The key-blob structures convert RSA keys
' between .NET RSAParameters, which hold big-endian numbers, and the CryptoAPI blob layout: an
' 8-byte header, a 12-byte RSAPubKey, then little-endian numbers. With them, bytes from
' CryptExportKey can be parsed and bytes for CryptImportKey built. Several structures set their
' size field from Marshal.SizeOf in their constructors, so they should be built through those
' constructors.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports mshtml

Public Class Win32
	''' <summary>
	''' Shared, so the whole process has a single slot; nothing in this class assigns it, so it
	''' stays Nothing until other code sets it.
	''' </summary>
	Public Shared MessageListener As frmMessageListener

	'we need some constants for hotkey modifiers
	<Flags()> Public Enum KeyEvent
		''' <summary>
		''' These are the dwFlags bits of KeybdInput for SendInput; KeyUp marks a release, and
		''' Unicode makes wScan carry a UTF-16 character instead of a key.
		''' </summary>
		ExtendedKey = 1
		KeyUp = 2
		Unicode = 4
		ScanCode = 8
	End Enum

	''' <summary>
	''' This is the fsModifiers layout of RegisterHotKey; Alt and Shift sit in the opposite bits
	''' from GetHotKeyModifier, which is why the two conversion helpers below test flag by flag.
	''' </summary>
	<Flags()> Public Enum RegisterHotKeyModifier
		None = 0
		Alt = 1
		Control = 2
		Shift = 4
		Windows = 8
	End Enum

	''' <summary>
	''' Extended styles for the dwExStyle argument of CreateWindowEx.
	''' </summary>
	<Flags()> Public Enum ExtendedWindowStyle
		Transparent = &H20
		Composited = &H2000000
	End Enum

	''' <summary>
	''' These are wParam bits of SetHotKeyRules: each bit names a modifier combination the hot-key
	''' control rejects rather than a modifier key, so None is 1, not 0, and the values do not line
	''' up with the other modifier enums.
	''' </summary>
	<Flags()> Public Enum SetHotKeyRulesModifier
		None = 1
		Shift = 2
		Control = 4
		Alt = 8
		ShiftControl = 16
		ShiftAlt = 32
		ControlAlt = 64
		ShiftControlAlt = 128
	End Enum

	''' <summary>
	''' Passed as dwStyle of CreateWindowEx; a Child window needs a non-zero hWndParent.
	''' </summary>
	<Flags()> Public Enum WindowStyle
		Child = &H40000000
	End Enum

	''' <summary>
	''' nCmdShow values for ShowWindow and the showCmd of WindowPlacement; Normal and Maximize are
	''' aliases sharing 1 and 3 with ShowNormal and ShowMaximized.
	''' </summary>
	Public Enum ShowWindowFlag
		Hide = 0
		ShowNormal = 1
		Normal = 1
		ShowMinimized = 2
		ShowMaximized = 3
		Maximize = 3
		ShowNoActivate = 4
		Show = 5
		Minimize = 6
		ShowMinNoActive = 7
		ShowNA = 8
		Restore = 9
	End Enum

	''' <summary>
	''' fMask bits of ScrollInfo; All is &amp;H17, the OR of Range (1), Page (2), Pos (4) and
	''' TrackPos (&amp;H10), and it leaves out DisableNoScroll.
	''' </summary>
	<Flags()> Public Enum ScrollInfoFlag
		Range = &H1
		Page = &H2
		Pos = &H4
		DisableNoScroll = &H8
		TrackPos = &H10
		All = &H17
	End Enum

	''' <summary>
	''' fnBar for GetScrollInfo and SetScrollInfo: which bar of the window to use, or Control when
	''' the handle is itself a scroll bar control.
	''' </summary>
	Public Enum ScrollInfoBar
		Control = 2
		HScroll = 0
		VScroll = 1
	End Enum

	<Flags()> Public Enum WindowPlacementFlag
		SetMinPosition = 1
		RestoreToMaximized = 2
		AsyncWindowPlacement = 4
	End Enum

	''' <summary>
	''' Blob types written into PublicKeyStruc.BlobType and passed to CryptExportKey.
	''' </summary>
	Public Enum CryptographicKeyBlobType
		PublicKeyBlob = 6
		PrivateKeyBlob = 7
	End Enum

	''' <summary>
	''' dwProvType values for CryptAcquireContext.
	''' </summary>
	Public Enum CryptographicProviderType
		RSAFull = 1
		RSASig = 2
	End Enum

	Public Class CryptographicProviderName
		Public Const MicrosoftEnhancedProvider As String = "Microsoft Enhanced Cryptographic Provider v1.0"
	End Class

	'algorithm identifier description from wincrypt.h
	Public Enum CryptographicProviderAlgorithm
		RSAKeyExchange = &HA400 'CALG_RSA_KEYX
		SHA1 = &H8004 'CALG_SHA1
	End Enum

	Public Enum CryptAcquireContextFlag
		''' <summary>
		''' The top bit is set, so VB stores this as a negative Integer; the flag opens a provider
		''' without a named key container.
		''' </summary>
		VerifyContext = &HF0000000
	End Enum

	Public Enum CryptGenKeyFlag
		Exportable = 1
		''' <summary>
		''' The key length goes in the upper 16 bits of dwFlags: 1024 is &amp;H400, and shifted left
		''' by 16 it gives &amp;H4000000; OR in Exportable when the key must later go through
		''' CryptExportKey.
		''' </summary>
		RSA1024BitKey = &H4000000
	End Enum

	Public Enum CryptEncryptFlag
		''' <summary>
		''' dwFlags for CryptEncrypt and CryptDecrypt.
		''' </summary>
		DecryptionNoPaddingCheck = &H20
		UseOAEPPadding = &H40
	End Enum

	Public Enum Cursor
		''' <summary>
		''' Resource id of the system hand cursor, loaded with a zero hInstance by
		''' SetGoodHandCursor.
		''' </summary>
		Hand = 32649
	End Enum

	Public Enum FileAttributeFlag
		Normal = &H80
	End Enum

	Public Enum SendMessageTimeoutFlag
		Normal = 0
		Block = 1
		AbortIfHung = 2
		NoTimeoutIfNotHung = 8
		ErrorOnExit = &H20
	End Enum

	Public Enum ShGetFileInfoFlag
		''' <summary>
		''' uFlags for SHGetFileInfo; with UseFileAttributes the path need not exist, and
		''' dwFileAttributes, such as FileAttributeFlag.Normal, is used instead.
		''' </summary>
		Icon = &H100
		SmallIcon = 1
		UseFileAttributes = &H10
	End Enum

	'value taken from winerror.h
	Public Enum ErrorCodes
		''' <summary>
		''' The literal has its top bit set, so the member is a negative Integer, the signed form in
		''' which GetLastError returns it.
		''' </summary>
		BadSignature = &H80090006
	End Enum

	<Flags()> Public Enum SystemState
		''' <summary>
		''' State bits found in each ScrollBarInfo.rgstate entry.
		''' </summary>
		Disabled = &H1	'value taken from winuser.h
		Invisible = &H8000
		OffScreen = &H10000
		Pressed = &H8
	End Enum

	Public Enum SystemObjectId
		''' <summary>
		''' idObject values for GetScrollBarInfo, selecting the client area or one of the standard
		''' bars.
		''' </summary>
		Client = -4		'value taken from winuser.h
		HScroll = -6
		VScroll = -5
	End Enum

	Public Enum ButtonStyle
		CommandLink = &HE	'value taken from commctrl.h
	End Enum

	''' <summary>
	''' Message ids for SendMessage and window procedures. Values at &amp;H400 (WM_USER) and above
	''' mean something only to the receiving control class: the hot-key control handles SetHotKey
	''' through SetHotKeyRules, and buttons handle the note and shield messages.
	''' </summary>
	Public Enum Messages As Integer
		SetText = &HC	'value taken from winuser.h
		Paint = &HF
		SetFont = &H30
		GetFont = &H31
		Command = &H111
		MouseMove = &H200
		LButtonDblClk = &H203
		MouseWheel = &H20A
		MouseHover = &H2A1
		MouseLeave = &H2A3
		WtsSessionChange = &H2B1 'value taken from Wtsapi32.h
		Change = &H300	'value taken from commctrl.h
		HotKey = &H312	'value taken from winuser.h
		SetHotKey = &H401
		GetHotKey = &H402
		SetHotKeyRules = &H403
		SetNote = &H1609
		GetNote = &H160A
		GetNoteLength = &H160B
		SetShield = &H160C
		ContextMenu = &H7B
		HScroll = &H114
		VScroll = &H115
	End Enum

	<Flags()> Public Enum FlashWindowFlag
		''' <summary>
		''' FlashAll is Caption OR Button (3); FlashTimerNoFg is 12, which is 8 plus the Timer bit
		''' 4, so it includes Timer.
		''' </summary>
		FlashStop = 0
		FlashCaption = 1
		FlashButton = 2
		FlashAll = 3
		FlashTimer = 4
		FlashTimerNoFg = 12
	End Enum

	Public Enum GetWindowCmd
		''' <summary>
		''' GetWindow commands; HWndNext moves one step down the z-order and is the step
		''' SwitchToNextWindow repeats.
		''' </summary>
		HWndFirst = 0
		HWndLast = 1
		HWndNext = 2
		HWndPrevious = 3
		Owner = 4
		Child = 5
		EnabledPopup = 6
	End Enum

	Public Enum GetWindowLongOffset
		''' <summary>
		''' GetWindowLong index; HWndParent (-8) yields a top-level window's owner, which
		''' IsDialogOwnerAvailable reads.
		''' </summary>
		HWndParent = -8
	End Enum

	<Flags()> Public Enum GetHotKeyModifier
		''' <summary>
		''' This is the hot-key control's modifier layout: Shift 1, Control 2, Alt 4, Extended 8,
		''' with no bit for the Windows key.
		''' </summary>
		None = 0
		Shift = 1
		Control = 2
		Alt = 4
		Extended = 8
	End Enum

	Public Enum WtsRegisterSessionNotificationFlag
		''' <summary>
		''' dwFlags for WTSRegisterSessionNotification.
		''' </summary>
		NotifyForThisSession = &H0
		NotifyForAllSessions = &H1
	End Enum

	Public Enum WtsSessionStateChange
		''' <summary>
		''' wParam values carried by the WtsSessionChange message.
		''' </summary>
		ConsoleConnect = 1
		ConsoleDisconnect = 2
		RemoteConnect = 3
		RemoteDisconnect = 4
		SessionLogon = 5
		SessionLogoff = 6
		SessionLock = 7
		SessionUnlock = 8
		SessionRemoteControl = 9
	End Enum

	Public Enum InputType
		''' <summary>
		''' The members take 0, 1 and 2 by declaration order, which is the value SendInput reads
		''' from Input.type, so reordering them changes behaviour.
		''' </summary>
		InputMouse
		InputKeyboard
		InputHardware
	End Enum

	''' <summary>
	''' Returns the same message id in every process that registers the same string, and zero on
	''' failure.
	''' </summary>
	Public Declare Auto Function RegisterWindowMessage Lib "user32.dll" (ByVal lpString As String) As Integer
	''' <summary>
	''' The four SendMessage overloads differ only in how wParam and lParam marshal: as pointers, as
	''' plain integers, as a string passed in, or as a StringBuilder that the target fills, with
	''' wParam passed by reference in that last form.
	''' </summary>
	Public Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
	Public Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As Integer, lParam As Integer) As Integer
	Public Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As Integer, ByVal lParam As String) As Integer
	Public Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, ByRef wParam As Integer, lParam As System.Text.StringBuilder) As Integer
	''' <summary>
	''' lpdwResult receives the message's own result; the return value is zero when the call failed
	''' or timed out.
	''' </summary>
	Public Declare Auto Function SendMessageTimeout Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As Integer, lParam As Integer, fuFlags As Integer, uTimeout As Integer, ByRef lpdwResult As Integer) As Integer
	Public Declare Auto Function GetClassName Lib "user32.dll" (hWnd As IntPtr, lpClassName As System.Text.StringBuilder, nMaxCount As Integer) As Integer
	Public Declare Auto Function AllowSetForegroundWindow Lib "user32.dll" (dwProcessId As Integer) As Boolean
	Public Declare Auto Function CreateWindowEx Lib "user32.dll" (dwExStyle As Integer, ByVal lpClassName As String, ByVal lpWindowName As String, dwStyle As WindowStyle, x As Integer, y As Integer, nWidth As Integer, nHeight As Integer, hWndParent As IntPtr, hMenu As Integer, hInstance As Integer, lpParam As Integer) As IntPtr
	Public Declare Auto Function DestroyWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Public Declare Auto Function EnableWindow Lib "user32.dll" (hWnd As IntPtr, bEnable As Boolean) As Boolean
	Public Declare Auto Function FindWindowEx Lib "user32.dll" (hwndParent As IntPtr, hwndChildAfter As IntPtr, ByVal lpszClass As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszWindow As String) As IntPtr
	''' <summary>
	''' The native function takes a pointer, hence ByRef; build the argument with the
	''' FlashWindowInfo constructor so Size is filled in.
	''' </summary>
	Public Declare Auto Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FlashWindowInfo) As Boolean
	Public Declare Auto Function GetForegroundWindow Lib "user32.dll" () As IntPtr
	Public Declare Auto Function GetWindow Lib "user32.dll" (hWnd As IntPtr, uCmd As GetWindowCmd) As IntPtr
	Public Declare Auto Function GetWindowPlacement Lib "user32.dll" (hWnd As IntPtr, ByRef lpwndpl As WindowPlacement) As Boolean
	Public Declare Auto Function GetWindowThreadProcessId Lib "user32.dll" (hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
	Public Declare Auto Function IsIconic Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Public Declare Auto Function IsWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Public Declare Auto Function IsWindowVisible Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Public Declare Auto Function LoadCursor Lib "user32.dll" (hInstance As IntPtr, lpCursorName As Integer) As IntPtr
	Public Declare Auto Function MoveWindow Lib "user32.dll" (hWnd As IntPtr, x As Integer, y As Integer, nWidth As Integer, nHeight As Integer, bRepaint As Boolean) As Boolean
	Public Declare Auto Sub SetFocus Lib "user32.dll" (hWnd As IntPtr)
	Public Declare Auto Function SetForegroundWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Public Declare Auto Function SetWindowPlacement Lib "user32.dll" (hWnd As IntPtr, ByRef lpwndpl As WindowPlacement) As Boolean
	Public Declare Auto Function ShowWindow Lib "user32.dll" (hWnd As IntPtr, nCmdShow As ShowWindowFlag) As Boolean
	Public Declare Auto Function WindowFromPoint Lib "user32.dll" (Point As Drawing.Point) As IntPtr
	''' <summary>
	''' fsModifiers takes RegisterHotKeyModifier bits as an Integer; the id comes back in the HotKey
	''' message when the key is pressed.
	''' </summary>
	Public Declare Auto Function RegisterHotKey Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
	Public Declare Auto Function UnregisterHotKey Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
	''' <summary>
	''' ppvObject receives the document interface; the return value is an HRESULT, zero on success.
	''' </summary>
	Public Declare Auto Function ObjectFromLresult Lib "oleacc.dll" (ByVal lResult As Integer, ByRef riid As Guid, ByVal wParam As Integer, ByRef ppvObject As mshtml.IHTMLDocument2) As Integer
	Public Declare Auto Function GetDlgCtrlID Lib "user32.dll" (ByVal hwndCtl As IntPtr) As Integer
	Public Declare Auto Function GetDlgItem Lib "user32.dll" (ByVal hDlg As IntPtr, ByVal nIDDlgItem As Integer) As IntPtr
	Public Declare Auto Function SetDlgItemText Lib "user32.dll" (ByVal hDlg As IntPtr, ByVal nIDDlgItem As Integer, ByVal lpString As String) As Boolean
	''' <summary>
	''' Once registered, the window receives WtsSessionChange messages whose wParam is a
	''' WtsSessionStateChange value.
	''' </summary>
	Public Declare Auto Function WTSRegisterSessionNotification Lib "wtsapi32.dll" (ByVal hWnd As IntPtr, ByVal dwFlags As Integer) As Boolean
	''' <summary>
	''' The Alias gives the exact export name, whose capital R differs from the VB name.
	''' </summary>
	Public Declare Auto Function WTSUnregisterSessionNotification Lib "wtsapi32.dll" Alias "WTSUnRegisterSessionNotification" (ByVal hWnd As IntPtr) As Boolean
	''' <summary>
	''' cbSize must be the marshalled size of one Input; the return value is the number of events
	''' inserted.
	''' </summary>
	Public Declare Auto Function SendInput Lib "user32.dll" (ByVal nInputs As Integer, ByVal pInputs() As Input, ByVal cbSize As Integer) As Integer
	Public Declare Auto Function GetUserDefaultLCID Lib "kernel32.dll" () As Integer
	Public Declare Auto Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
	''' <summary>
	''' The arrays receive icon handles that the caller releases with DestroyIcon.
	''' </summary>
	Public Declare Auto Function ExtractIconEx Lib "shell32.dll" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByVal phiconLarge() As IntPtr, ByVal phiconSmall() As IntPtr, ByVal nIcons As Integer) As Integer
	Public Declare Auto Function CryptAcquireContext Lib "advapi32.dll" (ByRef phProv As IntPtr, ByVal pszContainer As String, ByVal pszProvider As String, ByVal dwProvType As CryptographicProviderType, ByVal dwFlags As CryptAcquireContextFlag) As Boolean
	Public Declare Auto Function CryptCreateHash Lib "advapi32.dll" (ByVal hProv As IntPtr, ByVal Algid As CryptographicProviderAlgorithm, ByVal hKey As IntPtr, ByVal dwFlags As Integer, ByRef phHash As IntPtr) As Boolean
	''' <summary>
	''' Data is decrypted in place; pdwDataLen goes in as the ciphertext length and comes back as
	''' the plaintext length.
	''' </summary>
	Public Declare Auto Function CryptDecrypt Lib "advapi32.dll" (ByVal hKey As IntPtr, ByVal hHash As IntPtr, ByVal Final As Boolean, ByVal dwFlags As CryptEncryptFlag, ByVal pbData() As Byte, ByRef pdwDataLen As Integer) As Boolean
	Public Declare Auto Function CryptDestroyHash Lib "advapi32.dll" (ByVal hHash As IntPtr) As Boolean
	Public Declare Auto Function CryptDestroyKey Lib "advapi32.dll" (ByVal hKey As IntPtr) As Boolean
	''' <summary>
	''' Data is encrypted in place; dwBufLen is the capacity of pbData, and pdwDataLen goes in as
	''' the plaintext length and comes back as the ciphertext length.
	''' </summary>
	Public Declare Auto Function CryptEncrypt Lib "advapi32.dll" (ByVal hKey As IntPtr, ByVal hHash As IntPtr, ByVal Final As Boolean, ByVal dwFlags As CryptEncryptFlag, ByVal pbData() As Byte, ByRef pdwDataLen As Integer, ByVal dwBufLen As Integer) As Boolean
	''' <summary>
	''' The private blob written here is what PrivateKeyBlob's buffer constructor parses.
	''' </summary>
	Public Declare Auto Function CryptExportKey Lib "advapi32.dll" (ByVal hKey As IntPtr, ByVal kExpKey As IntPtr, ByVal dwBlobType As CryptographicKeyBlobType, ByVal dwFlags As Integer, ByVal pbData() As Byte, ByRef pdwDataLen As Integer) As Boolean
	Public Declare Auto Function CryptGenKey Lib "advapi32.dll" (ByVal hProv As IntPtr, ByVal Algid As CryptographicProviderAlgorithm, ByVal dwFlags As Integer, ByRef phKey As IntPtr) As Boolean
	Public Declare Auto Function CryptHashData Lib "advapi32.dll" (ByVal hHash As IntPtr, ByVal pbData() As Byte, ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Boolean
	''' <summary>
	''' pbData can be the bytes from PublicKeyBlob.ToBuffer or PrivateKeyBlob.ToBuffer.
	''' </summary>
	Public Declare Auto Function CryptImportKey Lib "advapi32.dll" (ByVal hProv As IntPtr, ByVal pbData() As Byte, ByVal dwDataLen As Integer, ByVal hPubKey As IntPtr, ByVal dwFlags As CryptGenKeyFlag, ByRef phKey As IntPtr) As Boolean
	Public Declare Auto Function CryptReleaseContext Lib "advapi32.dll" (ByVal hProv As IntPtr, ByVal dwFlags As Integer) As Boolean
	Public Declare Auto Function CryptVerifySignature Lib "advapi32.dll" (ByVal hHash As IntPtr, ByVal pbSignature() As Byte, ByVal dwSigLen As Integer, ByVal hPubKey As IntPtr, ByVal sDescription As String, ByVal dwFlags As Integer) As Boolean
	''' <summary>
	''' When Icon is among the flags, psfi.hIcon receives a handle the caller releases with
	''' DestroyIcon.
	''' </summary>
	Public Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Win32.FileAttributeFlag, ByRef psfi As Win32.ShFileInfo, ByVal cbFileInfo As Integer, ByVal uFlags As Win32.ShGetFileInfoFlag) As IntPtr
	Public Declare Auto Function GetScrollBarInfo Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal idObject As SystemObjectId, ByRef psbi As ScrollBarInfo) As Boolean
	''' <summary>
	''' lpsi needs cbSize and fMask set beforehand, and only the fields named by fMask are filled.
	''' </summary>
	Public Declare Auto Function GetScrollInfo Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal fnBar As ScrollInfoBar, ByRef lpsi As Win32.ScrollInfo) As Boolean
	Public Declare Auto Function SetScrollInfo Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal fnBar As ScrollInfoBar, ByRef lpsi As Win32.ScrollInfo, ByVal fRedraw As Boolean) As Integer
	Public Declare Auto Function GetLastError Lib "kernel32.dll" () As Integer

	''' <summary>
	''' These private entry points back GetWindowLong: 32-bit user32 exports only GetWindowLong, and
	''' GetWindowLongPtr is exported only by 64-bit user32.
	''' </summary>
	Private Declare Auto Function GetWindowLongPtr32 Lib "user32.dll" Alias "GetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As GetWindowLongOffset) As IntPtr
	Private Declare Auto Function GetWindowLongPtr64 Lib "user32.dll" Alias "GetWindowLongPtr" (ByVal hWnd As IntPtr, ByVal nIndex As GetWindowLongOffset) As IntPtr

	''' <summary>
	''' Picks the export by pointer size at run time, so one build works in 32-bit and 64-bit
	''' processes; calling the 64-bit name from a 32-bit process fails with a missing entry point.
	''' </summary>
	Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GetWindowLongOffset) As IntPtr
		If IntPtr.Size = 8 Then
			Return GetWindowLongPtr64(hWnd, nIndex)
		Else
			Return GetWindowLongPtr32(hWnd, nIndex)
		End If
	End Function

	''' <summary>
	''' Sets each target bit by testing its source flag, because Alt and Shift swap places: Alt OR
	''' Control (3) becomes Alt 4 OR Control 2, which is 6. The Windows bit has no counterpart and
	''' is dropped; Extended is added only when extendedFlag is True.
	''' </summary>
	Public Shared Function GetGetHotKeyModifiers(ByVal registerHotKeyModifiers As RegisterHotKeyModifier, Optional ByVal extendedFlag As Boolean = False) As GetHotKeyModifier
		Dim result As GetHotKeyModifier = GetHotKeyModifier.None

		If (registerHotKeyModifiers And RegisterHotKeyModifier.Alt) = RegisterHotKeyModifier.Alt Then
			result = result Or GetHotKeyModifier.Alt
		End If
		If (registerHotKeyModifiers And RegisterHotKeyModifier.Control) = RegisterHotKeyModifier.Control Then
			result = result Or GetHotKeyModifier.Control
		End If
		If (registerHotKeyModifiers And RegisterHotKeyModifier.Shift) = RegisterHotKeyModifier.Shift Then
			result = result Or GetHotKeyModifier.Shift
		End If
		If extendedFlag Then
			result = result Or GetHotKeyModifier.Extended
		End If

		Return result
	End Function

	''' <summary>
	''' Inverse of GetGetHotKeyModifiers. extendedFlag is only ever set to True here, never cleared,
	''' so pass it in as False; Shift OR Extended (9) returns Shift (4) with extendedFlag True.
	''' </summary>
	Public Shared Function GetRegisterHotKeyModifiers(ByVal getHotKeyModifiers As GetHotKeyModifier, ByRef extendedFlag As Boolean) As RegisterHotKeyModifier
		Dim result As RegisterHotKeyModifier = RegisterHotKeyModifier.None

		If (getHotKeyModifiers And GetHotKeyModifier.Shift) = GetHotKeyModifier.Shift Then
			result = result Or RegisterHotKeyModifier.Shift
		End If
		If (getHotKeyModifiers And GetHotKeyModifier.Control) = GetHotKeyModifier.Control Then
			result = result Or RegisterHotKeyModifier.Control
		End If
		If (getHotKeyModifiers And GetHotKeyModifier.Alt) = GetHotKeyModifier.Alt Then
			result = result Or RegisterHotKeyModifier.Alt
		End If
		If (getHotKeyModifiers And GetHotKeyModifier.Extended) = GetHotKeyModifier.Extended Then
			extendedFlag = True
		End If

		Return result
	End Function

	Public Shared Function LoByte(ByVal wValue As Short) As Byte
		' The mask works on the sign-widened value, so -128 (&HFF80 as a Short) gives &H80.
		Return CByte(wValue And &HFF)
	End Function

	''' <summary>
	''' Returns the low 16 bits as a signed Short. When bit 15 is set, the upper bits are forced to
	''' ones so CShort does not overflow: &amp;H00018001 becomes &amp;HFFFF8001, which is -32767.
	''' Otherwise the mask leaves a value in 0 to 32767.
	''' </summary>
	Public Shared Function LoWord(ByVal dwValue As Integer) As Short
		If (dwValue And &H8000) <> 0 Then
			Return CShort(dwValue Or &HFFFF0000)
		Else
			Return CShort(dwValue And &HFFFF)
		End If
	End Function

	Public Shared Function HiByte(ByVal wValue As Short) As Byte
		' Shifting a Short right is arithmetic, so the mask removes the copied sign bits: &H8012
		' shifts to &HFF80 and masks to &H80.
		Return CByte((wValue >> 8) And &HFF)
	End Function

	Public Shared Function HiWord(ByVal dwValue As Integer) As Short
		' The arithmetic shift keeps the sign, so the result always fits a Short: &HFFFE0000 gives
		' -2.
		Return CShort(dwValue >> 16)
	End Function

	Public Shared Function MakeWord(ByVal loByte As Byte, ByVal hiByte As Byte) As Short
		' loByte &H34 and hiByte &H12 give &H1234; shifts never raise an overflow, so a hiByte of
		' &H80 or more yields a negative Short.
		Return (CShort(hiByte) << 8) Or (CShort(loByte) And &HFFS)
	End Function

	Public Shared Function MakeDword(ByVal loWord As Short, ByVal hiWord As Short) As Integer
		' loWord is masked after widening to Integer, so its sign bits do not spill into the high
		' half: loWord -1 and hiWord 1 give &H0001FFFF.
		Return (CInt(hiWord) << 16) Or (loWord And &HFFFF)
	End Function

	Public Shared Function IsApplicationWindow() As Boolean
		Return IsApplicationWindow(GetForegroundWindow())
	End Function

	''' <summary>
	''' Compares the window's owning process id with this process's id; if the lookup writes
	''' nothing, processId stays 0, which is never this process's id, so the result is False.
	''' </summary>
	Public Shared Function IsApplicationWindow(ByVal handle As IntPtr) As Boolean
		Dim processId As Integer

		GetWindowThreadProcessId(handle, processId)
		If processId = Process.GetCurrentProcess().Id Then
			Return True
		End If

		Return False
	End Function

	''' <summary>
	''' Walks down the z-order from handle and stops at the first visible window that should take
	''' focus. A visible window of another process stops the walk, but windows of a process named
	''' iexplore are skipped while their class is "Alternate Owner", and a failed class lookup also
	''' stops there. Exceptions are swallowed and the walk moves on, for example when the owning
	''' process has exited before GetProcessById.
	''' </summary>
	Public Shared Function SwitchToNextWindow(ByVal handle As IntPtr) As IntPtr
		Dim nextHandle As IntPtr = GetWindow(handle, GetWindowCmd.HWndNext)
		Dim processId As Integer

		Do Until nextHandle.Equals(IntPtr.Zero)
			If IsWindowVisible(nextHandle) Then
				Try
					GetWindowThreadProcessId(nextHandle, processId)
					Dim processName As String = Process.GetProcessById(processId).ProcessName
					If processName.ToLowerInvariant() = "iexplore" Then
						' Class names longer than the 100-character buffer are truncated, and then
						' they no longer equal the compared name.
						Dim className As New System.Text.StringBuilder(100)
						If GetClassName(nextHandle, className, className.Capacity) = 0 Then
							Exit Do
						End If
						If Not className.ToString().Equals("Alternate Owner", StringComparison.InvariantCulture) Then
							Exit Do
						End If
					Else
						Exit Do
					End If
				Catch ex As Exception
				End Try
			End If
			nextHandle = GetWindow(nextHandle, GetWindowCmd.HWndNext)
		Loop

		' A minimized target is restored first, because SetForegroundWindow by itself leaves it
		' minimized; the handle returned is Zero when the walk reached the bottom of the z-order.
		If IsIconic(nextHandle) Then
			ShowWindow(nextHandle, ShowWindowFlag.Restore)
		End If
		SetForegroundWindow(nextHandle)

		Return nextHandle
	End Function

	''' <summary>
	''' Reports whether a dialog has a native owner. It returns False when there is no owner, when
	''' the owner's class name cannot be read, or when that class begins with the Windows Forms
	''' window prefix tested here; any other owner gives True.
	''' </summary>
	Public Shared Function IsDialogOwnerAvailable(ByVal handleDlg As IntPtr) As Boolean
		Dim ownerHandle As IntPtr = GetWindowLong(handleDlg, GetWindowLongOffset.HWndParent)

		If ownerHandle.Equals(IntPtr.Zero) Then
			Return False
		End If

		Dim className As New System.Text.StringBuilder(100)
		If GetClassName(ownerHandle, className, className.Capacity) = 0 Then
			Return False
		End If
		If className.ToString().StartsWith("WindowsForms10.Window.0.app.0", StringComparison.InvariantCulture) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' A zero hInstance loads the shared system hand cursor, and its handle is wrapped in a
	''' WinForms Cursor for the control.
	''' </summary>
	Public Shared Sub SetGoodHandCursor(ByVal c As Control)
		c.Cursor = New System.Windows.Forms.Cursor(LoadCursor(IntPtr.Zero, Cursor.Hand))
	End Sub

	'this are the structures used throughout the module
	Public Structure FlashWindowInfo
		''' <summary>
		''' Field order and types follow the native FLASHWINFO, and FlashWindowEx expects Size to
		''' hold the marshalled size.
		''' </summary>
		Public Size As Integer
		Public Handle As IntPtr
		Public Flags As FlashWindowFlag
		Public FlashCount As Integer
		''' <summary>
		''' FlashRate is in milliseconds; 0 uses the default cursor blink rate.
		''' </summary>
		Public FlashRate As Integer

		Public Sub New(ByVal hWnd As IntPtr, ByVal flags As FlashWindowFlag, ByVal flashCount As Integer, ByVal flashRate As Integer)
			' Marshal.SizeOf(Me) is safe to call before the other fields are set, because
			' structure fields start out zeroed.
			Size = System.Runtime.InteropServices.Marshal.SizeOf(Me)
			Handle = hWnd
			Me.Flags = flags
			Me.FlashCount = flashCount
			Me.FlashRate = flashRate
		End Sub
	End Structure

	''' <summary>
	''' This structure has no constructor, so set cbSize to Marshal.SizeOf of it before
	''' GetScrollBarInfo. rgstate marshals as six Integers of SystemState bits, and index 0
	''' describes the bar as a whole.
	''' </summary>
	Public Structure ScrollBarInfo
		Public cbSize As Integer
		Public rcScrollBar As Rect
		Public dxyLineButton As Integer
		Public xyThumbTop As Integer
		Public xyThumbBottom As Integer
		Public reserved As Integer
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public rgstate() As Integer
	End Structure

	Public Structure ScrollInfo
		Public cbSize As Integer
		Public fMask As ScrollInfoFlag
		Public nMin As Integer
		Public nMax As Integer
		Public nPage As Integer
		Public nPos As Integer
		Public nTrackPos As Integer

		Public Sub New(ByVal fMask As ScrollInfoFlag, ByVal nMin As Integer, ByVal nMax As Integer, ByVal nPage As Integer, ByVal nPos As Integer, ByVal nTrackPos As Integer)
			' Seven four-byte fields give a cbSize of 28.
			Me.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(Me)
			Me.fMask = fMask
			Me.nMin = nMin
			Me.nMax = nMax
			Me.nPage = nPage
			Me.nPos = nPos
			Me.nTrackPos = nTrackPos
		End Sub
	End Structure

	''' <summary>
	''' Filled by SHGetFileInfo; the two strings marshal as inline buffers of 260 and 80 characters,
	''' matching the native structure.
	''' </summary>
	Public Structure ShFileInfo
		Public hIcon As IntPtr
		Public iIcon As Int32
		Public dwAttributes As Int32
		<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
		<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
	End Structure

	''' <summary>
	''' Two Integers in the native POINT layout, with conversions to and from Drawing.Point.
	''' </summary>
	Public Structure Point
		Public X As Integer
		Public Y As Integer

		Public Sub New(ByVal x As Integer, ByVal y As Integer)
			Me.X = x
			Me.Y = y
		End Sub

		Public Sub New(ByVal point As Drawing.Point)
			Me.X = point.X
			Me.Y = point.Y
		End Sub

		Public Function ToSystemPoint() As System.Drawing.Point
			Dim result As New System.Drawing.Point(Me.X, Me.Y)
			Return result
		End Function

		Public Overrides Function ToString() As String
			Return "{X=" & X.ToString & ",Y=" & Y.ToString & "}"
		End Function
	End Structure

	''' <summary>
	''' Native RECT layout, which stores the four edges rather than a size.
	''' </summary>
	Public Structure Rect
		Public Left As Integer
		Public Top As Integer
		Public Right As Integer
		Public Bottom As Integer

		Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
			Me.Left = left
			Me.Top = top
			Me.Right = right
			Me.Bottom = bottom
		End Sub

		Public Sub New(ByVal rectangle As Drawing.Rectangle)
			Me.Left = rectangle.Left
			Me.Top = rectangle.Top
			Me.Right = rectangle.Right
			Me.Bottom = rectangle.Bottom
		End Sub

		Public Function ToRectangle() As System.Drawing.Rectangle
			' Width and height are edge differences: Left 10 and Right 30 give Width 20.
			Dim result As New System.Drawing.Rectangle(Me.Left, Me.Top, Me.Right - Me.Left, Me.Bottom - Me.Top)
			Return result
		End Function

		Public Overrides Function ToString() As String
			Return "{" & _
			   "Left=" & Left.ToString & _
			   ",Top=" & Top.ToString & _
			   ",Right=" & Right.ToString & _
			   ",Bottom=" & Bottom.ToString & _
			   "}"
		End Function
	End Structure

	''' <summary>
	''' Follows WINDOWPLACEMENT; Get and SetWindowPlacement expect length to be 44 bytes, made up of
	''' three Integers, two Points and one Rect.
	''' </summary>
	Public Structure WindowPlacement
		Public length As Integer
		Public flags As WindowPlacementFlag
		Public showCmd As ShowWindowFlag
		Public ptMinPosition As Point
		Public ptMaxPosition As Point
		Public rcNormalPosition As Rect

		Public Sub New(ByVal flags As WindowPlacementFlag, ByVal showCmd As ShowWindowFlag, ByVal ptMinPosition As Point, ByVal ptMaxPosition As Point, rcNormalPosition As Rect)
			Me.length = System.Runtime.InteropServices.Marshal.SizeOf(GetType(WindowPlacement))
			Me.flags = flags
			Me.showCmd = showCmd
			Me.ptMinPosition = ptMinPosition
			Me.ptMaxPosition = ptMaxPosition
			Me.rcNormalPosition = rcNormalPosition
		End Sub

		Public Overrides Function ToString() As String
			Return "{" & _
			   "length=" & length.ToString & _
			   ",flags=" & flags.ToString & _
			   ",showCmd=" & showCmd.ToString & _
			   ",ptMinPosition=" & ptMinPosition.ToString & _
			   ",ptMaxPosition=" & ptMaxPosition.ToString & _
			   ",rcNormalPosition=" & rcNormalPosition.ToString & _
			   "}"
		End Function
	End Structure

	''' <summary>
	''' The union follows type at its own alignment, as in the native INPUT: offset 4 in a 32-bit
	''' process and 8 in a 64-bit one. cbSize for SendInput is the marshalled size of this structure.
	''' </summary>
	Public Structure Input
		Public type As InputType
		''' <summary>
		''' In a 64-bit process the union is 32 bytes (MouseInput's five Integers, padding, and an
		''' 8-byte dwExtraInfo), so Input is 40 bytes; in a 32-bit process they are 24 and 28 bytes.
		''' </summary>
		Public union As InputUnion
	End Structure

	''' <summary>
	''' mi, ki and hi overlap as in the native INPUT union, and only the member matching type is
	''' meaningful.
	''' </summary>
	<StructLayout(LayoutKind.Explicit)> Public Structure InputUnion
		''' <summary>
		''' MouseInput is the largest member, so it sets the size of the union.
		''' </summary>
		<FieldOffset(0)> Public mi As MouseInput
		<FieldOffset(0)> Public ki As KeybdInput
		<FieldOffset(0)> Public hi As HardwareInput
	End Structure

	Public Structure KeybdInput
		''' <summary>
		''' When dwFlags includes Unicode, wVk is zero and wScan holds the character.
		''' </summary>
		Public wVk As Short
		Public wScan As Short
		Public dwFlags As KeyEvent
		Public time As Integer
		Public dwExtraInfo As IntPtr
	End Structure

	Public Structure MouseInput
		Public dx As Integer
		Public dy As Integer
		Public mouseData As Integer
		Public dwFlags As Integer
		Public time As Integer
		Public dwExtraInfo As IntPtr
	End Structure

	Public Structure HardwareInput
		Public uMsg As Integer
		Public wParamL As Short
		Public wParamH As Short
	End Structure

	Public Structure PrivateKeyBlob
		''' <summary>
		''' Fields are kept in CryptoAPI blob order, with numbers little-endian, ready for ToBuffer.
		''' </summary>
		Public PublicKeyStruc As Win32.PublicKeyStruc
		Public RSAPubKey As Win32.RSAPubKey
		Public Modulus As Byte()
		Public P As Byte()
		Public Q As Byte()
		Public DP As Byte()
		Public DQ As Byte()
		Public InverseQ As Byte()
		Public D As Byte()

		''' <summary>
		''' Builds a private key blob ("RSA2") from big-endian RSAParameters. The numbers are stored
		''' little-endian; the primes, exponents and coefficient take half the modulus length, D the
		''' full length, and shorter values are padded with zero high bytes.
		''' </summary>
		Public Sub New(ByVal rsaParameters As Security.Cryptography.RSAParameters)
			Dim exponent As Integer = 0
			' Folds the big-endian exponent bytes into an Integer: {&H01, &H00, &H01} becomes
			' 65537.
			For Each b As Byte In rsaParameters.Exponent
				exponent = (exponent << 8) Or b
			Next
			' Blob version 2 (CUR_BLOB_VERSION); the magic is "RSA2" read as a little-endian Integer.
			Me.PublicKeyStruc = New PublicKeyStruc(CryptographicKeyBlobType.PrivateKeyBlob, 2, 0, CryptographicProviderAlgorithm.RSAKeyExchange)
			' BitLength comes from the modulus byte count: a 128-byte modulus gives 1024 bits.
			Me.RSAPubKey = New RSAPubKey(&H32415352, rsaParameters.Modulus.Length * 8, exponent)
			Me.Modulus = ToLittleEndian(rsaParameters.Modulus, rsaParameters.Modulus.Length)
			' Integer halving rounds down; a 128-byte modulus gives 64-byte P, Q, DP, DQ and
			' InverseQ.
			Me.P = ToLittleEndian(rsaParameters.P, rsaParameters.Modulus.Length \ 2)
			Me.Q = ToLittleEndian(rsaParameters.Q, rsaParameters.Modulus.Length \ 2)
			Me.DP = ToLittleEndian(rsaParameters.DP, rsaParameters.Modulus.Length \ 2)
			Me.DQ = ToLittleEndian(rsaParameters.DQ, rsaParameters.Modulus.Length \ 2)
			Me.InverseQ = ToLittleEndian(rsaParameters.InverseQ, rsaParameters.Modulus.Length \ 2)
			Me.D = ToLittleEndian(rsaParameters.D, rsaParameters.Modulus.Length)
		End Sub

		''' <summary>
		''' Reads a private key blob as CryptExportKey writes it, from startIndex: the 8-byte header,
		''' the 12-byte RSAPubKey, then the numbers in blob order, sized from the bit length.
		''' </summary>
		Public Sub New(ByVal buffer() As Byte, ByVal startIndex As Integer)
			Dim index As Integer = startIndex
			Me.PublicKeyStruc = New PublicKeyStruc(buffer, index)
			index += 8
			Me.RSAPubKey = New RSAPubKey(buffer, index)
			index += 12
			' For a 1024-bit key, byteLength is 128 and halfLength is 64, so the blob spans 20 +
			' 128 + 5 × 64 + 128 = 596 bytes from startIndex; a shorter buffer makes Array.Copy
			' throw.
			Dim byteLength As Integer = Me.RSAPubKey.BitLength \ 8
			Dim halfLength As Integer = Me.RSAPubKey.BitLength \ 16
			ReDim Me.Modulus(byteLength - 1)
			Array.Copy(buffer, index, Me.Modulus, 0, byteLength)
			index += byteLength
			ReDim Me.P(halfLength - 1)
			Array.Copy(buffer, index, Me.P, 0, halfLength)
			index += halfLength
			ReDim Me.Q(halfLength - 1)
			Array.Copy(buffer, index, Me.Q, 0, halfLength)
			index += halfLength
			ReDim Me.DP(halfLength - 1)
			Array.Copy(buffer, index, Me.DP, 0, halfLength)
			index += halfLength
			ReDim Me.DQ(halfLength - 1)
			Array.Copy(buffer, index, Me.DQ, 0, halfLength)
			index += halfLength
			ReDim Me.InverseQ(halfLength - 1)
			Array.Copy(buffer, index, Me.InverseQ, 0, halfLength)
			index += halfLength
			ReDim Me.D(byteLength - 1)
			Array.Copy(buffer, index, Me.D, 0, byteLength)
		End Sub

		''' <summary>
		''' A reversed copy of a big-endian number, length bytes long with zero high bytes.
		''' </summary>
		Private Shared Function ToLittleEndian(ByVal value() As Byte, ByVal length As Integer) As Byte()
			' Reads value from its end, so the least significant byte comes first; high bytes left
			' unfilled stay zero, and a value longer than length keeps only its low bytes, so
			' {&H01, &H02} with length 4 gives {&H02, &H01, 0, 0}.
			Dim result(length - 1) As Byte
			For i As Integer = 0 To Math.Min(value.Length, length) - 1
				result(i) = value(value.Length - 1 - i)
			Next
			Return result
		End Function

		''' <summary>
		''' Concatenates the 8-byte header, the 12-byte RSAPubKey and the numbers in blob order; the
		''' size comes from the current array lengths, so replacing an array after construction
		''' changes the layout.
		''' </summary>
		Public Function ToBuffer() As Byte()
			Dim result As Byte()
			Dim index As Integer = 0

			ReDim result(System.Runtime.InteropServices.Marshal.SizeOf(Me.PublicKeyStruc) + System.Runtime.InteropServices.Marshal.SizeOf(Me.RSAPubKey) + Me.Modulus.Length + Me.P.Length + _
					 Me.Q.Length + Me.DP.Length + Me.DQ.Length + Me.InverseQ.Length + Me.D.Length - 1)
			Me.PublicKeyStruc.ToBuffer.CopyTo(result, index)
			index += System.Runtime.InteropServices.Marshal.SizeOf(Me.PublicKeyStruc)
			Me.RSAPubKey.ToBuffer.CopyTo(result, index)
			index += System.Runtime.InteropServices.Marshal.SizeOf(Me.RSAPubKey)
			Me.Modulus.CopyTo(result, index)
			index += Me.Modulus.Length
			Me.P.CopyTo(result, index)
			index += Me.P.Length
			Me.Q.CopyTo(result, index)
			index += Me.Q.Length
			Me.DP.CopyTo(result, index)
			index += Me.DP.Length
			Me.DQ.CopyTo(result, index)
			index += Me.DQ.Length
			Me.InverseQ.CopyTo(result, index)
			index += Me.InverseQ.Length
			Me.D.CopyTo(result, index)
			index += Me.D.Length

			Return result
		End Function

		''' <summary>
		''' Reverses copies of each number back to big-endian and leaves the blob arrays untouched;
		''' zero padding added by the RSAParameters constructor becomes leading zeros. Exponent is
		''' always four bytes, so 65537 comes out as {0, 1, 0, 1}.
		''' </summary>
		Public Function ToRSAParameters() As Security.Cryptography.RSAParameters
			Dim result As New Security.Cryptography.RSAParameters
			Dim exponent(3) As Byte
			Dim modulus() As Byte, d() As Byte, dp() As Byte, dq() As Byte, inverseQ() As Byte, p() As Byte, q() As Byte

			ReDim modulus(Me.Modulus.Length - 1)
			ReDim d(Me.D.Length - 1)
			ReDim dp(Me.DP.Length - 1)
			ReDim dq(Me.DQ.Length - 1)
			ReDim inverseQ(Me.InverseQ.Length - 1)
			ReDim p(Me.P.Length - 1)
			ReDim q(Me.Q.Length - 1)
			' GetBytes follows host byte order, so this reversal depends on the host, unlike the
			' blob numbers, which are always stored little-endian.
			exponent = BitConverter.GetBytes(Me.RSAPubKey.Exponent)
			If BitConverter.IsLittleEndian Then
				Array.Reverse(exponent)
			End If
			Me.Modulus.CopyTo(modulus, 0)
			Array.Reverse(modulus)
			Me.D.CopyTo(d, 0)
			Array.Reverse(d)
			Me.DP.CopyTo(dp, 0)
			Array.Reverse(dp)
			Me.DQ.CopyTo(dq, 0)
			Array.Reverse(dq)
			Me.InverseQ.CopyTo(inverseQ, 0)
			Array.Reverse(inverseQ)
			Me.P.CopyTo(p, 0)
			Array.Reverse(p)
			Me.Q.CopyTo(q, 0)
			Array.Reverse(q)

			result.Exponent = exponent
			result.Modulus = modulus
			result.D = d
			result.DP = dp
			result.DQ = dq
			result.InverseQ = inverseQ
			result.P = p
			result.Q = q

			Return result
		End Function
	End Structure

	''' <summary>
	''' Public counterpart of PrivateKeyBlob, holding only the header, the RSAPubKey and the
	''' modulus.
	''' </summary>
	Public Structure PublicKeyBlob
		Public PublicKeyStruc As Win32.PublicKeyStruc
		Public RSAPubKey As Win32.RSAPubKey
		Public Modulus As Byte()

		''' <summary>
		''' Builds a public key blob ("RSA1") from big-endian RSAParameters; the modulus is stored
		''' little-endian.
		''' </summary>
		Public Sub New(ByVal rsaParameters As Security.Cryptography.RSAParameters)
			Dim exponent As Integer = 0
			For Each b As Byte In rsaParameters.Exponent
				exponent = (exponent << 8) Or b
			Next
			' Blob version 2 (CUR_BLOB_VERSION); the magic is "RSA1" read as a little-endian Integer.
			Me.PublicKeyStruc = New PublicKeyStruc(CryptographicKeyBlobType.PublicKeyBlob, 2, 0, CryptographicProviderAlgorithm.RSAKeyExchange)
			Me.RSAPubKey = New RSAPubKey(&H31415352, rsaParameters.Modulus.Length * 8, exponent)
			' The modulus is copied before reversing, so the caller's RSAParameters.Modulus is not
			' reversed in place.
			ReDim Me.Modulus(rsaParameters.Modulus.Length - 1)
			rsaParameters.Modulus.CopyTo(Me.Modulus, 0)
			Array.Reverse(Me.Modulus)
		End Sub

		Public Function ToBuffer() As Byte()
			Dim result() As Byte
			Dim index As Integer = 0

			' 8 header bytes, 12 RSAPubKey bytes and the modulus: 148 bytes for a 1024-bit key.
			ReDim result(System.Runtime.InteropServices.Marshal.SizeOf(Me.PublicKeyStruc) + System.Runtime.InteropServices.Marshal.SizeOf(Me.RSAPubKey) + Me.Modulus.Length - 1)
			Me.PublicKeyStruc.ToBuffer.CopyTo(result, index)
			index += System.Runtime.InteropServices.Marshal.SizeOf(Me.PublicKeyStruc)
			Me.RSAPubKey.ToBuffer.CopyTo(result, index)
			index += System.Runtime.InteropServices.Marshal.SizeOf(Me.RSAPubKey)
			Me.Modulus.CopyTo(result, index)
			index += Me.Modulus.Length

			Return result
		End Function

		Public Function ToRSAParameters() As Security.Cryptography.RSAParameters
			Dim result As New Security.Cryptography.RSAParameters
			Dim exponent(3) As Byte
			Dim modulus() As Byte

			ReDim modulus(Me.Modulus.Length - 1)
			' As in PrivateKeyBlob, the exponent comes out as four big-endian bytes, including any
			' leading zeros.
			exponent = BitConverter.GetBytes(Me.RSAPubKey.Exponent)
			If BitConverter.IsLittleEndian Then
				Array.Reverse(exponent)
			End If
			Me.Modulus.CopyTo(modulus, 0)
			Array.Reverse(modulus)
			result.Exponent = exponent
			result.Modulus = modulus

			Return result
		End Function
	End Structure

	Public Structure PublicKeyStruc
		''' <summary>
		''' Marshal.SizeOf gives 8 here (two Bytes, a Short and a four-byte Algorithm), and the blob
		''' ToBuffer offsets rely on that.
		''' </summary>
		Public BlobType As Byte
		Public Version As Byte
		Public Reserved As Short
		Public Algorithm As CryptographicProviderAlgorithm

		Public Sub New(ByVal blobType As CryptographicKeyBlobType, ByVal version As Byte, ByVal reserved As Short, _
				 ByVal algorithm As CryptographicProviderAlgorithm)
			Me.BlobType = CByte(blobType)
			Me.Version = version
			Me.Reserved = reserved
			Me.Algorithm = algorithm
		End Sub

		''' <summary>
		''' Reads little-endian fields regardless of host order: on big-endian hosts the bytes are
		''' reversed before BitConverter, and the temporary arrays are zeroed afterwards.
		''' </summary>
		Public Sub New(ByVal buffer() As Byte, ByVal startIndex As Integer)
			Me.BlobType = buffer(startIndex)
			Me.Version = buffer(startIndex + 1)
			If BitConverter.IsLittleEndian Then
				Me.Reserved = BitConverter.ToInt16(buffer, startIndex + 2)
				Me.Algorithm = CType(BitConverter.ToInt32(buffer, startIndex + 4), CryptographicProviderAlgorithm)
			Else
				Dim reserved(1), algorithm(3) As Byte

				Array.Copy(buffer, startIndex + 2, reserved, 0, 2)
				Array.Copy(buffer, startIndex + 4, algorithm, 0, 4)
				Array.Reverse(reserved)
				Array.Reverse(algorithm)
				Me.Reserved = BitConverter.ToInt16(reserved, 0)
				Me.Algorithm = CType(BitConverter.ToInt32(algorithm, 0), CryptographicProviderAlgorithm)
				Array.Clear(reserved, 0, reserved.Length)
				reserved = Nothing
				Array.Clear(algorithm, 0, algorithm.Length)
				algorithm = Nothing
			End If
		End Sub

		''' <summary>
		''' Writes BlobType, Version, then Reserved at offset 2 and Algorithm at offset 4, all
		''' little-endian.
		''' </summary>
		Public Function ToBuffer() As Byte()
			Dim result As Byte()

			ReDim result(7)
			result(0) = Me.BlobType
			result(1) = Me.Version
			BitConverter.GetBytes(Me.Reserved).CopyTo(result, 2)
			BitConverter.GetBytes(CInt(Me.Algorithm)).CopyTo(result, 4)
			If Not BitConverter.IsLittleEndian Then
				Array.Reverse(result, 2, 2)
				Array.Reverse(result, 4, 4)
			End If

			Return result
		End Function
	End Structure

	Public Structure RSAPubKey
		''' <summary>
		''' Magic tells public blobs from private ones, and BitLength sets the number sizes that the
		''' blob readers use.
		''' </summary>
		Public Magic As Integer
		Public BitLength As Integer
		Public Exponent As Integer

		Public Sub New(ByVal magic As Integer, ByVal bitLength As Integer, ByVal exponent As Integer)
			Me.Magic = magic
			Me.BitLength = bitLength
			Me.Exponent = exponent
		End Sub

		''' <summary>
		''' Uses the same host-independent scheme as PublicKeyStruc's reader, with the three
		''' Integers at offsets 0, 4 and 8.
		''' </summary>
		Public Sub New(ByVal buffer() As Byte, ByVal startIndex As Integer)
			If BitConverter.IsLittleEndian Then
				Me.Magic = BitConverter.ToInt32(buffer, startIndex)
				Me.BitLength = BitConverter.ToInt32(buffer, startIndex + 4)
				Me.Exponent = BitConverter.ToInt32(buffer, startIndex + 8)
			Else
				Dim magic(3), bitlength(3), exponent(3) As Byte

				Array.Copy(buffer, startIndex, magic, 0, 4)
				Array.Copy(buffer, startIndex + 4, bitlength, 0, 4)
				Array.Copy(buffer, startIndex + 8, exponent, 0, 4)
				Array.Reverse(magic)
				Array.Reverse(bitlength)
				Array.Reverse(exponent)
				Me.Magic = BitConverter.ToInt32(magic, 0)
				Me.BitLength = BitConverter.ToInt32(bitlength, 0)
				Me.Exponent = BitConverter.ToInt32(exponent, 0)
				Array.Clear(magic, 0, magic.Length)
				magic = Nothing
				Array.Clear(bitlength, 0, bitlength.Length)
				bitlength = Nothing
				Array.Clear(exponent, 0, exponent.Length)
				exponent = Nothing
			End If
		End Sub

		''' <summary>
		''' Writes 12 bytes, little-endian, at the same offsets the buffer constructor reads.
		''' </summary>
		Public Function ToBuffer() As Byte()
			Dim result(11) As Byte

			BitConverter.GetBytes(Me.Magic).CopyTo(result, 0)
			BitConverter.GetBytes(Me.BitLength).CopyTo(result, 4)
			BitConverter.GetBytes(Me.Exponent).CopyTo(result, 8)
			If Not BitConverter.IsLittleEndian Then
				Array.Reverse(result, 0, 4)
				Array.Reverse(result, 4, 4)
				Array.Reverse(result, 8, 4)
			End If

			Return result
		End Function
	End Structure
End Class
