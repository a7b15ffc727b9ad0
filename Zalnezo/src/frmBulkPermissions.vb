''' <summary>
''' Form that presents a user interface for changiing sharing permissions
''' for multiple items in a PasswordVault.
''' </summary>
''' <remarks></remarks>
Partial Public Class frmBulkPermissions
    Inherits Windows.Forms.Form

#Region "Enumerations"

    Private Enum PermissionLevel
        NoAccess
        FullAccess
        SomeAccess
    End Enum

#End Region

#Region "Fields"

    Private SelectedRecords() As List.ListItem.Record

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Form intitialize routine. Note that if you change the size of the form
    ''' also change the form's MinimumSize property.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal records() As List.ListItem.Record)
        InitializeComponent()

        ' Set the font for this UI
        Me.Font = Zalnezo.UI.Fonts.WindowFont

        Me.PermissionColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Cells store CheckState values rather than Booleans, so btnOK_Click can read each row
        ' with CInt and a Select Case on PermissionLevel, whose numbers are the CheckState ones.
        ' Mono's check box cells show only Boolean and CheckState values, and commit a click on a
        ' two-state cell as a Boolean, which a CheckState value type would refuse.
        Me.PermissionColumn.CellTemplate.ValueType = GetType(Object)
        Me.PermissionColumn.TrueValue = CheckState.Checked
        Me.PermissionColumn.FalseValue = CheckState.Unchecked
        Me.PermissionColumn.IndeterminateValue = CheckState.Indeterminate

        Me.SelectedRecords = records

        Me.RefreshRecordList()
        Me.RefreshList()
    End Sub

#End Region

#Region "Methods"

    Private Sub RefreshRecordList()
        If Me.SelectedRecords Is Nothing Then Return
        If Zalnezo.Users.CurrentUser Is Nothing Then Return
        SyncLock Zalnezo.Users.CurrentUser
            Me.lvSelection.Items.Clear()

            Me.ilIcons.Images.Clear()
            ' Index zero is the fallback used when a record's icon cannot be added.
            Me.ilIcons.Images.Add(My.Resources.blank_16_16_16M)     'Add a default "blank" icon at index zero.
            Dim NewListItem As ListViewItem = Nothing
            For Each PV As List.ListItem.Record In Me.SelectedRecords       'Loop through the new Records
                NewListItem = New ListViewItem()
                With NewListItem                                'Add a ListView item for lvSelection.
                    If TypeOf PV Is List.ListItem.Password Then ' Set .Text property to item description
                        .Text = CType(PV, List.ListItem.Password).DescriptionCached(Zalnezo.Users.CurrentUser)
                    ElseIf TypeOf PV Is List.ListItem.Identity Then
                        .Text = CType(PV, List.ListItem.Identity).DescriptionCached(Zalnezo.Users.CurrentUser)
                    End If
                    Try
                        ' An ImageIndex of -1 means the record carries its own image instead of
                        ' one from the master list.
                        If PV.ImageIndex = -1 Then
                            Me.ilIcons.Images.Add(PV.Image)
                        Else
                            Me.ilIcons.Images.Add(Icons.MasterImageList.Images(PV.ImageIndex))
                        End If
                        ' Each record appends one image, so the newest is last: after the blank
                        ' and two records, the third record gets index 3.
                        .ImageIndex = (Me.ilIcons.Images.Count - 1)
                    Catch
                        .ImageIndex = 0
                    End Try
                End With
                Me.lvSelection.Items.Add(NewListItem)
            Next
        End SyncLock

        ' For example, three records with a template containing {0} show 3 in its place.
        Me.lblRecordCount.Text = Strings.GetString("Zalnezo.frmBulkPermissions.Strings", GetType(frmBulkPermissions).Assembly, "ItemCountTemplate").Replace("{0}", Me.SelectedRecords.Length.ToString())
    End Sub

    Private Sub RefreshList()
        Dim RowIndex As Integer
        Dim UserAccessCount As Integer

        ' With no open file the grid stays empty and OK applies nothing.
        If File.CurrentFile Is Nothing Then Return

        For Each User As Users.User In File.CurrentFile.Users
            RowIndex = Me.dgvPermissions.Rows.Add()
            Me.dgvPermissions.Rows(RowIndex).Cells(0).Value = User

            ' how many items does this user have access to?
            UserAccessCount = 0
            For Each Record As List.ListItem.Record In Me.SelectedRecords
                If Record(User) Then
                    UserAccessCount += 1
                End If
            Next

            ' set the access value accordingly
            If UserAccessCount = Me.SelectedRecords.Length Then
                ' With no selected records both counts are zero, so every user shows as full
                ' access.
                Me.dgvPermissions.Rows(RowIndex).Cells(1).Value = CheckState.Checked
                ' Two states here, so clicking moves only between all and none.
                CType(Me.dgvPermissions.Rows(RowIndex).Cells(1), DataGridViewCheckBoxCell).ThreeState = False
            ElseIf UserAccessCount = 0 Then
                Me.dgvPermissions.Rows(RowIndex).Cells(1).Value = CheckState.Unchecked
                CType(Me.dgvPermissions.Rows(RowIndex).Cells(1), DataGridViewCheckBoxCell).ThreeState = False
            Else
                Me.dgvPermissions.Rows(RowIndex).Cells(1).Value = CheckState.Indeterminate
                ' Only mixed rows keep three states, so a click can cycle back to SomeAccess,
                ' which leaves each item's access for that user as it is.
                CType(Me.dgvPermissions.Rows(RowIndex).Cells(1), DataGridViewCheckBoxCell).ThreeState = True
            End If

            ' if this row is for the current user, then disable (make read only) his permissions
            ' since people should not be allowed to change their own permissions.
            If (Not Zalnezo.Users.CurrentUser Is Nothing) AndAlso Zalnezo.Users.CurrentUser.Equals(User) Then
                ' Read-only only blocks editing; btnOK_Click still applies this row's loaded
                ' value.
                Me.dgvPermissions.Rows(RowIndex).ReadOnly = True
                Try
                    Me.dgvPermissions.Rows(RowIndex).Cells(0).Style.Font = Zalnezo.UI.Fonts.MakeBold(Me.dgvPermissions.Font)
                Catch
                    ' ignore errors in setting the bold font for the current user row
                End Try
                Me.dgvPermissions.Rows(RowIndex).Cells(1).ToolTipText = Strings.GetString("Zalnezo.frmBulkPermissions.Strings", GetType(frmBulkPermissions).Assembly, "UserSelfRevokeMessage")
            End If
        Next
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not Zalnezo.Users.CurrentUser Is Nothing Then
            SyncLock Zalnezo.Users.CurrentUser
                ' If the keys check fails the dialog stays open and nothing is changed.
                If Not Zalnezo.Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then Return
                ' A click still being edited counts too.
                Me.dgvPermissions.EndEdit()

                Dim User As Users.User = Nothing
                For Each Record As List.ListItem.Record In Me.SelectedRecords
                    For RowIndex As Integer = 0 To Me.dgvPermissions.RowCount - 1
                        ' Only rows whose first cell holds a User are applied.
                        If (Not Me.dgvPermissions.Rows(RowIndex).Cells(0).Value Is Nothing) AndAlso (TypeOf Me.dgvPermissions.Rows(RowIndex).Cells(0).Value Is Users.User) Then
                            User = CType(Me.dgvPermissions.Rows(RowIndex).Cells(0).Value, Users.User)
                            ' A failure on one record and user pair shows a message and the loops
                            ' go on, so several messages can appear before the dialog closes with
                            ' OK.
                            Try
                                Dim Level As Object = Me.dgvPermissions.Rows(RowIndex).Cells(1).Value
                                ' Mono's two-state cells hold a Boolean once clicked.
                                If TypeOf Level Is Boolean Then Level = If(CBool(Level), CheckState.Checked, CheckState.Unchecked)
                                Select Case CInt(Level)
                                    Case PermissionLevel.FullAccess
                                        Record.AddUserAccess(Users.CurrentUser, User)
                                        ' Marks the file as changed.
                                        If Not (Record.File Is Nothing) Then
                                            Record.File.Modified = True
                                        End If
                                    Case PermissionLevel.NoAccess
                                        Record.RemoveUserAccess(Users.CurrentUser, User, False)
                                        If Not (Record.File Is Nothing) Then
                                            Record.File.Modified = True
                                        End If
                                    ' SomeAccess leaves this record's access for this user
                                    ' unchanged.
                                    Case Else
                                        ' no na selected...that's ok but we do nothing here
                                End Select
                            Catch ex As Exception
                                Dim RecordDescription As String = String.Empty
                                Try
                                    If TypeOf Record Is List.ListItem.Password Then
                                        RecordDescription = CType(Record, List.ListItem.Password).DescriptionCached(Zalnezo.Users.CurrentUser)
                                        Exit Try
                                    ElseIf TypeOf Record Is List.ListItem.Identity Then
                                        RecordDescription = CType(Record, List.ListItem.Identity).DescriptionCached(Zalnezo.Users.CurrentUser)
                                        Exit Try
                                    End If
                                Catch
                                    'Ignore errors here. Just don't show the record description in the error message.
                                End Try
                                ' {0} is the record description, left empty when it cannot be read
                                ' or the record is neither a Password nor an Identity; {1} is the
                                ' exception text.
                                Dim ErrorMessage As String = Strings.GetString("Zalnezo.frmBulkPermissions.Strings", GetType(frmBulkPermissions).Assembly, "SetPermissionsErrorMessage").Replace("{0}", RecordDescription).Replace("{1}", ex.Message)
                                MessageBox.Show(ErrorMessage, Strings.GetString("BulkSetPermissionsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    Next
                Next
            End SyncLock
        End If
        ' Also reached when there is no current user, in which case nothing was applied.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

#End Region

End Class
