''' <summary>
''' Shows one password record's fields to the current user and lets them copy, drag or open values,
''' or ask for the record to be edited. The constructor does all of the setup. It themes the
''' controls and creates one link label per URL. Under a lock on the current user it decrypts the
''' fields, then adds rows for non-empty custom fields and fills the attachment, sharing and date
''' summaries. Mouse, key and menu handlers start copy drags, open URLs through GetLaunchUrl or copy
''' to the clipboard; the clear password is kept in lblPasswordValue.Tag, while its Text shows
''' either that value or a mask, following the current user's mask events. The edit links raise
''' EditPassword with the tab to open, and a timer keeps the expiration notice up to date.
''' </summary>
Public Class pnlPasswordDetail : Inherits Zalnezo.TransparentUserControl
#Region " Events "

    ''' <summary>
    ''' Raised by the three edit links; handlers get this panel's password item and the properties
    ''' tab to show first.
    ''' </summary>
    Public Event EditPassword(ByVal sender As Object, ByVal e As EditPasswordEventArgs)

#End Region

#Region " Event Raisers "

    ''' <summary>
    ''' With no argument, the General tab is requested.
    ''' </summary>
    Protected Sub OnEditPassword(Optional ByVal initialTab As frmPasswordProperties.PropertyTabs = frmPasswordProperties.PropertyTabs.General)
        RaiseEvent EditPassword(Me, New EditPasswordEventArgs(Me.passwordItem, initialTab))
    End Sub

#End Region

#Region " Class Members "

    ''' <summary>
    ''' The record being shown; set once in the constructor and read later by RefreshExpirationDays
    ''' and OnEditPassword.
    ''' </summary>
    Private passwordItem As Zalnezo.List.ListItem.Password

    ' Used to determine whether or not a drag should begin when
    ' the mouse is down and moving
    Private dragRectangle As Rectangle = System.Drawing.Rectangle.Empty

#End Region

#Region " Constructors "

    ''' <summary>
    ''' URL labels are created empty here and filled by index during decryption, so their order and
    ''' count must match password.Urls; everything after the decryption block runs only if the key
    ''' check passes.
    ''' </summary>
    Public Sub New(ByVal password As Zalnezo.List.ListItem.Password)
        Me.InitializeComponent()
        Me.passwordItem = password

        ' Hack: Colors set in designer don't seem to be working
        Me.pnlSpacer.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerAttachments.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerSecurity.BackColor = UI.Theming.Colors.PaneSeparator

        Me.lblDescription.Font = UI.Fonts.HeaderFont
        Me.lblDescription.ForeColor = UI.Theming.Colors.HeaderText

        Me.lblUsernameDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblUsernameValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblEmailDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblEmailValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblPasswordDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblPasswordValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblUrlDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblNotesDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblNotesValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAttachmentsDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblAttachmentsValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblSharingDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblSharingValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblDateModifiedDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblDateModifiedValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblDatePasswordModifiedDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblDatePasswordModifiedValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lnkEditGeneral.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditAttachments.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditSharing.SetLinkColor(UI.Theming.Colors.Hyperlink)

        Me.CopyFieldContextMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.CopyFieldContextMenu.Font = UI.Fonts.WindowFont

        ' Build the URLs collection
        Me.pnlUrls.Controls.Clear()
        ' The loop index is not used; only the count of URLs matters. Each label shares the copy
        ' context menu and the URL drag and launch handlers.
        For urlLabelIndex As Integer = 1 To password.Urls.Count
            Dim thisLink As New LinkLabelEx
            With thisLink
                .AutoSize = True
                .ContextMenuStrip = CopyFieldContextMenu
                .LinkBehavior = Windows.Forms.LinkBehavior.HoverUnderline
                .Margin = New Padding(0)
                .SetLinkColor(UI.Theming.Colors.Hyperlink)
                .UseMnemonic = False

                AddHandler .MouseDown, AddressOf Me.lnkUrlValue_MouseDown
                AddHandler .MouseMove, AddressOf Me.lnkUrlValue_MouseMove
                AddHandler .MouseUp, AddressOf Me.lnkUrlValue_MouseUp
                AddHandler .KeyUp, AddressOf Me.lnkUrlValue_KeyUp
            End With

            ' The tooltip text is read from frmMain's string resources.
            ToolTip.SetToolTip(thisLink, Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "OpenUrlToolTipText"))

            Me.pnlUrls.Controls.Add(thisLink)
        Next

        ' Stays Nothing unless the decryption block below runs, and in that case no custom-field
        ' rows are added.
        Dim customFields As Zalnezo.List.CustomField() = Nothing

        ' The item's default member, indexed by the current user, decides whether the icon and
        ' decrypted fields are filled in at all; when it is False the whole block is skipped.
        If password(Users.CurrentUser) Then
            ' Locking on the current user object serializes this decryption with any other code
            ' that locks the same object.
            SyncLock Users.CurrentUser
                ' When CheckKeys returns False the constructor returns at once, so custom fields,
                ' attachments, sharing, dates, the expiration timer and the mask handlers are
                ' never set up for this panel.
                If Zalnezo.Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) = False Then
                    Return
                End If

                ' An ImageIndex of -1 selects the item's own image; any exception while getting
                ' either image leaves the icon empty.
                Try
                    ' Set the icon (defaults to the group, if it's not explicitly set)
                    If password.ImageIndex = -1 Then
                        ' Custom icon
                        Me.picIcon.Image = password.Image
                    Else
                        ' Standard icon
                        Me.picIcon.Image = Icons.MasterImageList.Images(password.ImageIndex)
                    End If
                Catch
                    'A bad icon was assigned to the password item somehow
                    Me.picIcon.Image = Nothing
                End Try

                ' Decrypt some fields
                Dim cache As New Zalnezo.Marshal.Security.RecordKeyIVCache(password, Users.CurrentUser)

                ' The description uses a cached getter that takes the user, while the other fields
                ' are read through the per-record key cache.
                Me.lblDescription.Text = password.DescriptionCached(Users.CurrentUser)
                Me.lblUsernameValue.Text = password.Username(cache)
                Me.lblEmailValue.Text = password.Email(cache)
                ' The clear password is kept only in Tag, and Text is set by MaskPassword or
                ' UnmaskPassword, so dragging and copying still give the real value while it is
                ' masked.
                Me.lblPasswordValue.Tag = password.Password(cache)
                If Users.CurrentUser.MaskSensitiveFields Then
                    Me.MaskPassword()
                Else
                    Me.UnmaskPassword()
                End If
                ' Relies on pnlUrls holding exactly the labels added above, in the same order,
                ' because the panel was cleared before they were added.
                For urlLabelIndex As Integer = 0 To password.Urls.Count - 1
                    DirectCast(Me.pnlUrls.Controls.Item(urlLabelIndex), LinkLabel).Text = password.Urls(urlLabelIndex, cache)
                Next
                customFields = password.CustomFields.GetAllCustomFields(cache)
                Me.lblNotesValue.Text = password.Comments(cache)

                ' The cache is released once every encrypted field has been read, while the lock
                ' is still held.
                cache.Dispose()
            End SyncLock
        End If

        If customFields IsNot Nothing Then
            ' Set all RowStyles on the General tab information table
            ' layout panel to their label's height, so we can add more
            ' rows to the end
            For rowIndex As Integer = 0 To Me.tblGeneral.RowStyles.Count - 1
                Me.tblGeneral.RowStyles.Item(rowIndex).SizeType = SizeType.AutoSize
            Next

            For Each customField As Zalnezo.List.CustomField In customFields
                ' Fields whose value is Nothing or empty get no row and no label.
                If String.IsNullOrEmpty(customField.Value) Then Continue For

                ' Add a row for the custom field
                Me.tblGeneral.RowStyles.Add(New RowStyle(SizeType.AutoSize))

                ' Add a descriptor for the custom field
                Dim lblCustomFieldDescriptor As New Label
                With lblCustomFieldDescriptor
                    .AutoSize = True
                    .ForeColor = UI.Theming.Colors.WindowGrayText
                    .Margin = New Padding(3, 0, 3, 0)
                    .Padding = New Padding(0, 4, 0, 4)
                    ' The template's {0} is replaced by the field's descriptor.
                    .Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "FieldDescriptorPresentationTemplate").Replace("{0}", customField.Descriptor)
                    .UseMnemonic = False
                End With

                ' Add a value for the custom field
                Dim lblCustomFieldValue As New Label
                With lblCustomFieldValue
                    .AutoSize = True
                    .ContextMenuStrip = CopyFieldContextMenu
                    .ForeColor = UI.Theming.Colors.WindowText
                    .Margin = New Padding(3, 0, 3, 0)
                    .Padding = New Padding(0, 4, 0, 4)
                    .Text = customField.Value
                    .UseMnemonic = False
                End With
                ' Custom values get the same left-button copy drag as the username, email and
                ' notes labels.
                AddHandler lblCustomFieldValue.MouseDown, AddressOf FieldValues_MouseDown

                ' Each new field takes the row that Notes was on, and Notes moves down one row, so
                ' custom fields keep their order above Notes. For example, with Notes on row 5,
                ' the first field goes to row 5 and Notes to 6; the second goes to 6 and Notes to
                ' 7.
                Dim lastRow As Integer = Me.tblGeneral.GetRow(Me.lblNotesDescriptor)
                Me.tblGeneral.SetRow(Me.lblNotesDescriptor, lastRow + 1)
                Me.tblGeneral.SetRow(Me.lblNotesValue, lastRow + 1)

                Me.tblGeneral.Controls.Add(lblCustomFieldDescriptor, 0, lastRow)
                Me.tblGeneral.Controls.Add(lblCustomFieldValue, 1, lastRow)
            Next
        End If

        ' Worked out once now and again on every timer tick, so the notice changes as days pass
        ' while the panel stays open.
        Me.RefreshExpirationDays()
        Me.tmrRefreshExpirationDays.Start()

        ' Build attachments
        If password.Files.Count > 0 Then
            ' Lists up to five file names, one per line. When a sixth entry is reached, a
            ' placeholder with the remaining count is added instead; with 8 files, five names are
            ' shown followed by the placeholder for 8 - 5 = 3.
            Dim fileListIndex As Integer = 0
            For Each file As DictionaryEntry In password.Files
                If fileListIndex = 5 Then
                    Me.lblAttachmentsValue.Text &= Environment.NewLine & Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SequentialListMoreItemsPlaceholder").Replace("{0}", (password.Files.Count - fileListIndex).ToString)
                    Exit For
                End If
                If fileListIndex > 0 Then
                    Me.lblAttachmentsValue.Text &= Environment.NewLine & file.Key.ToString
                Else
                    Me.lblAttachmentsValue.Text = file.Key.ToString
                End If
                fileListIndex += 1
            Next
        Else
            ' Empty text hides the value label, and the VisibleChanged handler then hides the rest
            ' of the attachments section.
            Me.lblAttachmentsValue.Text = String.Empty
        End If

        ' Access Control List
        If password.AccessControlList.Count > 1 Then
            Dim aclEntryIndex As Integer = 0
            For Each aclEntry As Users.AccessControlListEntry In password.AccessControlList
                If aclEntry.User Is Nothing OrElse Users.CurrentUser Is Nothing OrElse aclEntry.User.Equals(Users.CurrentUser) Then
                    Continue For
                End If

                ' After eight names the placeholder count is the total number of entries minus
                ' eight minus one; with 12 entries it shows 12 - 8 - 1 = 3.
                If aclEntryIndex = 8 Then
                    ' Put ", + X more"
                    Me.lblSharingValue.Text &= ", " & Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SequentialListMoreItemsPlaceholder").Replace("{0}", (password.AccessControlList.Count - aclEntryIndex - 1).ToString)
                    Exit For
                Else
                    If aclEntryIndex > 0 Then
                        Me.lblSharingValue.Text &= ", " & aclEntry.User.Name
                    Else
                        Me.lblSharingValue.Text = aclEntry.User.Name
                    End If
                    aclEntryIndex += 1
                End If
            Next
        Else
            Me.lblSharingValue.Text = String.Empty
        End If

        ' The stored value is a Windows file time; FromFileTime converts it to local time before
        ' it is formatted with the culture's short date and short time.
        Dim dateLastModified As DateTime = DateTime.FromFileTime(password.DateLastModified)
        Me.lblDateModifiedValue.Text = dateLastModified.ToShortDateString & " " & dateLastModified.ToShortTimeString

        ' Counts whole calendar days from the date part of the last password change to today; a
        ' change yesterday at 23:00 gives 1. Zero or negative values use the 0-day template, and
        ' "##,#" groups thousands, so 1500 is shown as 1,500 with the culture's separator.
        Dim timeSinceLastPasswordChange As Integer = DateTime.Today.Subtract(DateTime.FromFileTime(password.DatePasswordLastModified).Date).Days
        If timeSinceLastPasswordChange < 1 Then
            Me.lblDatePasswordModifiedValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "TimeSpan0DayTemplate")
        ElseIf timeSinceLastPasswordChange = 1 Then
            Me.lblDatePasswordModifiedValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "TimeSpan1DayTemplate")
        Else
            Me.lblDatePasswordModifiedValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "TimeSpanMultiDayTemplate").Replace("{0}", timeSinceLastPasswordChange.ToString("##,#"))
        End If

        ' The mask and unmask handlers are attached to the current user's events, so changing that
        ' setting updates the password label while the panel exists.
        AddHandler Users.CurrentUser.SensitiveFieldsMasked, AddressOf MaskPassword
        AddHandler Users.CurrentUser.SensitiveFieldsUnmasked, AddressOf UnmaskPassword
    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Restores the header font on the description whenever the control's font changes.
    ''' </summary>
    Private Sub pnlPasswordDetail_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.lblDescription.Font = UI.Fonts.HeaderFont
    End Sub

    ''' <summary>
    ''' On every layout, each spacer is stretched to the flow panel's full client width minus its
    ''' own horizontal margins, so it spans the panel as a separator line.
    ''' </summary>
    Private Sub pnlBase_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
        Me.pnlSpacer.Width = DirectCast(sender, FlowLayoutPanel).ClientSize.Width - Me.pnlSpacer.Margin.Horizontal
        Me.pnlSpacerAttachments.Width = DirectCast(sender, FlowLayoutPanel).ClientSize.Width - Me.pnlSpacerAttachments.Margin.Horizontal
        Me.pnlSpacerSecurity.Width = DirectCast(sender, FlowLayoutPanel).ClientSize.Width - Me.pnlSpacerSecurity.Margin.Horizontal
    End Sub

    ''' <summary>
    ''' The expiration date is read as ticks. Fewer than 10 whole days left shows the notice, and
    ''' already expired dates fall under the 0-day message; for example, an expiry three days from
    ''' today shows the multiple-days message with 3.
    ''' </summary>
    Private Sub RefreshExpirationDays()
        If Me.passwordItem.PasswordExpirationEnabled Then
            Dim passwordExpirationDate As New DateTime(Me.passwordItem.PasswordExpirationDate)
            Dim daysUntilPasswordExpires As Integer = passwordExpirationDate.Subtract(DateTime.Today).Days
            If daysUntilPasswordExpires < 10 Then
                ' A new ResourceManager is built for each refresh that shows the notice.
                Dim resources As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(Zalnezo.frmMain).Assembly)
                If daysUntilPasswordExpires < 1 Then
                    Me.lblPasswordExpirationMessage.Text = resources.GetString("PasswordExpiration0DaysMessage")
                ElseIf daysUntilPasswordExpires = 1 Then
                    Me.lblPasswordExpirationMessage.Text = resources.GetString("PasswordExpiration1DayMessage")
                Else
                    Me.lblPasswordExpirationMessage.Text = resources.GetString("PasswordExpirationMultipleDaysMessage").Replace("{0}", daysUntilPasswordExpires.ToString)
                End If

                Me.pnlPasswordExpiration.Show()
            Else
                Me.pnlPasswordExpiration.Hide()
            End If
        Else
            Me.pnlPasswordExpiration.Hide()
        End If
    End Sub

    Private Sub tmrRefreshExpirationDays_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefreshExpirationDays.Tick
        Me.RefreshExpirationDays()
    End Sub

    ''' <summary>
    ''' A left press starts a copy drag that carries the label's visible text.
    ''' </summary>
    Private Sub FieldValues_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblUsernameValue.MouseDown, lblEmailValue.MouseDown, lblNotesValue.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            UI.DoDragDropDisableMinimize(DirectCast(sender, Label), DirectCast(sender, Label).Text, Windows.Forms.DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Drags the Tag rather than the Text, so the real password is dragged even while the label
    ''' shows the mask.
    ''' </summary>
    Private Sub lblPasswordValue_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPasswordValue.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            UI.DoDragDropDisableMinimize(DirectCast(sender, Label), DirectCast(sender, Label).Tag, Windows.Forms.DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' A label with empty text is hidden. For notes, attachments and sharing, this then hides their
    ''' related controls through FieldValues_VisibleChanged.
    ''' </summary>
    Private Sub FieldValues_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUsernameValue.TextChanged, lblEmailValue.TextChanged, lblPasswordValue.TextChanged, lblAttachmentsValue.TextChanged, lblSharingValue.TextChanged, lblNotesValue.TextChanged
        DirectCast(sender, Label).Visible = DirectCast(sender, Label).Text.Length > 0
    End Sub

    ''' <summary>
    ''' Keeps each section's descriptor, edit link, table and spacer shown or hidden together with
    ''' its value label.
    ''' </summary>
    Private Sub FieldValues_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNotesValue.VisibleChanged, lblAttachmentsValue.VisibleChanged, lblSharingValue.VisibleChanged
        If sender Is Me.lblNotesValue Then
            Me.lblNotesDescriptor.Visible = Me.lblNotesValue.Visible
        ElseIf sender Is Me.lblAttachmentsValue Then
            Me.lblAttachmentsDescriptor.Visible = Me.lblAttachmentsValue.Visible
            Me.lnkEditAttachments.Visible = Me.lblAttachmentsValue.Visible
            Me.tblAttachments.Visible = Me.lblAttachmentsValue.Visible
            Me.pnlSpacerAttachments.Visible = Me.lblAttachmentsValue.Visible
        ElseIf sender Is Me.lblSharingValue Then
            Me.lblSharingDescriptor.Visible = Me.lblSharingValue.Visible
            Me.lnkEditSharing.Visible = Me.lblSharingValue.Visible
        End If
    End Sub

    Private Sub lnkUrlValue_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A press with the left button sets a system drag-size rectangle around the pointer; the
        ' drag starts once the pointer leaves it.
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Dim dragSize As Size = SystemInformation.DragSize
            ' Centers the drag-size rectangle on the press point; with a 4x4 drag size, a press at
            ' (10,10) gives a rectangle from (8,8) to (12,12).
            dragRectangle = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
        End If
    End Sub

    ''' <summary>
    ''' A drag starts only while the left button is held, after a press on a URL label has set the
    ''' rectangle, and once the pointer has moved outside it.
    ''' </summary>
    Private Sub lnkUrlValue_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left AndAlso _
           Not dragRectangle.IsEmpty AndAlso _
           Not dragRectangle.Contains(e.Location) Then

            ' The URL is offered in two formats: ASCII bytes ending in a null character under
            ' "UniformResourceLocator", and plain text for targets that only accept text.
            Dim data As New DataObject
            ' Use the OS standard for URLs in datasets - http://msdn.microsoft.com/en-us/library/windows/desktop/ee330727(v=vs.85).aspx
            data.SetData("UniformResourceLocator", New IO.MemoryStream(System.Text.Encoding.ASCII.GetBytes(DirectCast(sender, LinkLabel).Text & Chr(0))))
            data.SetText(DirectCast(sender, LinkLabel).Text)

            UI.DoDragDropDisableMinimize(DirectCast(sender, LinkLabel), data, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Clearing the rectangle stops later moves from starting a drag. The URL opens only if the
    ''' left button is released inside the label, so a press that ends outside the label opens
    ''' nothing.
    ''' </summary>
    Private Sub lnkUrlValue_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        dragRectangle = System.Drawing.Rectangle.Empty

        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left AndAlso _
           CType(sender, LinkLabel).ClientRectangle.Contains(e.Location) Then

            Try
                ' Any exception, whether from building the URI or starting the process, is shown
                ' in a message box with the error text.
                Process.Start(GetLaunchUrl(DirectCast(sender, LinkLabel).Text))
            Catch ex As Exception
                Dim resources As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly())
                MsgBox(resources.GetString("LaunchUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            End Try
        End If
    End Sub

    Private Shared Function GetLaunchUrl(ByVal text As String) As String
        Dim launchUri As System.Uri = Nothing
        If System.Uri.TryCreate(text, UriKind.Absolute, launchUri) AndAlso _
           (launchUri.Scheme = System.Uri.UriSchemeHttp OrElse launchUri.Scheme = System.Uri.UriSchemeHttps) Then
            Return launchUri.AbsoluteUri
        End If

        ' Addresses without a web scheme are opened as web addresses
        launchUri = New System.Uri(System.Uri.UriSchemeHttp & System.Uri.SchemeDelimiter & text, UriKind.Absolute)
        Return launchUri.AbsoluteUri
    End Function

    ''' <summary>
    ''' Only a plain Enter, with no Alt, Ctrl or Shift, opens the URL, and the key is then marked as
    ''' handled.
    ''' </summary>
    Private Sub lnkUrlValue_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Alt = False AndAlso e.Control = False AndAlso e.Shift = False AndAlso e.KeyCode = Keys.Enter Then
            Try
                Process.Start(GetLaunchUrl(DirectCast(sender, LinkLabel).Text))
            Catch ex As Exception
                Dim resources As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly())
                MsgBox(resources.GetString("LaunchUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            End Try

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Always shows eight asterisks, whatever the password's length.
    ''' </summary>
    Private Sub MaskPassword()
        Me.lblPasswordValue.Text = "********"
    End Sub

    Private Sub UnmaskPassword()
        ' Shows the clear value stored in Tag by the constructor.
        Me.lblPasswordValue.Text = Me.lblPasswordValue.Tag
    End Sub

    Private Sub lnkEditGeneral_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditGeneral.LinkClicked
        Me.OnEditPassword(frmPasswordProperties.PropertyTabs.General)
    End Sub

    Private Sub lnkEditAttachments_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditAttachments.LinkClicked
        Me.OnEditPassword(frmPasswordProperties.PropertyTabs.Attachments)
    End Sub

    Private Sub lnkEditSharing_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSharing.LinkClicked
        ' The sharing link opens the Security tab.
        Me.OnEditPassword(frmPasswordProperties.PropertyTabs.Security)
    End Sub

    ''' <summary>
    ''' SourceControl is the control the shared context menu was opened on. For the password label,
    ''' the clear value in Tag is copied rather than the possibly masked text; either way the user's
    ''' clipboard-clearing timer is started. Any failure is shown in a message box.
    ''' </summary>
    Private Sub itmCopyField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyField.Click
        Try
            Dim controlFieldContextMenu As Control = DirectCast(CType(sender, ToolStripMenuItem).Owner, Windows.Forms.ContextMenuStrip).SourceControl

            If CObj(controlFieldContextMenu) Is CObj(Me.lblPasswordValue) Then
                Clipboard.SetText(Me.lblPasswordValue.Tag)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            Else
                Clipboard.SetText(controlFieldContextMenu.Text)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
        End Try

    End Sub

#End Region

#Region " EditPassword Event "

    ''' <summary>
    ''' Read-only carrier for the record to edit and the tab to open first; both values are fixed
    ''' when the object is built.
    ''' </summary>
    Public Class EditPasswordEventArgs : Inherits EventArgs

        Private _Password As Zalnezo.List.ListItem.Password
        Public ReadOnly Property Password() As Zalnezo.List.ListItem.Password
            Get
                Return Me._Password
            End Get
        End Property

        Private _InitialTab As frmPasswordProperties.PropertyTabs
        Public ReadOnly Property InitialTab() As frmPasswordProperties.PropertyTabs
            Get
                Return Me._InitialTab
            End Get
        End Property

        Public Sub New(ByVal password As Zalnezo.List.ListItem.Password, ByVal initialTab As frmPasswordProperties.PropertyTabs)
            Me._Password = password
            Me._InitialTab = initialTab
        End Sub

    End Class

#End Region

End Class
