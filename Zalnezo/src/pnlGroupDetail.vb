''' <summary>
''' Shows one group's icon, description and record counts for the current user, plus links and
''' pictures for adding a password, identity or subgroup under that group. The constructor stores
''' the group, applies theme colours and fonts, computes the two counts and assigns tooltips. Both
''' counts come from one recursive helper that adds into a ByRef counter: one stays at the top level
''' and one descends into subgroups. Each Add link and its matching picture call the same protected
''' method, which raises the event with the stored group as the parent.
''' </summary>
Public Class pnlGroupDetail
    Inherits TransparentUserControl

    ''' <summary>
    ''' Each Add event passes the stored group so the handler knows where the new item belongs.
    ''' </summary>
    Public Event AddPassword(ByVal groupParent As List.ListItem.Group)
    Protected Sub OnAddPassword()
        RaiseEvent AddPassword(Me.currentGroup)
    End Sub
    Public Event AddIdentity(ByVal groupParent As List.ListItem.Group)
    Protected Sub OnAddIdentity()
        RaiseEvent AddIdentity(Me.currentGroup)
    End Sub
    Public Event AddGroup(ByVal groupParent As List.ListItem.Group)
    Protected Sub OnAddGroup()
        RaiseEvent AddGroup(Me.currentGroup)
    End Sub

#Region " Private Variables "
    ''' <summary>
    ''' Set once in the constructor and used as the parent for every Add event and as the root for
    ''' both counts; both counting functions return 0 when it is Nothing.
    ''' </summary>
    Private currentGroup As List.ListItem.Group
#End Region

#Region " Constructor "
    Sub New(ByVal group As List.ListItem.Group)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Save off the group data
        Me.currentGroup = group

        ' Set up UI elements
        pnlSpacer.BackColor = UI.Theming.Colors.PaneSeparator
        pnlSpacerActionLinks.BackColor = UI.Theming.Colors.PaneSeparator

        lblDescription.Font = UI.Fonts.HeaderFont
        lblDescription.ForeColor = UI.Theming.Colors.HeaderText

        lblItemCountDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        lblItemCount.ForeColor = UI.Theming.Colors.WindowText

        lblItemTotalCountDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        lblItemTotalCount.ForeColor = UI.Theming.Colors.WindowText

        lnkAddPassword.SetLinkColor(UI.Theming.Colors.Hyperlink)
        lnkAddIdentity.SetLinkColor(UI.Theming.Colors.Hyperlink)
        lnkAddGroup.SetLinkColor(UI.Theming.Colors.Hyperlink)

        Win32.SetGoodHandCursor(picAddPassword)
        Win32.SetGoodHandCursor(picAddIdentity)
        Win32.SetGoodHandCursor(picAddGroup)

        ' Set group icon and description
        Try
            ' An ImageIndex of -1 means the group carries its own image; any other index reads
            ' from the shared image list. Any exception, such as an index outside that list,
            ' leaves the icon blank.
            If group.ImageIndex = -1 Then
                picIcon.Image = group.Image
            Else
                picIcon.Image = Icons.MasterImageList.Images(group.ImageIndex)
            End If
        Catch ex As Exception
            picIcon.Image = Nothing
        End Try
        lblDescription.Text = group.Description

        ' Show item access counts
        lblItemCount.Text = CountUserItemAccess(Users.CurrentUser).ToString()
        ' The first count covers only records directly in this group, while the second also
        ' includes subgroups. A group holding 2 accessible records and a subgroup with 3 more
        ' shows 2 and 5.
        lblItemTotalCount.Text = CountTotalUserItemAccess(Users.CurrentUser).ToString()

        ' Set up supplementary tooltip text for item count labels and "Add" links/pictures
        Dim resourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        ToolTip.SetToolTip(picAddPassword, resourceManager.GetString("CreatePasswordSupplementalText"))
        ToolTip.SetToolTip(lnkAddPassword, resourceManager.GetString("CreatePasswordSupplementalText"))
        ToolTip.SetToolTip(picAddIdentity, resourceManager.GetString("CreateIdentitySupplementalText"))
        ToolTip.SetToolTip(lnkAddIdentity, resourceManager.GetString("CreateIdentitySupplementalText"))
        ToolTip.SetToolTip(picAddGroup, resourceManager.GetString("CreateGroupSupplementalText"))
        ToolTip.SetToolTip(lnkAddGroup, resourceManager.GetString("CreateGroupSupplementalText"))
        ToolTip.SetToolTip(lblItemCountDescriptor, resourceManager.GetString("ItemCountGroupSupplementalText"))
        ToolTip.SetToolTip(lblItemCount, resourceManager.GetString("ItemCountGroupSupplementalText"))
        ToolTip.SetToolTip(lblItemTotalCountDescriptor, resourceManager.GetString("ItemCountTotalGroupSupplementalText"))
        ToolTip.SetToolTip(lblItemTotalCount, resourceManager.GetString("ItemCountTotalGroupSupplementalText"))
    End Sub

    ''' <summary>
    ''' Reapplies the header font whenever this control's font changes, so the description keeps its
    ''' header styling.
    ''' </summary>
    Private Sub pnlGroupDetail_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        lblDescription.Font = UI.Fonts.HeaderFont
    End Sub
#End Region

#Region " Item Counting "
    Private Function CountUserItemAccess(ByVal user As Users.User) As Integer
        If currentGroup Is Nothing Then Return 0
        Dim count As Integer = 0
        CountUserRecordAccessIterateChildren(user, Me.currentGroup, count, False)
        Return count
    End Function
    Private Function CountTotalUserItemAccess(ByVal user As Users.User) As Integer
        If currentGroup Is Nothing Then Return 0
        Dim count As Integer = 0
        CountUserRecordAccessIterateChildren(user, Me.currentGroup, count, True)
        Return count
    End Function
    ''' <summary>
    ''' Every level adds into the same ByRef counter, so the caller's variable holds the grand total
    ''' once the outermost call returns. Item types other than Group and Record are skipped, and
    ''' subgroups are entered only when recurse is True.
    ''' </summary>
    Private Sub CountUserRecordAccessIterateChildren(ByVal user As Users.User, ByVal group As List.ListItem.Group, ByRef count As Integer, ByVal recurse As Boolean)
        For Each listItem As List.ListItem In group.Items
            If TypeOf listItem Is List.ListItem.Group Then
                ' If we're supposed to, recurse into groups to get additional access
                If recurse Then
                    CountUserRecordAccessIterateChildren(user, CType(listItem, List.ListItem.Group), count, True)
                End If
            ElseIf TypeOf listItem Is List.ListItem.Record Then
                ' Check this item for the user specified
                If CType(listItem, List.ListItem.Record)(user) Then
                    count += 1
                End If
            End If
        Next
    End Sub
#End Region

#Region " Layout "
    ''' <summary>
    ''' Each spacer's width is the client width minus its horizontal margin: a 300-pixel client with
    ''' 3-pixel margins on both sides gives 294. The widths are recalculated on every layout pass,
    ''' so the spacers follow resizing.
    ''' </summary>
    Private Sub pnlBase_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
        ' Stretch spacers to same width as client area
        Dim parent As FlowLayoutPanel = CType(sender, FlowLayoutPanel)

        pnlSpacer.Width = parent.ClientSize.Width - pnlSpacer.Margin.Horizontal
        pnlSpacerActionLinks.Width = parent.ClientSize.Width - pnlSpacerActionLinks.Margin.Horizontal

        parent = Nothing
    End Sub
#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' The link and the picture for each action call the same On method, so either one raises the
    ''' event in the same way.
    ''' </summary>
    Private Sub lnkAddPassword_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddPassword.LinkClicked
        OnAddPassword()
    End Sub
    Private Sub picAddPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddPassword.Click
        OnAddPassword()
    End Sub
    Private Sub lnkAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddIdentity.LinkClicked
        OnAddIdentity()
    End Sub
    Private Sub picAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddIdentity.Click
        OnAddIdentity()
    End Sub
    Private Sub lnkAddGroup_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddGroup.LinkClicked
        OnAddGroup()
    End Sub
    Private Sub picAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAddGroup.Click
        OnAddGroup()
    End Sub
#End Region

End Class
