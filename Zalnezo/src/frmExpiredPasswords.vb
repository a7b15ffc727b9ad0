' Lists every password in the open vault files whose expiration date falls within its reminder
' window for the logged-on user, and brings the window up when there are any.
' RefreshExpiredPasswords rebuilds the list view and its image list from scratch by walking each
' file's group tree recursively. RefreshExpiredPasswordsRetainSelection wraps that rebuild so the
' selected password stays selected. File open and close events, password create, modify and delete
' events, and the refresh timer all go through that wrapper, so the list follows the data without
' user action.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Resources

Public Class frmExpiredPasswords

#Region "Constructor"
    Public Sub New()
        InitializeComponent()

        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        'Set initial list width
        PasswordColumn.Width = 0.6 * lvExpiredPasswords.ClientSize.Width
        ExpirationDateColumn.Width = 0.4 * lvExpiredPasswords.ClientSize.Width

        'Fill list of expired passwords
        RefreshExpiredPasswords()

        'Set standard event handlers
        AddHandler File.FileOpened, AddressOf FileOpenedEventHandler
        ' FileClosed and PasswordDeleted are wired straight to the argumentless wrapper. The
        ' created and modified events pass a password, so they need the small adapter methods
        ' below.
        AddHandler File.FileClosed, AddressOf RefreshExpiredPasswordsRetainSelection

        'Set event handlers for changes to the password list
        AddHandler List.ListItem.Password.PasswordCreated, AddressOf PasswordCreated
        AddHandler List.ListItem.Password.PasswordModified, AddressOf PasswordModified
        AddHandler List.ListItem.Password.PasswordDeleted, AddressOf RefreshExpiredPasswordsRetainSelection
    End Sub

    ''' <summary>
    ''' Returning True lets Show() from the timer or the file-open handler display the form without
    ''' taking focus from the window the user is in.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Refresh Expired Passwords"
    Public Sub RefreshExpiredPasswords()

        'Suspend list updates to alleviate display flicker
        lvExpiredPasswords.BeginUpdate()

        'Clear localized images and list items
        lvExpiredPasswords.Items.Clear()
        ' The image list is rebuilt together with the items so that indices stay aligned: index 0
        ' is the blank fallback, and each successful password image is appended after it.
        ilIcons.Images.Clear()
        'Add a blank image at index 0
        ilIcons.Images.Add(My.Resources.blank_16_16_16M)

        'If there is no user logged on, return an empty list (not that this should happen...)
        If Users.CurrentUser Is Nothing Then
            ' This early exit must also call EndUpdate, or the list would stay suspended after
            ' BeginUpdate.
            lvExpiredPasswords.EndUpdate()
            Exit Sub
        End If

        'Iterate through all passwords in all items in all files, looking for expired passwords
        Dim AllExpiredPasswords As New Generic.List(Of List.ListItem.Password)
        For Each ZalnezoFile As File.VaultFile In File.Files
            RefreshExpiredPasswordsIterateChildren(ZalnezoFile.Items, AllExpiredPasswords)
        Next

        For Each CurrentPassword As List.ListItem.Password In AllExpiredPasswords

            'Prepare a list item
            Dim CurrentListViewItem As New ListViewItem
            ' The expiration date is stored as ticks and converted here.
            Dim CurrentPasswordExpirationDate As New DateTime(CurrentPassword.PasswordExpirationDate)
            Dim Rm As New ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
            ' The remaining days are counted from today's midnight. An expiration three days ahead
            ' gives 3, and a past date gives a negative number.
            Dim PasswordExpirationTimeRemaining As Integer = (CurrentPasswordExpirationDate.Subtract(DateTime.Today.Date).Days)
            With CurrentListViewItem

                'Set text
                .Text = CurrentPassword.DescriptionCached(Users.CurrentUser)

                'Set image
                Try
                    ' An ImageIndex of -1 means the password carries its own image; otherwise the
                    ' image is copied from the master list. Either way the new image is the last
                    ' one, so Count - 1 addresses it.
                    If CurrentPassword.ImageIndex = -1 Then
                        ilIcons.Images.Add(CurrentPassword.Image)
                    Else
                        ilIcons.Images.Add(Icons.MasterImageList.Images.Item(CurrentPassword.ImageIndex))
                    End If
                    .ImageIndex = ilIcons.Images.Count - 1
                Catch
                    ' Any failure while fetching or adding the image falls back to the blank image
                    ' at index 0.
                    .ImageIndex = 0
                End Try

                'Store the underlying item for selection
                .Tag = CurrentPassword

                'Set subitem
                If PasswordExpirationTimeRemaining <= 0 Then
                    .SubItems.Add(Rm.GetString("PasswordExpiration0DaysColumnTemplate").Replace("{0}", CurrentPasswordExpirationDate.ToShortDateString))
                ElseIf PasswordExpirationTimeRemaining = 1 Then
                    .SubItems.Add(Rm.GetString("PasswordExpiration1DayColumnTemplate").Replace("{0}", CurrentPasswordExpirationDate.ToShortDateString))
                Else
                    .SubItems.Add(Rm.GetString("PasswordExpirationMultipleDaysColumnTemplate").Replace("{0}", CurrentPasswordExpirationDate.ToShortDateString).Replace("{1}", PasswordExpirationTimeRemaining.ToString))
                End If

            End With

            'Update list
            lvExpiredPasswords.Items.Add(CurrentListViewItem)

        Next

        'Resume updates
        lvExpiredPasswords.EndUpdate()

    End Sub
    ''' <summary>
    ''' A password is collected when a user is logged on, its indexer for that user returns True,
    ''' expiration is enabled, and today plus the reminder days reaches the expiration date. Nested
    ''' groups are searched depth-first.
    ''' </summary>
    Private Sub RefreshExpiredPasswordsIterateChildren(ByVal groupParent As List.ListItem.Group, ByRef expiredPasswords As Generic.List(Of List.ListItem.Password))
        For Each CurrentListItem As List.ListItem In groupParent.Items
            If TypeOf CurrentListItem Is List.ListItem.Password Then
                Dim CurrentPassword As List.ListItem.Password = CurrentListItem
                If Not Users.CurrentUser Is Nothing AndAlso CurrentPassword(Users.CurrentUser) Then
                    If CurrentPassword.PasswordExpirationEnabled Then
                        ' For example, with a 7-day reminder, a password expiring in 5 days is
                        ' included, while one expiring in 10 days is not yet included.
                        Dim CompensatedDateTime As DateTime = DateTime.Today.AddDays(CurrentPassword.PasswordExpirationReminder)
                        Dim ExpirationDate As New DateTime(CurrentPassword.PasswordExpirationDate)
                        If CompensatedDateTime.CompareTo(ExpirationDate) >= 0 Then
                            expiredPasswords.Add(CurrentPassword)
                        End If
                    End If
                End If
            ElseIf TypeOf (CurrentListItem) Is List.ListItem.Group Then
                RefreshExpiredPasswordsIterateChildren(CurrentListItem, expiredPasswords)
            End If
        Next
    End Sub
#End Region

#Region "List update event handlers"
    Private Sub PasswordCreated(ByVal password As List.ListItem.Password)
        RefreshExpiredPasswordsRetainSelection()
    End Sub
    Private Sub PasswordModified(ByVal password As List.ListItem.Password)
        RefreshExpiredPasswordsRetainSelection()
    End Sub
#End Region

#Region "Refresh expiring passwords timer tick event handler"
    Private Sub tmrRefresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRefresh.Tick
        'Silently update list maintaining highlighting
        RefreshExpiredPasswordsRetainSelection()

        ' The form surfaces only when there is something to report. It is put in the taskbar so
        ' that the flashing button can be seen.
        If lvExpiredPasswords.Items.Count > 0 Then
            Me.ShowInTaskbar = True
            Me.Show()

            'Flash self until activated 10 times
            Dim FlashWindowInfo As New Win32.FlashWindowInfo(Me.Handle, Win32.FlashWindowFlag.FlashAll Or Win32.FlashWindowFlag.FlashTimerNoFg, 10, 0)
            Win32.FlashWindowEx(FlashWindowInfo)
        End If
    End Sub
#End Region

#Region "Show form when file is opened if it contains expiring passwords"
    ''' <summary>
    ''' A newly opened file with expiring passwords shows the form, but without the flashing that
    ''' the timer uses.
    ''' </summary>
    Private Sub FileOpenedEventHandler()
        RefreshExpiredPasswordsRetainSelection()
        If lvExpiredPasswords.Items.Count > 0 Then
            Me.Show()
        End If
    End Sub
#End Region

#Region "Close button click event handler"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region "Refresh expiring passwords list preserving selection"
    ''' <summary>
    ''' The selection is remembered by the Password object in the Tag, not by position, because the
    ''' rebuild replaces every item. Only the first selected item is carried over.
    ''' </summary>
    Private Sub RefreshExpiredPasswordsRetainSelection()

        Dim PasswordForSelection As List.ListItem.Password = Nothing
        If lvExpiredPasswords.SelectedItems.Count > 0 AndAlso Not lvExpiredPasswords.SelectedItems(0).Tag Is Nothing AndAlso TypeOf lvExpiredPasswords.SelectedItems(0).Tag Is List.ListItem.Password Then
            PasswordForSelection = lvExpiredPasswords.SelectedItems(0).Tag
        End If

        RefreshExpiredPasswords()

        If Not PasswordForSelection Is Nothing Then
            For Each LVItem As ListViewItem In lvExpiredPasswords.Items
                If Not LVItem.Tag Is Nothing AndAlso TypeOf (LVItem.Tag) Is List.ListItem.Password Then
                    ' The match uses the Password's Equals. If the password no longer qualifies,
                    ' nothing ends up selected.
                    If LVItem.Tag.Equals(PasswordForSelection) Then
                        LVItem.Selected = True
                        Exit For
                    End If
                End If
            Next
        End If

    End Sub
#End Region

#Region "Update methods"
    ''' <summary>
    ''' Re-applies the fonts after a settings change; the header colour set in the constructor is
    ''' left as it is.
    ''' </summary>
    Public Sub UpdateFont()
        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
    End Sub
#End Region

#Region "Key event handlers"
    ''' <summary>
    ''' F5 with no modifier keys calls the plain refresh, which, unlike the other refresh paths,
    ''' drops the current selection.
    ''' </summary>
    Private Sub frmExpiredPasswords_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If Not e.Alt AndAlso Not e.Control AndAlso Not e.Shift Then
            Select Case e.KeyCode
                Case Keys.F5
                    RefreshExpiredPasswords()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub
#End Region

End Class
