' Handles the events of the identity properties form: revoking users' access in the access control
' list, moving between tabs, rebuilding the display-name choices as name fields change, mirroring
' the mailing address into the billing address, choosing localization and calling codes, flagging
' hot key conflicts and picking an icon. The revoke button does not touch the identity file; it
' queues a RemoveUserAccessObject in RemoveUserAccessObjects, which records whether the user
' should also be deleted from the file, and then drops the row from the list view. Country and
' region names pass through the Globalization lookups so that billing fields show names in the
' billing language, falling back to ApplicationDefaultLanguage when that language is Nothing.
' AddressMailingLanguage and AddressBillingLanguage are shared state: the address handlers read
' them and the localization dialog replaces them.
Imports Zalnezo.Globalization

Partial Public Class frmIdentityProperties
    Inherits System.Windows.Forms.Form

#Region " Form Enumerations "
    ''' <summary>
    ''' Numeric values run from 0 to 5 in declaration order, so a member can be cast to and from an
    ''' Integer.
    ''' </summary>
    Public Enum PropertyTabs As Integer
        Personal = 0
        Contacts = 1
        Addresses = 2
        CreditCards = 3
        General = 4
        Security = 5
    End Enum
#End Region

#Region " Form Classes "
    ''' <summary>
    ''' Typed wrapper over CollectionBase that holds queued access removals. Lookups by user compare
    ''' with User.Equals and scan the whole list. Add does not check Contains, so the same user can
    ''' be queued twice, and the user indexer then returns the first match.
    ''' </summary>
    Friend Class RemoveUserAccessObjectCollection
        Inherits CollectionBase

        ''' <summary>
        ''' Access by position. The DirectCast assumes every stored entry is a
        ''' RemoveUserAccessObject, which holds because entries enter only through the Add
        ''' overloads.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As RemoveUserAccessObject
            Get
                Return DirectCast(List.Item(index), RemoveUserAccessObject)
            End Get
        End Property

        ''' <summary>
        ''' Linear search by user. It returns Nothing when no queued entry matches, so callers must
        ''' check the result before reading its fields.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal user As Users.User) As RemoveUserAccessObject
            Get
                For Each o As RemoveUserAccessObject In List
                    If o.User.Equals(user) Then Return o
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Runs the same scan as the user indexer but reports only whether a match exists. Call it
        ''' before Add to avoid queuing a user twice.
        ''' </summary>
        Public Function Contains(ByRef user As Users.User) As Boolean
            For Each o As RemoveUserAccessObject In List
                If o.User.Equals(user) Then Return True
            Next
            Return False
        End Function

        Public Function Add(ByRef removeUserAccessObject As RemoveUserAccessObject) As Integer
            Return List.Add(removeUserAccessObject)
        End Function

        ''' <summary>
        ''' Builds the entry in place. RemoveFromFile True means the user is to be deleted from the
        ''' file as well; False means only access is revoked, matching the two options offered in
        ''' btnRemoveUser_Click.
        ''' </summary>
        Public Function Add(ByRef user As Users.User, ByVal RemoveFromFile As Boolean) As Integer
            Return List.Add(New RemoveUserAccessObject(user, RemoveFromFile))
        End Function

        Public Sub Remove(ByRef removeUserAccessObject As RemoveUserAccessObject)
            List.Remove(removeUserAccessObject)
        End Sub

        ''' <summary>
        ''' Finds the entry through the user indexer first, so only the first entry equal to the
        ''' user is removed. When none matches, Nothing is passed on to List.Remove.
        ''' </summary>
        Public Sub Remove(ByRef user As Users.User)
            List.Remove(Item(user))
        End Sub
    End Class

    ''' <summary>
    ''' One queued removal: the user whose access is revoked, and whether that user is also to be
    ''' removed from the file.
    ''' </summary>
    Friend Class RemoveUserAccessObject
        Public User As Users.User
        Public RemoveFromFile As Boolean

        Public Sub New(ByRef user As Users.User, ByVal RemoveFromFile As Boolean)
            Me.User = user
            Me.RemoveFromFile = RemoveFromFile
        End Sub

        ''' <summary>
        ''' Shorthand for an access-only revocation, with RemoveFromFile left False.
        ''' </summary>
        Public Sub New(ByRef user As Users.User)
            Me.User = user
            Me.RemoveFromFile = False
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Removes the selected user from the list view and, when needed, queues the removal in
    ''' RemoveUserAccessObjects for later processing.
    ''' </summary>
    Private Sub btnRemoveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveUser.Click
        If lvAccessControlList.SelectedIndices(0) > -1 Then
            ' Create ResourceManager for main dialog boxes.
            Dim MainResources As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
            ' The row's Tag holds the Users.User, so the removal works on the user object rather
            ' than on the displayed text.
            Dim user As Users.User = DirectCast(lvAccessControlList.SelectedItems(0).Tag, Users.User)
            ' The current user cannot revoke their own access. The warning is shown and the list
            ' stays unchanged.
            If user.Equals(Users.CurrentUser) Then
                MsgBox(MainResources.GetString("UserRevokeSelfAccessMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If
            ' Revoke access from identity.
            If Me.Identity(user) Then
                ' Reached only when Me.Identity(user) is True; otherwise nothing is queued, but
                ' the row is still removed below. When this count is exactly 1, a two-option
                ' dialog asks whether to also delete the user from the file. Any other count
                ' queues an access-only removal.
                If Identity.File.CountUserRecordAccess(user) = 1 Then
                    Dim commandLinkDialog As frmCommandLinkDialog
                    ' Create ResourceManager for CommandLinkDialog strings.
                    Dim commandLinkResources As New System.Resources.ResourceManager("Zalnezo.CommandLinkDialog.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                    Dim RemoveUserTitle As String = commandLinkResources.GetString("RemoveUserTitle")
                    ' Placeholders are filled with String.Replace rather than String.Format: {0}
                    ' becomes the user name and {1} the file name, and any other braces in the
                    ' resource text are left as they are.
                    Dim RemoveUserMainInstruction As String = commandLinkResources.GetString("RemoveUserMainInstruction").Replace("{0}", user.Name).Replace("{1}", Identity.File.Name)
                    Dim RemoveUserSuppText As String = commandLinkResources.GetString("RemoveUserSuppText")
                    ' Link order matters, because SelectedLink 0 maps to the first
                    ' CommandLinkParams and 1 to the second, matching the Case values below.
                    commandLinkDialog = New frmCommandLinkDialog(RemoveUserTitle, RemoveUserMainInstruction, RemoveUserSuppText, New UI.CommandLinkParams() { _
                        New UI.CommandLinkParams(commandLinkResources.GetString("RemoveUserOption1MainInstruction"), commandLinkResources.GetString("RemoveUserOption1SuppText")), _
                        New UI.CommandLinkParams(commandLinkResources.GetString("RemoveUserOption2MainInstruction"), commandLinkResources.GetString("RemoveUserOption2SuppText"))})
                    ' Only Cancel leaves the row in place. OK queues according to the chosen link.
                    ' Any other result falls through, queuing nothing but still removing the row.
                    Select Case commandLinkDialog.ShowDialog
                        Case Windows.Forms.DialogResult.OK
                            Select Case commandLinkDialog.SelectedLink
                                Case 0 ' Revoke identity and user access, delete user from file.
                                    Me.RemoveUserAccessObjects.Add(user, True)
                                Case 1 ' Revoke identity and user access, do not delete user from file.
                                    Me.RemoveUserAccessObjects.Add(user, False)
                            End Select
                        ' The dialog is disposed here because Exit Sub skips the Dispose after the
                        ' Select.
                        Case Windows.Forms.DialogResult.Cancel
                            commandLinkDialog.Dispose()
                            Exit Sub
                    End Select
                    ' Reached after OK or any result other than Cancel, so the dialog is disposed
                    ' on every path that continues.
                    commandLinkDialog.Dispose()
                Else : Me.RemoveUserAccessObjects.Add(user, False)
                End If
            End If
            ' Remove item from list view.
            lvAccessControlList.Items.Remove(lvAccessControlList.SelectedItems(0))
        End If
    End Sub

    ''' <summary>
    ''' Keeps the remove button enabled only while a row is selected, which the click handler relies
    ''' on when it reads SelectedIndices(0).
    ''' </summary>
    Private Sub lvAccessControlList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvAccessControlList.SelectedIndexChanged
        If DirectCast(sender, ListView).SelectedIndices.Count = 0 Then btnRemoveUser.Enabled = False Else btnRemoveUser.Enabled = True
    End Sub

    Private Sub btnNextTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextTab.Click
        ' Wraps around: with six tabs, pressing next on index 5 returns to index 0.
        If TabControl.SelectedIndex < TabControl.TabCount - 1 Then
            TabControl.SelectedIndex += 1
        Else
            TabControl.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnPreviousTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousTab.Click
        ' Wraps the other way: with six tabs, pressing previous on index 0 moves to index 5.
        If TabControl.SelectedIndex > 0 Then
            TabControl.SelectedIndex -= 1
        Else
            TabControl.SelectedIndex = TabControl.TabCount - 1
        End If
    End Sub

#Region " Personal "
    ''' <summary>
    ''' Runs on every edit of any name field. The display-name list is rebuilt from the new text and
    ''' the previous choice is restored by position, so the selected format (or -1 for none) stays
    ''' selected under its new wording.
    ''' </summary>
    Private Sub NameChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comNameTitle.TextChanged, txtNameFirst.TextChanged, txtNameMiddle.TextChanged, txtNameLast.TextChanged, comNameSuffix.TextChanged
        ' The index must be read before the rebuild, because Items.Clear in PopulateDisplayNames
        ' resets the combo box selection.
        Dim displayNamePrevious As DisplayName.DisplayNames = DirectCast(Me.comDisplayName.SelectedIndex, DisplayName.DisplayNames)
        PopulateDisplayNames()
        ' The restored index names the same format only because each rebuild adds the formats in
        ' the same fixed order.
        Me.comDisplayName.SelectedIndex = displayNamePrevious
    End Sub

    ''' <summary>
    ''' Fills the combo box with one formatted name per format, always in the same order, passing
    ''' the same title, name parts, suffix and True to every call.
    ''' </summary>
    Private Sub PopulateDisplayNames()
        ' Clearing first stops entries from piling up, since this runs on every keystroke in a
        ' name field.
        Me.comDisplayName.Items.Clear()
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstLast, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstLastCap, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstMiddleLast, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstMiddleLastCap, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstMILast, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.FirstMILastCap, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstLastSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstLastCapSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstMiddleLastSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstMiddleLastCapSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstMILastSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleFirstMILastCapSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastFirst, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCapFirst, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleLastFirstSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.TitleLastCapFirstSuffix, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCommaFirst, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCapCommaFirst, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCommaFirstMiddle, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCapCommaFirstMiddle, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCommaFirstMI, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
        Me.comDisplayName.Items.Add(DisplayName.GetDisplayName(DisplayName.DisplayNames.LastCapCommaFirstMI, Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, True))
    End Sub

#End Region

#Region " Addresses "
    ''' <summary>
    ''' Checking the box locks the billing fields and copies the mailing address into them.
    ''' Unchecking only unlocks them and leaves the copied text in place.
    ''' </summary>
    Private Sub chkSynchronizeAddresses_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSynchronizeAddresses.CheckedChanged
        With DirectCast(sender, CheckBox)
            ' Billing controls stay disabled while synchronized, so the copied values cannot drift
            ' from the mailing ones.
            Me.txtAddressBillingAddress1.Enabled = Not .Checked
            Me.txtAddressBillingAddress2.Enabled = Not .Checked
            Me.txtAddressBillingCity.Enabled = Not .Checked
            Me.comAddressBillingState.Enabled = Not .Checked
            Me.txtAddressBillingPostal.Enabled = Not .Checked
            Me.comAddressBillingCountry.Enabled = Not .Checked
            If .Checked Then
                ' Street lines, city and postal code are copied verbatim; only country and state
                ' are translated.
                Me.txtAddressBillingAddress1.Text = Me.txtAddressMailingAddress1.Text
                Me.txtAddressBillingAddress2.Text = Me.txtAddressMailingAddress2.Text
                Me.txtAddressBillingCity.Text = Me.txtAddressMailingCity.Text
                Me.txtAddressBillingPostal.Text = Me.txtAddressMailingPostal.Text
                ' The mailing country name is looked up in the mailing language. A match lets the
                ' billing field show the same country named in the billing language.
                Dim mailingCountry As Globalization.Country = Globalization.Countries(Me.comAddressMailingCountry.Text, Me.AddressMailingLanguage)
                ' Match by name.
                If mailingCountry IsNot Nothing Then
                    ' Match language.
                    If Me.AddressBillingLanguage Is Nothing Then
                        ' A Nothing billing language means the application default language, as in
                        ' the other address handlers.
                        Me.comAddressBillingCountry.Text = mailingCountry.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                    Else
                        Me.comAddressBillingCountry.Text = mailingCountry.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
                    End If
                    ' Check regions collection before matching.
                    If mailingCountry.Regions IsNot Nothing Then
                        ' Looked up only when the country has a Regions collection. When there is
                        ' no collection or no match, the mailing state text is copied as typed.
                        Dim mailingState As Globalization.Region = mailingCountry.Regions(Me.comAddressMailingState.Text, Me.AddressMailingLanguage)
                        ' Match by name.
                        If mailingState IsNot Nothing Then
                            ' Match language.
                            If Me.AddressBillingLanguage Is Nothing Then
                                Me.comAddressBillingState.Text = mailingState.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                            Else
                                Me.comAddressBillingState.Text = mailingState.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
                            End If
                        Else : Me.comAddressBillingState.Text = Me.comAddressMailingState.Text
                        End If
                    Else : Me.comAddressBillingState.Text = Me.comAddressMailingState.Text
                    End If
                Else
                    ' When no country matches, both state and country are copied as plain text.
                    Me.comAddressBillingState.Text = Me.comAddressMailingState.Text
                    Me.comAddressBillingCountry.Text = Me.comAddressMailingCountry.Text
                End If
            End If
        End With
    End Sub

    Private Sub txtAddressMailingAddress1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddressMailingAddress1.TextChanged
        ' This and the following mailing handlers keep the billing fields in step only while
        ' synchronization is checked. Otherwise the two addresses are edited independently.
        If Me.chkSynchronizeAddresses.Checked Then
            Me.txtAddressBillingAddress1.Text = DirectCast(sender, TextBox).Text
        End If
    End Sub

    Private Sub txtAddressMailingAddress2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddressMailingAddress2.TextChanged
        If Me.chkSynchronizeAddresses.Checked Then
            Me.txtAddressBillingAddress2.Text = DirectCast(sender, TextBox).Text
        End If
    End Sub


    Private Sub txtAddressMailingCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddressMailingCity.TextChanged
        If Me.chkSynchronizeAddresses.Checked Then
            Me.txtAddressBillingCity.Text = DirectCast(sender, TextBox).Text
        End If
    End Sub

    ''' <summary>
    ''' The state is translated only when the mailing country resolves in the mailing language and
    ''' equals the billing country resolved in the billing language; every other case copies the
    ''' typed text. Because the billing country is read as it currently stands, the country must
    ''' already be synchronized for the translation to happen.
    ''' </summary>
    Private Sub comAddressMailingState_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comAddressMailingState.TextChanged
        If Me.chkSynchronizeAddresses.Checked Then
            Dim tmpCountry As Globalization.Country = Globalization.Countries(Me.comAddressMailingCountry.Text, Me.AddressMailingLanguage)
            ' The billing country is resolved in the billing language, because synchronization
            ' wrote its text in that language.
            Dim billingCountry As Globalization.Country = Globalization.Countries(Me.comAddressBillingCountry.Text, Me.AddressBillingLanguage)
            ' Write data to billing address if the country is the same for both shipping and billing addresses.
            If tmpCountry IsNot Nothing Then
                If tmpCountry.Equals(billingCountry) Then
                    ' Check regions collection before matching.
                    If tmpCountry.Regions IsNot Nothing Then
                        ' Looks up the mailing country again in the same way as tmpCountry, then
                        ' finds the region by the sender's text in the mailing language.
                        Dim mailingState As Globalization.Region = Globalization.Countries(Me.comAddressMailingCountry.Text, Me.AddressMailingLanguage).Regions(DirectCast(sender, ComboBox).Text, Me.AddressMailingLanguage)
                        If mailingState Is Nothing Then
                            Me.comAddressBillingState.Text = DirectCast(sender, ComboBox).Text
                        Else
                            If Me.AddressBillingLanguage Is Nothing Then
                                Me.comAddressBillingState.Text = mailingState.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                            Else
                                Me.comAddressBillingState.Text = mailingState.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
                            End If
                        End If
                    Else : Me.comAddressBillingState.Text = DirectCast(sender, ComboBox).Text
                    End If
                Else : Me.comAddressBillingState.Text = DirectCast(sender, ComboBox).Text
                End If
            Else : Me.comAddressBillingState.Text = DirectCast(sender, ComboBox).Text
            End If
        End If
    End Sub

    Private Sub txtAddressMailingPostal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddressMailingPostal.TextChanged
        If Me.chkSynchronizeAddresses.Checked Then
            ' The mailing postal control is a MaskedTextBox, and its Text is what gets copied.
            Me.txtAddressBillingPostal.Text = DirectCast(sender, MaskedTextBox).Text
        End If
    End Sub

    ''' <summary>
    ''' Translates the country name into the billing language when it resolves; otherwise copies it
    ''' as typed.
    ''' </summary>
    Private Sub comAddressMailingCountry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comAddressMailingCountry.TextChanged
        If Me.chkSynchronizeAddresses.Checked Then
            Dim tmpCountry As Globalization.Country = Globalization.Countries(DirectCast(sender, ComboBox).Text, Me.AddressMailingLanguage)
            If tmpCountry Is Nothing Then
                Me.comAddressBillingCountry.Text = DirectCast(sender, ComboBox).Text
            Else
                If Me.AddressBillingLanguage Is Nothing Then
                    Me.comAddressBillingCountry.Text = tmpCountry.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                Else
                    Me.comAddressBillingCountry.Text = tmpCountry.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Telephones "
    ''' <summary>
    ''' Opens the localization dialog preloaded with the current mailing and billing languages. On
    ''' OK, both languages are replaced and the country lists are rebuilt.
    ''' </summary>
    Private Sub lnkChangeLocalizationSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkChangeLocalizationSettings.LinkClicked
        Dim localizationSettingsDialog As New frmIdentityLocalizationSettings
        ' The languages in effect before the dialog are kept, so PopulateCountriesRetainSelections
        ' receives them alongside the new ones stored in the fields.
        Dim tmpAddressMailingLanguage As Globalization.Language = Me.AddressMailingLanguage
        Dim tmpAddressBillingLanguage As Globalization.Language = Me.AddressBillingLanguage
        With localizationSettingsDialog
            ' Index 0 in the dialog stands for no language, so Nothing maps to 0 here. Below, any
            ' index under 1, including -1, maps back to Nothing.
            If Me.AddressMailingLanguage Is Nothing Then .comAddressMailingLanguage.SelectedIndex = 0 Else .comAddressMailingLanguage.SelectedItem = Me.AddressMailingLanguage
            If Me.AddressBillingLanguage Is Nothing Then .comAddressBillingLanguage.SelectedIndex = 0 Else .comAddressBillingLanguage.SelectedItem = Me.AddressBillingLanguage
            .ShowDialog()
            ' Only OK commits. Cancel leaves both language fields and the country lists as they
            ' were.
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' Set Mailing Language.
                If .comAddressMailingLanguage.SelectedIndex < 1 Then
                    Me.AddressMailingLanguage = Nothing
                Else
                    Me.AddressMailingLanguage = DirectCast(.comAddressMailingLanguage.SelectedItem, Globalization.Language)
                End If
                ' Set Billing Language.
                If .comAddressBillingLanguage.SelectedIndex < 1 Then
                    Me.AddressBillingLanguage = Nothing
                Else
                    Me.AddressBillingLanguage = DirectCast(.comAddressBillingLanguage.SelectedItem, Globalization.Language)
                End If
                ' Populate Countries
                Me.PopulateCountriesRetainSelections(tmpAddressMailingLanguage, tmpAddressBillingLanguage)
            End If
            ' Disposed after either result, since a form shown with ShowDialog is not disposed
            ' when it closes.
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Sets one calling code for all five telephone labels, using the home label's current text to
    ''' seed the dialog.
    ''' </summary>
    Private Sub lnkChangeCallingCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkChangeCallingCode.LinkClicked
        ' The AppStarting cursor signals work while the dialog loads; Default is restored at the
        ' end.
        Me.Cursor = Cursors.AppStarting
        Dim callingCodeDialog As New frmCallingCodeSettings
        Dim tmpCallingCode As CallingCode

        With callingCodeDialog
            ' An empty home code means no entry is selected.
            If String.IsNullOrEmpty(Me.lblTelephoneHomeCountryCode.Text) Then
                .comCallingCode.SelectedIndex = -1
            Else
                ' Get the object from the global collection.
                tmpCallingCode = CallingCodes(Me.lblTelephoneHomeCountryCode.Text)
                ' A code not found in CallingCodes is treated as custom: the last combo entry is
                ' selected, and the text goes into the custom box, which is made visible.
                If tmpCallingCode Is Nothing Then
                    .comCallingCode.SelectedIndex = .comCallingCode.Items.Count - 1
                    .txtCustomCallingCode.Text = Me.lblTelephoneHomeCountryCode.Text
                    .lblCustomCallingCode.Show()
                    .txtCustomCallingCode.Show()
                Else
                    ' Select the object in the dialog.
                    .comCallingCode.SelectedItem = tmpCallingCode
                End If
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' After OK, an index of -1 clears every label. A CallingCode item supplies its
                ' Code. Any other item takes the custom box text, so whatever was typed there
                ' lands unchanged in all five labels.
                If .comCallingCode.SelectedIndex = -1 Then
                    Me.lblTelephoneHomeCountryCode.Text = String.Empty
                    Me.lblTelephoneWorkCountryCode.Text = String.Empty
                    Me.lblTelephoneMobileCountryCode.Text = String.Empty
                    Me.lblTelephoneFaxCountryCode.Text = String.Empty
                    Me.lblTelephonePagerCountryCode.Text = String.Empty
                Else
                    ' The combo can hold entries that are not CallingCode objects, such as the
                    ' last entry used for custom codes above. The TypeOf test tells them apart.
                    If TypeOf .comCallingCode.SelectedItem Is CallingCode Then
                        tmpCallingCode = DirectCast(.comCallingCode.SelectedItem, CallingCode)
                        Me.lblTelephoneHomeCountryCode.Text = tmpCallingCode.Code
                        Me.lblTelephoneWorkCountryCode.Text = tmpCallingCode.Code
                        Me.lblTelephoneMobileCountryCode.Text = tmpCallingCode.Code
                        Me.lblTelephoneFaxCountryCode.Text = tmpCallingCode.Code
                        Me.lblTelephonePagerCountryCode.Text = tmpCallingCode.Code
                    Else
                        Me.lblTelephoneHomeCountryCode.Text = .txtCustomCallingCode.Text
                        Me.lblTelephoneWorkCountryCode.Text = .txtCustomCallingCode.Text
                        Me.lblTelephoneMobileCountryCode.Text = .txtCustomCallingCode.Text
                        Me.lblTelephoneFaxCountryCode.Text = .txtCustomCallingCode.Text
                        Me.lblTelephonePagerCountryCode.Text = .txtCustomCallingCode.Text
                    End If
                End If
            End If
            ' Disposed whatever the dialog returned, for the same ShowDialog reason as the
            ' localization dialog.
            .Dispose()
        End With
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " General "
    Private Sub txtNotes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNotes.KeyDown
        ' Ctrl+A selects all of the notes text, and SuppressKeyPress stops the keystroke from
        ' reaching the text box afterward. Other Ctrl combinations pass through untouched.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    DirectCast(sender, TextBox).SelectAll()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub
#End Region

#Region " Security "
    ''' <summary>
    ''' Shared entry point that flags a hot key conflict on a control through ErrorProvider. The
    ''' message is loaded from the main string resources on each call.
    ''' </summary>
    Friend Sub InvalidHotKey(ByVal control As HotKeyCompositeControl)
        ' Show an error.
        ' Create ResourceManager for the main dialog
        Dim mainResources As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
        Me.ErrorProvider.SetError(control, mainResources.GetString("HotKeyConflictMessage"))
    End Sub

    Private Sub hkcAutoComplete_InvalidHotKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles hkcAutoComplete.InvalidHotKey
        ' Forwards the control's event to InvalidHotKey with the sending control.
        InvalidHotKey(CType(sender, HotKeyCompositeControl))
    End Sub

    ''' <summary>
    ''' Passing an empty message removes the ErrorProvider icon and text for that control.
    ''' </summary>
    Friend Sub ValidHotKey(ByVal control As HotKeyCompositeControl)
        ' Remove error to define valid hot key.
        Me.ErrorProvider.SetError(control, String.Empty)
    End Sub

    Private Sub hkcAutoComplete_ValidHotKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles hkcAutoComplete.ValidHotKey
        ' Forwards the control's event to ValidHotKey with the sending control.
        ValidHotKey(CType(sender, HotKeyCompositeControl))
    End Sub
#End Region

    ''' <summary>
    ''' Sets the button image from the icon dialog. An index above -1 means an icon from
    ''' Icons.MasterImageList, shown through ImageList and ImageIndex; otherwise the dialog's own
    ''' SelectedImage is used directly. Any result other than OK leaves the button unchanged.
    ''' </summary>
    Private Sub btnIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIcon.Click
        ' Shows a busy cursor while the dialog builds; it is reset to Default after disposal.
        Me.Cursor = Cursors.AppStarting
        Dim selectIconDialog As New frmSelectIcon
        Select Case selectIconDialog.ShowDialog
            Case Windows.Forms.DialogResult.OK
                If selectIconDialog.SelectedImageIndex > -1 Then
                    With DirectCast(sender, Button)
                        .ImageList = Icons.MasterImageList
                        .ImageIndex = selectIconDialog.SelectedImageIndex
                        .Image = Nothing
                    End With
                Else
                    ' For a custom image, ImageIndex -1 and ImageList Nothing detach the button
                    ' from the master list, so only Image supplies the picture.
                    With DirectCast(sender, Button)
                        .Image = selectIconDialog.SelectedImage
                        .ImageIndex = -1
                        .ImageList = Nothing
                    End With
                End If
        End Select
        ' Disposed whatever the result, since ShowDialog leaves the form undisposed.
        selectIconDialog.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

End Class
