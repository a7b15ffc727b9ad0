''' <summary>
''' Shows the details of one vault file in a panel: its icon, name, path, a warning if it was
''' changed outside the program, and a count of records the current user can access. All of these
''' are filled in once by the constructor from the file passed in. The count comes from a walk
''' through the file's nested item groups. Clicks on the reload button and on the add links and
''' their icons are passed on as public events for a container to handle, so the panel itself
''' changes no data.
''' </summary>
Public Class pnlFileDetail

    ''' <summary>
    ''' The file given to the constructor. The counting functions return 0 when it is Nothing, and
    ''' the reload event hands it back to the listener.
    ''' </summary>
    Private File As Zalnezo.File.VaultFile

    Sub New(ByVal targetFile As Zalnezo.File.VaultFile)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Save file information
        Me.File = targetFile


        ' Style form

        pnlSpacer.BackColor = UI.Theming.Colors.PaneSeparator
        ' These separator widths are kept in step with the panel by the pnlBase layout handler.
        pnlSpacerActionLinks.BackColor = UI.Theming.Colors.PaneSeparator

        lblName.Font = UI.Fonts.HeaderFont
        lblName.ForeColor = UI.Theming.Colors.HeaderText
        lblFileModifiedWarningTitle.Font = UI.Fonts.HeaderFont
        lblPathDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        lblPath.ForeColor = UI.Theming.Colors.WindowText
        lblItemCountDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        lblItemCount.ForeColor = UI.Theming.Colors.WindowText
        lblFileEmptyInstruction.ForeColor = UI.Theming.Colors.WindowText

        lnkAddPassword.SetLinkColor(UI.Theming.Colors.Hyperlink)
        lnkAddIdentity.SetLinkColor(UI.Theming.Colors.Hyperlink)
        lnkAddGroup.SetLinkColor(UI.Theming.Colors.Hyperlink)

        Win32.SetGoodHandCursor(picAddPassword)
        Win32.SetGoodHandCursor(picAddIdentity)
        Win32.SetGoodHandCursor(picAddGroup)

        ' Load icon and associated text from the file record into the controls on this form

        ' Icon
        Try
            ' An ImageIndex of -1 means the file's own Image is used. Any other value picks an
            ' entry from the shared master image list.
            If targetFile.Items.ImageIndex = -1 Then
                ' Use image property
                picIcon.Image = targetFile.Items.Image
            Else
                ' Use preferred index
                picIcon.Image = Icons.MasterImageList.Images(targetFile.Items.ImageIndex)
            End If
        Catch
            ' Any exception from either branch, such as an index outside the image list, leaves
            ' the panel without an icon instead of stopping construction.
            picIcon.Image = Nothing
        End Try

        ' Title displaying file name
        lblName.Text = targetFile.Name

        ' File path bar below title
        lblPath.Text = targetFile.Path

        ' Hide the modified external warning if the file has not been modified
        pnlFileModifiedWarning.Visible = targetFile.ModifiedExternal

        ' Fill in "Item count" field
        Dim count As Integer = CountTotalUserItemAccess(Users.CurrentUser)
        ' The count is recursive. For example, two accessible records at the top level plus one
        ' inside a subgroup gives 3, where CountUserItemAccess would give 2.
        lblItemCount.Text = count.ToString()

        ' If the count is zero, hide the group of items that contain quantitative data
        If count = 0 Then
            ' When the user can reach no records, the quantitative table is swapped for the
            ' empty-file instruction text.
            tblFileInfo.Hide()
            lblFileEmptyInstruction.Show()
        End If

        ' Load tooltips
        Dim manager As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(Zalnezo.frmMain).Assembly)

        ' Each tooltip string is shared by the icon and the link that trigger the same action.
        ToolTip.SetToolTip(picAddPassword, manager.GetString("CreatePasswordSupplementalText"))
        ToolTip.SetToolTip(lnkAddPassword, manager.GetString("CreatePasswordSupplementalText"))
        ToolTip.SetToolTip(picAddIdentity, manager.GetString("CreateIdentitySupplementalText"))
        ToolTip.SetToolTip(lnkAddIdentity, manager.GetString("CreateIdentitySupplementalText"))
        ToolTip.SetToolTip(picAddGroup, manager.GetString("CreateGroupSupplementalText"))
        ToolTip.SetToolTip(lnkAddGroup, manager.GetString("CreateGroupSupplementalText"))
        ToolTip.SetToolTip(lblItemCountDescriptor, manager.GetString("ItemCountFileSupplementalText"))
        ToolTip.SetToolTip(lblItemCount, manager.GetString("ItemCountFileSupplementalText"))
    End Sub

    ''' <summary>
    ''' Counts only the accessible records directly in the file's top-level group, because subgroups
    ''' are skipped when recurse is False.
    ''' </summary>
    Private Function CountUserItemAccess(ByVal user As Users.User) As Integer
        If Me.File Is Nothing Then Return 0

        Dim total As Integer = 0
        CountUserRecordAccessIterateChildren(user, Me.File.Items, total, False)
        Return total
    End Function

    ''' <summary>
    ''' Counts accessible records in the top-level group and in every nested group below it.
    ''' </summary>
    Private Function CountTotalUserItemAccess(ByVal user As Users.User) As Integer
        If Me.File Is Nothing Then Return 0

        Dim total As Integer = 0
        CountUserRecordAccessIterateChildren(user, Me.File.Items, total, True)
        Return total
    End Function

    ''' <summary>
    ''' Adds to count in place, so one total builds up across all recursive calls. Groups themselves
    ''' are never counted, and items that are neither a group nor a record are ignored. The record
    ''' test uses the record's default property indexed by the user.
    ''' </summary>
    Private Sub CountUserRecordAccessIterateChildren(ByVal user As Users.User, ByVal group As Zalnezo.List.ListItem.Group, ByRef count As Integer, ByVal recurse As Boolean)
        ' Iterate through each of the list items in this group
        For Each obj As Zalnezo.List.ListItem In group.Items
            ' Is this object a group?
            If TypeOf obj Is Zalnezo.List.ListItem.Group Then
                ' Yes; just process it recursively
                If recurse Then
                    ' The subgroup is walked with the same user, counter and recurse flag, so any
                    ' depth of nesting is covered.
                    CountUserRecordAccessIterateChildren(user, obj, count, recurse)
                End If

            ElseIf TypeOf obj Is Zalnezo.List.ListItem.Record Then
                ' Yes; check if this user has access to it
                If DirectCast(obj, Zalnezo.List.ListItem.Record)(user) Then count += 1

            End If
        Next
    End Sub

#Region "Event handlers"
    ''' <summary>
    ''' Raised by the reload button with the file this panel was built for. Reloading is left
    ''' entirely to the handler.
    ''' </summary>
    Public Event ReloadFile(ByVal sender As Object, ByVal e As ReloadFileEventArgs)
    Public Class ReloadFileEventArgs
        Inherits EventArgs
        Public File As Zalnezo.File.VaultFile
        Sub New(ByVal targetFile As Zalnezo.File.VaultFile)
            Me.File = targetFile
        End Sub
    End Class
    Protected Sub OnReloadFile(ByVal targetFile As Zalnezo.File.VaultFile)
        RaiseEvent ReloadFile(Me, New ReloadFileEventArgs(targetFile))
    End Sub
    ''' <summary>
    ''' After a font change on the panel, the header font is applied again so the title labels keep
    ''' UI.Fonts.HeaderFont.
    ''' </summary>
    Private Sub pnlFileDetail_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        lblName.Font = UI.Fonts.HeaderFont
        lblFileModifiedWarningTitle.Font = UI.Fonts.HeaderFont
    End Sub

    Private Sub btnReloadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReloadFile.Click
        OnReloadFile(File)
    End Sub

    ''' <summary>
    ''' Stretches both separators across the flow panel's client width minus their own margins. For
    ''' example, a width of 400 with 3-pixel left and right margins gives 394.
    ''' </summary>
    Private Sub pnlFileBase_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
        With DirectCast(sender, FlowLayoutPanel)
            pnlSpacer.Width = .ClientSize.Width - pnlSpacer.Margin.Horizontal
            pnlSpacerActionLinks.Width = .ClientSize.Width - pnlSpacerActionLinks.Margin.Horizontal
        End With
    End Sub

    ''' <summary>
    ''' AddPassword, AddIdentity and AddGroup are each raised from either the link label or the
    ''' picture beside it.
    ''' </summary>
    Public Event AddPassword(ByVal sender As Object, ByVal e As EventArgs)
    Protected Sub OnAddPassword()
        RaiseEvent AddPassword(Me, New EventArgs())
    End Sub
    Private Sub lnkAddPassword_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddPassword.LinkClicked
        OnAddPassword()
    End Sub
    Private Sub picAddPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddPassword.Click
        OnAddPassword()
    End Sub


    Public Event AddIdentity(ByVal sender As Object, ByVal e As EventArgs)
    Protected Sub OnAddIdentity()
        RaiseEvent AddIdentity(Me, New EventArgs())
    End Sub
    Private Sub lnkAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddIdentity.LinkClicked
        OnAddIdentity()
    End Sub
    Private Sub picAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddIdentity.Click
        OnAddIdentity()
    End Sub


    Public Event AddGroup(ByVal sender As Object, ByVal e As EventArgs)
    Protected Sub OnAddGroup()
        RaiseEvent AddGroup(Me, New EventArgs())
    End Sub
    Private Sub lnkAddGroup_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddGroup.LinkClicked
        OnAddGroup()
    End Sub
    Private Sub picAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddGroup.Click
        OnAddGroup()
    End Sub
#End Region
End Class
