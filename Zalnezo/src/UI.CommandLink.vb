' Builds pieces of the user interface: the tray icon's menu handlers, a command-link button, a
' notifier for passwords due to expire, a flat menu renderer and the comparers that order vault
' files and list items. The clipboard handlers read a password item from the clicked menu item's
' Tag and copy a field only after Marshal.Security.CheckKeys passes, all under a lock on
' CurrentUser. The restore, exit and session-ending handlers go through
' File.FileOperations.AskSave, and a False result stops the action. CommandLink uses the native
' command-link style on Vista or later and draws itself on older systems, so Note and ShieldIcon
' keep their values differently on each path. ExpiredPasswordsNotification keeps one shared form,
' and most of its members do nothing until StartService has created it. The TreeNode comparers
' hand each node's Tag to ListItemComparer.Compare, which puts vault files ahead of list items and
' sorts groups apart from entries.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Zalnezo.Users

Partial Public Class UI
    Partial Public Class SystemTrayIcon

        ''' <summary>
        ''' Copies the Custom3 field of the password stored in the clicked item's Tag; the Custom4
        ''' and Comments handlers below follow the same steps, so a change to the checks here should
        ''' be made in all three.
        ''' </summary>
        Private Sub itmCopyCustom3Field_Click(sender As Object, e As EventArgs)
            ' Menu items whose Tag is Nothing or not a password item do nothing, so the casts
            ' below cannot fail.
            If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso _
               TypeOf CType(sender, ToolStripMenuItem).Tag is List.ListItem.Password Then
                ' Holding the lock on CurrentUser keeps the key check and the copy together, so
                ' another thread using the same user object cannot run between them.
                SyncLock CurrentUser
                    ' A False result from CheckKeys skips the copy without any message.
                    If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then _
                       Marshal.Clipboard.CopyPasswordField(CType(CType(sender, ToolStripMenuItem).Tag, List.ListItem.Password), _
                                                           Marshal.Clipboard.PasswordFields.Custom3, CurrentUser)
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Same checks and lock as the Custom3 handler, but copies the Custom4 field.
        ''' </summary>
        Private Sub itmCopyCustom4Field_Click(sender As Object, e As EventArgs)
            If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso _
               TypeOf CType(sender, ToolStripMenuItem).Tag is List.ListItem.Password Then
                SyncLock CurrentUser
                    If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then _
                       Marshal.Clipboard.CopyPasswordField(CType(CType(sender, ToolStripMenuItem).Tag, List.ListItem.Password), _
                                                           Marshal.Clipboard.PasswordFields.Custom4, CurrentUser)
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Same checks and lock as the Custom3 handler, but copies the Comments field.
        ''' </summary>
        Private Sub itmCopyCommentsField_Click(sender As Object, e As EventArgs)
            If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso _
               TypeOf CType(sender, ToolStripMenuItem).Tag is List.ListItem.Password Then
                SyncLock CurrentUser
                    If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then _
                       Marshal.Clipboard.CopyPasswordField(CType(CType(sender, ToolStripMenuItem).Tag, List.ListItem.Password), _
                                                           Marshal.Clipboard.PasswordFields.Comments, CurrentUser)
                End SyncLock
            End If
        End Sub

        Private Sub itmWipeKeyIV_Click(sender As Object, e As EventArgs)
            ' When no user is loaded there is nothing to wipe, so the click is ignored.
            If CurrentUser IsNot Nothing Then _
               Marshal.Security.WipeKeyIV(CurrentUser)
        End Sub
        
        Private Sub itmClearClipboard_Click(sender As Object, e As EventArgs)
            ' Runs with or without a loaded user, because it only clears the clipboard.
            Marshal.Clipboard.Clear()
        End Sub

        Private Sub itmRestore_Click(sender As Object, e As EventArgs)
            ' The menu and the double-click handler are removed before any prompt, so a second
            ' restore cannot start while authentication is still pending.
            Dim Temp As ContextMenuStrip = Icon.ContextMenuStrip
            Icon.ContextMenuStrip = Nothing
            RemoveHandler Icon.DoubleClick, AddressOf itmRestore_Click
            ' Authentication is asked for only when a user is loaded and that user requires it on
            ' restore; otherwise the main form opens directly.
            If CurrentUser IsNot Nothing AndAlso CurrentUser.RequireAuthenticationRestore Then
                If Not Marshal.Security.CheckKeys(CurrentUser, Nothing, _
                                                  True) Then
                    ' When the check fails, the menu and double-click handler are put back so the
                    ' tray icon still works, and no form is shown.
                    Icon.ContextMenuStrip = Temp
                    AddHandler Icon.DoubleClick, AddressOf itmRestore_Click
                    Exit Sub
                End If
            End If
            ' Each successful restore creates a new frmMain instead of reusing an earlier one.
            Dim MainForm As New frmMain
            MainForm.Show()
            Me.Hide()
        End Sub

        Private Sub itmExit_Click(sender As Object, e As EventArgs)
            ' Saving, closing files and clearing the user happen only when LoadedContexts is
            ' exactly 1; with any other count the icon is just hidden.
            If LoadedContexts = 1 Then
                ' A False result from AskSave cancels the whole exit, and the icon stays visible.
                If Not File.FileOperations.AskSave(Nothing) Then _
                   Exit Sub
                ' Files are closed before CurrentUser is cleared, so closing still has the user
                ' available.
                File.FileOperations.CloseAll()
                CurrentUser = Nothing
            End If
            Me.Hide()
        End Sub

        Private Sub ApplicationExitHandler(sender As Object, e As EventArgs)
            ' An ordinary application exit cannot be cancelled here, so the AskSave result is
            ' ignored.
            File.FileOperations.AskSave(Nothing)
        End Sub

        Private Sub ApplicationExitHandler(sender As Object, e As SessionEndingEventArgs)
            ' SessionEnding stays True while the save prompt runs, so other code can tell that the
            ' prompt comes from a logoff or shutdown.
            SessionEnding = True
            If File.FileOperations.AskSave(Nothing) Then _
               Me.Hide() Else _
               e.Cancel = true
            ' When the user cancels, the flag goes back to False so a later ordinary exit does not
            ' look like a session ending.
            If e.Cancel Then SessionEnding = False
        End Sub

    End Class

    ''' <summary>
    ''' A button that looks like a command link, with a bold title, a smaller note and an arrow or
    ''' shield icon; on Vista or later Windows draws it, and on older systems OnPaint does.
    ''' </summary>
    Public Class CommandLink
        Inherits Button

        ''' <summary>
        ''' Set by the mouse enter and leave handlers; OnPaint combines it with Capture to choose
        ''' between the hover, pressed and plain looks.
        ''' </summary>
        Private MouseContained As Boolean
        ''' <summary>
        ''' Holds the note only on systems before Vista; on Vista or later the note is stored in the
        ''' native control.
        ''' </summary>
        Private m_Note As String
        ''' <summary>
        ''' Kept on every system, because the getter and the older-system painting both read it.
        ''' </summary>
        Private m_ShieldIcon As Boolean
        ''' <summary>
        ''' Starts at 1 by 1, so before any scaling the Note setter uses the unscaled heights of 45
        ''' and 75.
        ''' </summary>
        Private CurrentScaleFactor As SizeF = New SizeF(1, 1)

        ''' <summary>
        ''' Keeps the total scale applied so far, which the Note setter uses for the height.
        ''' </summary>
        Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
            MyBase.ScaleControl(factor, specified)
            ' Factors multiply, so a scaling by 1.25 and then by 1.2 leaves a total height factor
            ' of 1.5.
            CurrentScaleFactor = New SizeF(CurrentScaleFactor.Width * factor.Width, CurrentScaleFactor.Height * factor.Height)
        End Sub

        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                ' The height of 45 matches the height the Note setter picks for an empty note.
                Return New Size(300, 45)
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
            ' On Vista or later the native command-link style draws the control, so the base
            ' painting is enough.
            If Version.OperatingSystem.IsWindowsVistaOrGreater Then
                MyBase.OnPaint(pevent)
            Else
                ' Only the background is painted by the base class; the frame, text and icon are
                ' drawn below.
                MyBase.OnPaintBackground(pevent)
                ' Builds a rounded-rectangle outline from four lines and four corner arcs 5 pixels
                ' across, inset by one pixel so the right and bottom edges stay inside the client
                ' area.
                Using Frame As New Drawing2D.GraphicsPath
                    Dim Curve As Integer = 5
                    Frame.AddLine(Curve, 0, Width - 1 - Curve, 0) ' Top line
                    Frame.AddArc(Width - 1 - Curve, 0, Curve, Curve, 270, 90) ' Top right corner
                    Frame.AddLine(Width - 1, Curve, Width - 1, Height - 1 - Curve) ' Right line
                    Frame.AddArc(Width - 1 - Curve, Height - 1 - Curve, Curve, Curve, 0, 90) ' Bottom right corner
                    Frame.AddLine(Curve, Height - 1, Width - 1 - Curve, Height - 1) ' Bottom line
                    Frame.AddArc(0, Height - 1 - Curve, Curve, Curve, 90, 90) ' Bottom left corner
                    Frame.AddLine(0, Curve, 0, Height - 1 - Curve) ' Left line
                    Frame.AddArc(0, 0, Curve, Curve, 180, 90) ' Top left corner
                    Frame.CloseFigure()
                    If ContainsFocus Then
                        Using FocusPen As New Pen(SystemColors.ControlLight)
                            FocusPen.Width = 1
                            pevent.Graphics.DrawPath(FocusPen, Frame)
                        End Using
                    End If
                    ' Xor is True when exactly one of the two is set, which covers hovering
                    ' without pressing and holding the button pressed after the pointer has left;
                    ' both cases get the raised light gradient.
                    If (Me.Capture Xor MouseContained) = True Then
                        Using OutlinePen As New Pen(SystemColors.ControlDark)
                            OutlinePen.Width = 1
                            Using GradientBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Width - 1, Height - 1), SystemColors.Window, SystemColors.Control, Drawing2D.LinearGradientMode.Vertical)
                                pevent.Graphics.FillPath(GradientBrush, Frame)
                                pevent.Graphics.DrawPath(OutlinePen, Frame)
                            End Using
                        End Using
                    ElseIf Me.Capture AndAlso MouseContained Then
                        Using OutlinePen As New Pen(SystemColors.ControlDarkDark)
                            OutlinePen.Width = 1
                            Using GradientBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Width - 1, Height - 1), SystemColors.ControlDark, SystemColors.Control, Drawing2D.LinearGradientMode.Vertical)
                                Dim ColorBlend As New Drawing2D.ColorBlend
                                ColorBlend.Colors = {SystemColors.ControlDark, SystemColors.Control, SystemColors.Control}
                                ' The dark band fades out over the top 7 pixels whatever the
                                ' height; with a height of 45 the middle stop sits at 7 / 45,
                                ' about 0.156.
                                ColorBlend.Positions = {0, CSng(7 / Height), 1}
                                GradientBrush.InterpolationColors = ColorBlend
                                pevent.Graphics.FillPath(GradientBrush, Frame)
                                pevent.Graphics.DrawPath(OutlinePen, Frame)
                            End Using
                        End Using
                    End If

                    ' The dotted focus rectangle is inset 3 pixels from each edge and appears only
                    ' when focus cues are turned on.
                    If ShowFocusCues AndAlso Focused Then ControlPaint.DrawFocusRectangle(pevent.Graphics, New Rectangle(3, 3, Width - 6, Height - 6))
                    Dim Flags As TextFormatFlags
                    ' HidePrefix stops an ampersand in the text from showing as an underline while
                    ' keyboard cues are hidden.
                    If Not ShowKeyboardCues Then Flags = Flags Or TextFormatFlags.HidePrefix
                    Flags = Flags Or TextFormatFlags.WordBreak

                    Using BoldFont As Font = Fonts.MakeBold(Font)
                        ' Measuring with a height of 1 and WordBreak fixes the wrap width and lets
                        ' the height grow with the number of lines; a 300-pixel-wide button wraps
                        ' text at 253 pixels.
                        Dim Title As Size = TextRenderer.MeasureText(Text, BoldFont, New Size(Width - 47, 1), Flags)
                        Dim Description As Size = TextRenderer.MeasureText(Note, Font, New Size(Width - 47, 1), Flags)
                        ' The title starts at x = 42, to the right of the 16-pixel icon drawn at x
                        ' = 17.
                        TextRenderer.DrawText(pevent.Graphics, Text, BoldFont, New Rectangle(New Point(42, 10), Title), _
                                            ForeColor, Flags)
                        ' The note starts at Title.Height + 15, which leaves a 5-pixel gap below
                        ' the title that begins at y = 10.
                        TextRenderer.DrawText(pevent.Graphics, Note, Font, New Rectangle(New Point(42, Title.Height + 15), Description), _
                                              ForeColor, Flags)
                    End Using

                    ' The property's value decides which icon is drawn; the local ShieldIcon
                    ' inside the Using block is the system shield icon resized to 16 by 16.
                    If ShieldIcon Then
                        Using ShieldIcon As New Icon(SystemIcons.Shield, 16, 16)
                            pevent.Graphics.DrawIcon(ShieldIcon, 17, 10)
                        End Using
                    Else
                        Using ArrowIcon As New Icon(My.Resources.command_link_arrow, _
                                                    16, _
                                                    16)
                            pevent.Graphics.DrawIcon(ArrowIcon, 17, 10)
                        End Using
                    End If

                End Using
            End If
        End Sub

        Private Sub CommandLink_MouseEnter(sender As Object, e As EventArgs)
            ' Hover state matters only for the drawn look on older systems; Invalidate makes
            ' OnPaint run again with the new value.
            If Not Version.OperatingSystem.IsWindowsVistaOrGreater Then
                MouseContained = True
                Me.Invalidate()
            End If
        End Sub

        Private Sub CommandLink_MouseLeave(sender As Object, e As EventArgs)
            If Not Version.OperatingSystem.IsWindowsVistaOrGreater Then
                MouseContained = False
                Me.Invalidate()
            End If
        End Sub

        Protected Friend Property Note As String
            Get
                ' On Vista or later the note is read back from the native control instead of the
                ' field.
                If Version.OperatingSystem.IsWindowsVistaOrGreater Then
                    Dim Length As Integer = Win32.SendMessage(Me.Handle, Win32.Messages.GetNoteLength, 0, 0)
                    ' One extra character leaves room for the terminating null, so the returned
                    ' text is not cut short.
                    Length += 1
                    Dim Buffer As New System.Text.StringBuilder(Length)
                    Win32.SendMessage(Me.Handle, Win32.Messages.GetNote, Length, Buffer)
                    Return Buffer.ToString
                Else
                    Return m_Note
                End If
            End Get
            Set(value As String)
                ' The note goes to the native control on Vista or later and into m_Note otherwise,
                ' so the getter reads from the same place.
                If Version.OperatingSystem.IsWindowsVistaOrGreater Then _
                  Win32.SendMessage(Me.Handle, Win32.Messages.SetNote, 0, value) Else _
                  m_Note = value
                ' In Visual Basic Nothing compares equal to String.Empty, so Nothing also gives
                ' the short height. At a total scale of 1.25, an empty note gives CInt(56.25) = 56
                ' and any other note gives CInt(93.75) = 94.
                If value = String.Empty Then
                    Me.Height = CInt(45 * CurrentScaleFactor.Height)
                Else
                    Me.Height = CInt(75 * CurrentScaleFactor.Height)
                End If
            End Set
        End Property

        Protected Friend Property ShieldIcon As Boolean
            Get
                Return m_ShieldIcon
            End Get
            Set(value As Boolean)
                If Version.OperatingSystem.IsWindowsVistaOrGreater Then _
                    Win32.SendMessage(Me.Handle, Win32.Messages.SetShield, 0, CInt(value))
                ' The field is set on every system, so the getter never asks the native control.
                m_ShieldIcon = value
            End Set
        End Property

        Protected Overrides ReadOnly Property CreateParams As CreateParams
            Get
                Dim Params As CreateParams = MyBase.CreateParams
                ' The command-link style is added only on Vista or later; older systems keep a
                ' normal button that OnPaint draws.
                If Version.OperatingSystem.IsWindowsVistaOrGreater Then _
                   Params.Style = Params.Style Or 14 ' BS_COMMANDLINK
                Return Params
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Carries the title, note and shield choice for one command link as a single value.
    ''' </summary>
    Public Structure CommandLinkParams

        Public Title As String
        Public Note As String
        Public ShieldIcon As Boolean

        Public Sub New(ByVal title As String, ByVal note As String, ByVal shieldIcon As Boolean)
            Me.Title = title
            Me.Note = note
            Me.ShieldIcon = shieldIcon
        End Sub

        Public Sub New(ByVal title As String, ByVal note As String)
            Me.Title = title
            Me.Note = note
            ' The two-argument form leaves out the shield.
            Me.ShieldIcon = false
        End Sub

    End Structure

    ''' <summary>
    ''' Shows a window listing passwords whose expiration reminder is due, using one shared form
    ''' that refreshes on its own timer and can be owned by a registered main window.
    ''' </summary>
    Public Class ExpiredPasswordsNotification

        ''' <summary>
        ''' Nothing until StartService runs and again after the form has closed; every other member
        ''' tests it before use.
        ''' </summary>
        Private Shared WithEvents frmExpiredPasswords As frmExpiredPasswords
        ''' <summary>
        ''' Declared WithEvents so OwnerFontChanged can follow the owner's FontChanged event.
        ''' </summary>
        Private Shared WithEvents frmOwner As Form

        Public Shared Sub StartService()
            ' Call this before the timer or window methods, which do nothing while the form is
            ' Nothing.
            frmExpiredPasswords = New frmExpiredPasswords
            StartTimer()
        End Sub

        Public Shared Sub StopService()
            ' The timer is stopped before the form is disposed, so no refresh tick arrives on a
            ' disposed form.
            StopTimer()
            If frmExpiredPasswords IsNot Nothing Then frmExpiredPasswords.Dispose()
        End Sub

        Public Shared Sub StartTimer()
            If frmExpiredPasswords IsNot Nothing Then
                frmExpiredPasswords.tmrRefresh.Start()
            End If
        End Sub

        Public Shared Sub StopTimer()
            If frmExpiredPasswords IsNot Nothing Then
                frmExpiredPasswords.tmrRefresh.Stop()
            End If
        End Sub

        Private Shared Sub CheckExpiredPasswords(ByVal state As Object)
            ' Stops at the first file that holds a due password, so the window is shown at most
            ' once per check.
            For Each FileReference As File.VaultFile In File.Files
                If CheckExpiredPasswordsIterateChildren(FileReference.Items) Then
                    ShowWindow()
                    Exit Sub
                End If
            Next FileReference
        End Sub

        Private Shared Function CheckExpiredPasswordsIterateChildren(ByVal groupParent As List.ListItem.Group) As Boolean
            ' Walks the group depth first and goes into subgroups; the first due password ends the
            ' search in every enclosing call.
            For Each Item As List.ListItem In groupParent.Items
                If TypeOf Item Is List.ListItem.Password Then
                    Dim Password As List.ListItem.Password = CType(Item, List.ListItem.Password)
                    ' A password is skipped when no user is loaded or when its default property,
                    ' indexed by the current user, returns False.
                    If CurrentUser IsNot Nothing AndAlso Password(CurrentUser) Then
                        If Password.PasswordExpirationEnabled Then
                            ' PasswordExpirationDate is read as a tick count. With a reminder of 7
                            ' days, a password expiring in 5 days is due, since today + 7 falls on
                            ' or after that date, but one expiring in 10 days is not.
                            If Date.Today.AddDays(Password.PasswordExpirationReminder).CompareTo( _
                                                      New Date(Password.PasswordExpirationDate)) >= 0 Then
                                Return True
                            End If
                        End If
                    End If
                ElseIf TypeOf Item Is List.ListItem.Group Then
                    If CheckExpiredPasswordsIterateChildren(CType(Item, List.ListItem.Group)) Then _
                       Return True
                End If
            Next Item
            Return False
        End Function

        Public Shared Function RegisterOwnerWindow(ByVal window As Form) As Boolean
            ' The first registered window wins; later calls return False and leave the owner
            ' unchanged until it is unregistered.
            If frmOwner Is Nothing Then
                frmOwner = window
                If frmExpiredPasswords IsNot Nothing Then _
                   frmExpiredPasswords.Owner = window
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function UnregisterOwnerWindow(ByVal window As Form) As Boolean
            ' Only the window that is registered now can unregister itself; for any other window,
            ' or when none is registered, the call returns False.
            If frmOwner IsNot Nothing AndAlso _
               frmOwner.Equals(window) Then
                If frmExpiredPasswords IsNot Nothing Then _
                   frmExpiredPasswords.Owner = Nothing
                frmOwner = Nothing
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Sub ShowWindow()
            If frmExpiredPasswords IsNot Nothing Then
                ' The list is rebuilt before the form is shown, so it matches the current files
                ' and user.
                frmExpiredPasswords.RefreshExpiredPasswords()
                ' The window appears in the taskbar only while it is visible.
                frmExpiredPasswords.ShowInTaskbar = True
                frmExpiredPasswords.Show()
                frmExpiredPasswords.Activate()
            End If
        End Sub

        Public Shared Sub HideWindow()
            If frmExpiredPasswords IsNot Nothing Then
                frmExpiredPasswords.ShowInTaskbar = False
                frmExpiredPasswords.Hide()
            End If
        End Sub

        Private Shared Sub OwnerFontChanged(sender As Object, e As EventArgs) Handles frmOwner.FontChanged
            ' Keeps the notification window's font in line with its owner's font.
            If frmExpiredPasswords IsNot Nothing Then
                frmExpiredPasswords.UpdateFont()
            End If
        End Sub

        Private Shared Sub WindowClosingEventHandler(sender As Object, e As FormClosingEventArgs) Handles frmExpiredPasswords.FormClosing
            ' A user close becomes a hide, so the form and its timer stay alive for the next
            ' check; other close reasons let the form close.
            If e.CloseReason = CloseReason.UserClosing Then
                HideWindow()
                e.Cancel = True
            End If
        End Sub

        Private Shared Sub WindowClosedEventHandler(sender As Object, e As FormClosedEventArgs) Handles frmExpiredPasswords.FormClosed
            ' Once the form has really closed, the shared reference is cleared, so later calls do
            ' nothing until StartService creates a new form.
            frmExpiredPasswords = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' Menu and tool strip renderer using the custom color table below, with square corners and
    ''' system colors.
    ''' </summary>
    Public Class ZalnezoToolStripRenderer
        Inherits ToolStripProfessionalRenderer

        Private Const CheckSize As Integer = 7

        Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
            MyBase.OnRenderMenuItemBackground(e)
        End Sub

        Public Sub New()
            MyBase.New(New ZalnezoColorTable)
            Me.RoundedEdges = False
            ' UseSystemColors makes the table return system colors instead of its own.
            Me.ColorTable.UseSystemColors = True
        End Sub

    End Class

    Public Class ZalnezoColorTable
        Inherits ProfessionalColorTable

        ''' <summary>
        ''' Returning the start color makes the menu strip gradient a single flat color.
        ''' </summary>
        Public Overrides ReadOnly Property MenuStripGradientEnd As System.Drawing.Color
            Get
                Return MyBase.MenuStripGradientBegin
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    Partial Public Class Sorting
        Partial Public Class Comparers

            Public Class ListItemComparer

                ''' <summary>Returns a signed integer value indicating whether the value of one Zalnezo.List.ListItem object is less than, equal to, or greater than the value of a second Zalnezo.List.ListItem object when compared to a specified sort order.</summary>
                ''' <returns>-1 if <paramref name="x"/> is less than <paramref name="y"/>; 0 if <paramref name="x"/> is equal to <paramref name="y"/>; 1 if <paramref name="x"/> is greater than <paramref name="y"/>.</returns>
                ''' <param name="x">A Zalnezo.List.ListItem object to compare.</param>
                ''' <param name="y">A Zalnezo.List.ListItem object to compare.</param>
                ''' <param name="sortKey">Represents the sort order of <paramref name="x"/> and <paramref name="y"/>.</param>
                ''' <exception cref="System.ArgumentException">The value of <paramref name="x"/> or <paramref name="y"/> is not an instance of the Zalnezo.List.ListItem class.</exception>
                Public Overloads Shared Function Compare(ByVal x As Object, ByVal y As Object, ByVal sortKey As SortKey) As Integer

                    ' A Nothing argument also fails this test, because TypeOf on Nothing is always
                    ' False.
                    If TypeOf x IsNot File.VaultFile AndAlso _
                       TypeOf x IsNot List.ListItem Then _
                       Throw New ArgumentException(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly).GetString("ListItemComparerInvalidArgumentTypeMessage"), _
                                                   "x")
                    If TypeOf y IsNot Zalnezo.File.VaultFile AndAlso _
                       TypeOf y IsNot List.ListItem Then _
                       Throw New ArgumentException(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly).GetString("ListItemComparerInvalidArgumentTypeMessage"), _
                                                   "y")
                    ' The six sort keys reduce to a field to compare on here and a direction in
                    ' the next Select; for example, DateCreatedDescending gives DateCreated with
                    ' Descending.
                    Dim Key As SortKeys
                    Select Case sortKey
                        Case Sorting.SortKey.DescriptionAscending, Sorting.SortKey.DescriptionDescending
                            Key = SortKeys.Description
                        Case Sorting.SortKey.DateCreatedAscending, Sorting.SortKey.DateCreatedDescending
                            Key = SortKeys.DateCreated
                        Case Sorting.SortKey.DateModifiedAscending, Sorting.SortKey.DateModifiedDescending
                            Key = SortKeys.DateModified
                    End Select
                    Dim SortDirection As SortDirections
                    Select Case sortKey
                        Case Sorting.SortKey.DescriptionAscending, Sorting.SortKey.DateCreatedAscending, Sorting.SortKey.DateModifiedAscending
                            SortDirection = SortDirections.Ascending
                        Case Sorting.SortKey.DescriptionDescending, Sorting.SortKey.DateCreatedDescending, Sorting.SortKey.DateModifiedDescending
                            SortDirection = SortDirections.Descending
                    End Select
                    If x Is Nothing AndAlso y Is Nothing Then Return 0
                    If x Is Nothing Then Return -1
                    If y Is Nothing Then Return 1
                    ' Two vault files keep their order in File.Files whatever the sort key; for
                    ' example, indexes 0 and 2 give -1.
                    If TypeOf x Is File.VaultFile AndAlso _
                       TypeOf y Is File.VaultFile Then Return Collections.Comparer.Default.Compare(File.Files.IndexOf(CType(x, File.VaultFile)), _
                                                                                                   File.Files.IndexOf(CType(y, File.VaultFile)))
                    ' A vault file always comes before a list item, in both directions.
                    If TypeOf x Is File.VaultFile AndAlso _
                       TypeOf y IsNot File.VaultFile Then Return -1
                    If TypeOf x IsNot File.VaultFile AndAlso _
                       TypeOf y Is File.VaultFile Then Return 1
                    ' Groups compare by Description without regard to case; swapping the operands
                    ' reverses the order for descending.
                    If TypeOf x Is List.ListItem.Group AndAlso _
                       TypeOf y Is List.ListItem.Group Then
                        Select Case SortDirection
                            Case SortDirections.Ascending
                                Return Collections.CaseInsensitiveComparer.Default.Compare(CType(x, List.ListItem.Group).Description, _
                                                                                        CType(y, List.ListItem.Group).Description)
                            Case SortDirections.Descending
                                Return Collections.CaseInsensitiveComparer.Default.Compare(CType(y, List.ListItem.Group).Description, _
                                                                                        CType(x, List.ListItem.Group).Description)
                        End Select
                    End If
                    ' Ascending puts groups after other items, and descending puts them first.
                    If TypeOf x Is List.ListItem.Group AndAlso _
                       TypeOf y IsNot List.ListItem.Group Then
                        Select Case SortDirection
                            Case SortDirections.Ascending
                                Return 1
                            Case SortDirections.Descending
                                Return -1
                        End Select
                    End If
                    If TypeOf x IsNot List.ListItem.Group AndAlso _
                       TypeOf y Is List.ListItem.Group Then
                        Select Case SortDirection
                            Case SortDirections.Ascending
                                Return -1
                            Case SortDirections.Descending
                                Return 1
                        End Select
                    End If
                    ' Only non-group list items reach this point, and Key decides which field to
                    ' compare.
                    Select Case Key
                        Case SortKeys.Description
                            ' Only password and identity items supply a description; any other
                            ' item type compares as an empty string.
                            Dim LhsDescription As String = String.Empty, RhsDescription As String = String.Empty
                            If TypeOf x Is List.ListItem.Password Then
                                LhsDescription = CType(x, List.ListItem.Password).DescriptionCached
                            ElseIf TypeOf x Is List.ListItem.Identity Then
                                LhsDescription = CType(x, List.ListItem.Identity).DescriptionCached
                            End If
                            If TypeOf y Is List.ListItem.Password Then
                                RhsDescription = CType(y, List.ListItem.Password).DescriptionCached
                            ElseIf TypeOf y Is List.ListItem.Identity Then
                                RhsDescription = CType(y, List.ListItem.Identity).DescriptionCached
                            End If
                            Select Case SortDirection
                                Case SortDirections.Ascending
                                    Return Collections.CaseInsensitiveComparer.Default.Compare(LhsDescription, RhsDescription)
                                Case SortDirections.Descending
                                    Return Collections.CaseInsensitiveComparer.Default.Compare(RhsDescription, LhsDescription)
                            End Select
                        Case SortKeys.DateCreated
                            ' Item types other than password and identity compare as date 0. For
                            ' example, with DateCreatedDescending, creation dates of 100 for x and
                            ' 200 for y give Compare(200, 100) = 1, so x sorts after y.
                            Dim LhsDateCreated As Int64, RhsDateCreated As Int64
                            If TypeOf x Is List.ListItem.Password Then
                                LhsDateCreated = CType(x, List.ListItem.Password).DateCreated
                            ElseIf TypeOf x Is List.ListItem.Identity Then
                                LhsDateCreated = CType(x, List.ListItem.Identity).DateCreated
                            End If
                            If TypeOf y Is List.ListItem.Password Then
                                RhsDateCreated = CType(y, List.ListItem.Password).DateCreated
                            ElseIf TypeOf y Is List.ListItem.Identity Then
                                RhsDateCreated = CType(y, List.ListItem.Identity).DateCreated
                            End If
                            Select Case SortDirection
                                Case SortDirections.Ascending
                                    Return Collections.Comparer.Default.Compare(LhsDateCreated, RhsDateCreated)
                                Case SortDirections.Descending
                                    Return Collections.Comparer.Default.Compare(RhsDateCreated, LhsDateCreated)
                            End Select
                        Case SortKeys.DateModified
                            Dim LhsDateModified As Int64, RhsDateModified As Int64
                            If TypeOf x Is List.ListItem.Password Then
                                LhsDateModified = CType(x, List.ListItem.Password).DateLastModified
                            ElseIf TypeOf x Is List.ListItem.Identity Then
                                LhsDateModified = CType(x, List.ListItem.Identity).DateLastModified
                            End If
                            If TypeOf y Is List.ListItem.Password Then
                                RhsDateModified = CType(y, List.ListItem.Password).DateLastModified
                            ElseIf TypeOf y Is List.ListItem.Identity Then
                                RhsDateModified = CType(y, List.ListItem.Identity).DateLastModified
                            End If
                            Select Case SortDirection
                                Case SortDirections.Ascending
                                    Return Collections.Comparer.Default.Compare(LhsDateModified, RhsDateModified)
                                Case SortDirections.Descending
                                    Return Collections.Comparer.Default.Compare(RhsDateModified, LhsDateModified)
                            End Select
                    End Select
                    ' Reached when Key or SortDirection matched no case above, and the two items
                    ' are then treated as equal.
                    Return 0
                End Function

            End Class

            ''' <summary>Defines a method for <see cref="TreeNode"/> objects to be sorted.</summary>
            Public Class TreeNodeDescriptionAscendingComparer
                Implements IComparer

                ''' <summary>Returns a signed integer value indicating whether the value of one <see cref="TreeNode"/> object is less than, equal to, or greater than the value of a second <see cref="TreeNode"/> object when compared to their <see cref="List.ListItem.Description"/> properties.</summary>
                ''' <returns>-1 if <paramref name="x"/>'s Tag is less than <paramref name="y"/>'s Tag; 0 if <paramref name="x"/>'s Tag is equal to <paramref name="y"/>'s Tag; 1 if <paramref name="x"/>'s Tag is greater than <paramref name="y"/>'s Tag.</returns>
                ''' <exception cref="ArgumentException"><paramref name="x"/> or <paramref name="y"/> are not instances of the <see cref="TreeNode"/> class.</exception>
                ''' <param name="x">A <see cref="TreeNode"/> object to compare.</param>
                ''' <param name="y">A <see cref="TreeNode"/> object to compare.</param>
                Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
                    ' Each argument must be a TreeNode; its Tag is then checked by
                    ' ListItemComparer.Compare, which throws for Tags it does not accept.
                    If TypeOf x IsNot TreeNode Then Throw New ArgumentException
                    If TypeOf y IsNot TreeNode Then Throw New ArgumentException
                    ' The TreeNode comparers sort by the nodes' Tag values, so every node's Tag
                    ' must be a File.VaultFile or a List.ListItem.
                    Return ListItemComparer.Compare(CType(x, TreeNode).Tag, CType(y, TreeNode).Tag, SortKey.DescriptionAscending)
                End Function

            End Class

            ''' <summary>Defines a method for <see cref="TreeNode"/> objects to be sorted.</summary>
            Public Class TreeNodeDescriptionDescendingComparer
                Implements IComparer

                ''' <summary>Returns a signed integer value indicating whether the value of one <see cref="TreeNode"/> object is less than, equal to, or greater than the value of a second <see cref="TreeNode"/> object when compared to their <see cref="List.ListItem.Description"/> properties.</summary>
                ''' <returns>-1 if <paramref name="x"/>'s Tag is less than <paramref name="y"/>'s Tag; 0 if <paramref name="x"/>'s Tag is equal to <paramref name="y"/>'s Tag; 1 if <paramref name="x"/>'s Tag is greater than <paramref name="y"/>'s Tag.</returns>
                ''' <exception cref="ArgumentException"><paramref name="x"/> or <paramref name="y"/> are not instances of the <see cref="TreeNode"/> class.</exception>
                ''' <param name="x">A <see cref="TreeNode"/> object to compare.</param>
                ''' <param name="y">A <see cref="TreeNode"/> object to compare.</param>
                Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
                    If TypeOf x IsNot TreeNode Then Throw New ArgumentException
                    If TypeOf y IsNot TreeNode Then Throw New ArgumentException
                    ' Same as the ascending comparer, but passes DescriptionDescending, which also
                    ' puts groups before entries.
                    Return ListItemComparer.Compare(CType(x, TreeNode).Tag, CType(y, TreeNode).Tag, SortKey.DescriptionDescending)
                End Function

            End Class

            ''' <summary>Defines a method for <see cref="TreeNode"/> objects to be sorted.</summary>
            Partial Public Class TreeNodeDateCreatedAscendingComparer
                Implements IComparer

            End Class

        End Class
    End Class
End Class
