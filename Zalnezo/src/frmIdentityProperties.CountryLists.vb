' Sets up and runs the identity properties dialog. The constructor sets the title, icon, display
' names and address languages, fills the country lists, and picks a group sorter from the current
' user's sort key. The window title tracks the description box. The mailing and billing addresses
' each keep a language, and their country and state lists show names in that language, or in the
' application default when it is Nothing. Countries and states are found again by their shown text
' plus a language, so any existing selection must be read before the lists are rebuilt.
Imports Zalnezo.Globalization
Imports Zalnezo.UI
Imports System.IO
Imports Zalnezo.Win32

Partial Public Class frmIdentityProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' btnAddUser_Click takes any user it adds back to the access list out of this collection, so
    ''' that user is no longer listed here.
    ''' </summary>
    Friend RemoveUserAccessObjects As New RemoveUserAccessObjectCollection()

#Region " Identity-Specific Tab Controls "
#Region " Custom Fields "

#End Region
#End Region

    ''' <summary>
    ''' Either language may be Nothing, in which case that address's lists use
    ''' ApplicationDefaultLanguage.
    ''' </summary>
    Public Sub New(Optional ByVal addressMailingLang As Language = Nothing, Optional ByVal addressBillingLang As Language = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Font = Fonts.WindowFont

        Dim resourceManager As Resources.ResourceManager = New Resources.ResourceManager("Zalnezo.frmIdentityProperties.Strings", GetType(frmIdentityProperties).Assembly)
        Me.Text = resourceManager.GetString("TitleNullDescription")

        Me.btnIcon.ImageList = Icons.MasterImageList
        SetGoodHandCursor(Me.btnIcon)
        Me.txtDescription.SetFont(Fonts.HeaderFont)
        ' Centres the description box vertically on the icon: an icon at Top 10 with Height 32 and
        ' a box of Height 20 gives 10 + (32 - 20) \ 2 = 16.
        Me.txtDescription.Top = Me.btnIcon.Top + (Me.btnIcon.Height - Me.txtDescription.Height) \ 2

        Me.PopulateDisplayNames()

        ' The languages must be set before PopulateCountries, which reads them to choose display
        ' names.
        Me.AddressMailingLanguage = addressMailingLang
        Me.AddressBillingLanguage = addressBillingLang

        Me.PopulateCountries()

        ' With no current user, the sorter set up by the designer is left unchanged.
        If Users.CurrentUser IsNot Nothing Then
            Select Case Users.CurrentUser.SortKey

                ' Date-based keys fall back to sorting groups by description, in the same
                ' direction as the key.
                Case UI.Sorting.SortKey.DescriptionAscending, UI.Sorting.SortKey.DateCreatedAscending, UI.Sorting.SortKey.DateModifiedAscending
                    Me.comParentGroup.GroupSorter = New UI.Sorting.Comparers.GroupDescriptionAscendingComparer

                Case UI.Sorting.SortKey.DescriptionDescending, UI.Sorting.SortKey.DateCreatedDescending, UI.Sorting.SortKey.DateModifiedDescending
                    Me.comParentGroup.GroupSorter = New UI.Sorting.Comparers.GroupDescriptionDescendingComparer

                ' SortKey.None turns off sorting and drops the comparer, leaving groups in
                ' insertion order.
                Case UI.Sorting.SortKey.None
                    Me.comParentGroup.Sorted = False
                    Me.comParentGroup.GroupSorter = Nothing

            End Select
        End If
    End Sub

    Private Sub frmIdentityProperties_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' A description already loaded before showing means the prompt is hidden, so the title
        ' uses the template with {0} replaced by that description.
        If Not Me.txtDescription.ShowPrompt Then
            Me.Text = Strings.GetString("Zalnezo.frmIdentityProperties.Strings", GetType(frmIdentityProperties).Assembly, "TitleNormalTemplate").Replace("{0}", Me.txtDescription.Text)
        End If
    End Sub

    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescription.Leave
        Dim resourceManager As Resources.ResourceManager = New Resources.ResourceManager("Zalnezo.frmIdentityProperties.Strings", GetType(frmIdentityProperties).Assembly)

        ' The sender is cast to PromptTextBox, so this handler only suits prompt boxes such as
        ' txtDescription. A prompt or empty text gives the null-description title.
        If CType(sender, PromptTextBox).ShowPrompt OrElse CType(sender, TextBox).TextLength = 0 Then
            Me.Text = resourceManager.GetString("TitleNullDescription")
        Else
            Me.Text = resourceManager.GetString("TitleNormalTemplate").Replace("{0}", CType(sender, TextBox).Text)
        End If
    End Sub

#Region " Country/State Lists "
    ''' <summary>
    ''' Clears and refills both country lists in the order of Countries, so any current selection is
    ''' lost. PopulateCountriesRetainSelections preserves it.
    ''' </summary>
    Private Sub PopulateCountries()
        Me.comAddressMailingCountry.Items.Clear()
        Me.comAddressBillingCountry.Items.Clear()

        For Each countryItem As Globalization.Country In Countries
            If Me.AddressMailingLanguage Is Nothing Then
                Me.comAddressMailingCountry.Items.Add(countryItem.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode))
            Else
                Me.comAddressMailingCountry.Items.Add(countryItem.GetDisplayName(Me.AddressMailingLanguage.ISOLanguageCode))
            End If

            If Me.AddressBillingLanguage Is Nothing Then
                Me.comAddressBillingCountry.Items.Add(countryItem.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode))
            Else
                Me.comAddressBillingCountry.Items.Add(countryItem.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works in three stages: look up the selected country and state by their text in the old
    ''' languages, rebuild the lists in the new languages, then write the same places back under
    ''' their new names.
    ''' </summary>
    Private Sub PopulateCountriesRetainSelections(ByVal oldAddressMailingLanguage As Language, ByVal oldAddressBillingLanguage As Language)
        ' The shown text is only meaningful in the language the list was filled with, which is why
        ' the old language is passed rather than the current one.
        Dim mailingCountry As Country = Countries(Me.comAddressMailingCountry.Text, oldAddressMailingLanguage)
        Dim billingCountry As Country = Countries(Me.comAddressBillingCountry.Text, oldAddressBillingLanguage)
        Dim mailingState As Globalization.Region = Nothing
        Dim billingState As Globalization.Region = Nothing

        If mailingCountry IsNot Nothing Then
            ' A country with no Regions has no state to carry over, so mailingState stays Nothing.
            If mailingCountry.Regions IsNot Nothing Then
                mailingState = mailingCountry.Regions(Me.comAddressMailingState.Text, oldAddressMailingLanguage)
            End If
        End If

        If billingCountry IsNot Nothing Then
            If billingCountry.Regions IsNot Nothing Then
                billingState = billingCountry.Regions(Me.comAddressBillingState.Text, oldAddressBillingLanguage)
            End If
        End If

        Me.PopulateCountries()

        ' Setting the country text selects the matching item and fires SelectedIndexChanged, which
        ' refills the state list in the new language. This is why states are restored only after
        ' countries.
        If mailingCountry IsNot Nothing Then
            If Me.AddressMailingLanguage Is Nothing Then
                Me.comAddressMailingCountry.Text = mailingCountry.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode)
            Else
                Me.comAddressMailingCountry.Text = mailingCountry.GetDisplayName(Me.AddressMailingLanguage.ISOLanguageCode)
            End If
        End If

        If billingCountry IsNot Nothing Then
            If Me.AddressBillingLanguage Is Nothing Then
                Me.comAddressBillingCountry.Text = billingCountry.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode)
            Else
                Me.comAddressBillingCountry.Text = billingCountry.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
            End If
        End If

        If mailingState IsNot Nothing Then
            If Me.AddressMailingLanguage Is Nothing Then
                Me.comAddressMailingState.Text = mailingState.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode)
            Else
                Me.comAddressMailingState.Text = mailingState.GetDisplayName(Me.AddressMailingLanguage.ISOLanguageCode)
            End If
        End If

        If billingState IsNot Nothing Then
            If Me.AddressBillingLanguage Is Nothing Then
                Me.comAddressBillingState.Text = billingState.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode)
            Else
                Me.comAddressBillingState.Text = billingState.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode)
            End If
        End If
    End Sub

    Private Sub comAddressMailingCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comAddressMailingCountry.SelectedIndexChanged
        ' Clearing first means a country that is not found, or has no Regions, leaves an empty
        ' state list rather than the previous country's states.
        Me.comAddressMailingState.Items.Clear()

        ' The list was filled using AddressMailingLanguage, or the default when it is Nothing, so
        ' the lookup uses the same language to match the shown name.
        Dim selectedCountry As Country = Countries(CType(sender, ComboBox).Text, Me.AddressMailingLanguage)

        If selectedCountry IsNot Nothing AndAlso selectedCountry.Regions IsNot Nothing Then
            For Each regionItem As Globalization.Region In selectedCountry.Regions
                If Me.AddressMailingLanguage Is Nothing Then
                    Me.comAddressMailingState.Items.Add(regionItem.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode))
                Else
                    Me.comAddressMailingState.Items.Add(regionItem.GetDisplayName(Me.AddressMailingLanguage.ISOLanguageCode))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the mailing handler for the billing address, using AddressBillingLanguage.
    ''' </summary>
    Private Sub comAddressBillingCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comAddressBillingCountry.SelectedIndexChanged
        Me.comAddressBillingState.Items.Clear()

        Dim selectedCountry As Country = Countries(CType(sender, ComboBox).Text, Me.AddressBillingLanguage)

        If selectedCountry IsNot Nothing AndAlso selectedCountry.Regions IsNot Nothing Then
            For Each regionItem As Globalization.Region In selectedCountry.Regions
                If Me.AddressBillingLanguage Is Nothing Then
                    Me.comAddressBillingState.Items.Add(regionItem.GetDisplayName(ApplicationDefaultLanguage.ISOLanguageCode))
                Else
                    Me.comAddressBillingState.Items.Add(regionItem.GetDisplayName(Me.AddressBillingLanguage.ISOLanguageCode))
                End If
            Next
        End If
    End Sub
#End Region

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With no description, one is derived from the name fields. SelectedIndex is cast straight
        ' to DisplayNames, so the order of comDisplayName's items must match that enum's order.
        If Me.txtDescription.ShowPrompt OrElse Me.txtDescription.TextLength = 0 Then
            If Me.comDisplayName.SelectedIndex = -1 OrElse String.IsNullOrEmpty(Globalization.DisplayName.GetDisplayName(CType(Me.comDisplayName.SelectedIndex, Globalization.DisplayName.DisplayNames), Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, False)) Then
                ' When no format is chosen or the derived name is empty, the dialog stays open on
                ' the General tab with focus in the description.
                MessageBox.Show(Strings.GetString("Zalnezo.frmIdentityProperties.Strings", GetType(frmIdentityProperties).Assembly, "NullIdentityDescriptionMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.TabControl.SelectTab(Me.tabGeneral)
                Me.txtDescription.Focus()
                Return
            Else
                ' Stores the derived name so the identity is never accepted without a description.
                Me.txtDescription.Text = Globalization.DisplayName.GetDisplayName(CType(Me.comDisplayName.SelectedIndex, Globalization.DisplayName.DisplayNames), Me.comNameTitle.Text, Me.txtNameFirst.Text, Me.txtNameMiddle.Text, Me.txtNameLast.Text, Me.comNameSuffix.Text, False)
            End If
        End If

        ' The result is set before Close so the caller's ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub numCreditCard1Expiry_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles numCreditCard1ExpiryMonth.Enter, numCreditCard1ExpiryYear.Enter
        With CType(sender, NumericUpDown)
            ' Selecting all of the text on entry means typing replaces the month or year instead
            ' of adding to it.
            .Select(0, .Text.Length)
        End With
    End Sub

    Private Sub btnAddUser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddUser.Click
        Dim dlgSelectUser As New frmSelectUser

        ' Users already in the list are passed as exclusions, so the picker cannot add the same
        ' user twice.
        For Each lvi As ListViewItem In Me.lvAccessControlList.Items
            dlgSelectUser.ExcludedUsers.Add(CType(lvi.Tag, Users.User))
        Next

        dlgSelectUser.DefaultFile = Identity.File
        If dlgSelectUser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each selectedUser As Users.User In dlgSelectUser.Users
                ' A user removed earlier in this dialog and now added back no longer has a pending
                ' removal.
                If Me.RemoveUserAccessObjects.Contains(selectedUser) Then Me.RemoveUserAccessObjects.Remove(selectedUser)
                Dim lvi As New ListViewItem
                lvi.Text = selectedUser.Name
                ' Image index 0 refers to the first image in the list view's image list.
                lvi.ImageIndex = 0
                lvi.Tag = selectedUser
                Me.lvAccessControlList.Items.Add(lvi)
            Next
        End If

        ' Dispose is needed because a form shown with ShowDialog is hidden, not disposed, when it
        ' closes.
        dlgSelectUser.Dispose()
    End Sub
End Class
