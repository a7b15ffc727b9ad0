Imports Zalnezo.File.BackupOperations
Imports System.IO

''' <summary>
''' Dialog that lists the saved backups of one vault file, newest data taken from the backup
''' registry each time the list is filled.
''' </summary>
Public Class frmRestoreBackup

    ' The path to the file of which we are viewing backups
    Private sourceFilePath As String
    ' The path to where backups are stored
    Private backupDir As String

#Region "Form Initialization and Unloading Code"

    Public Sub New(ByVal sourceFilePath As String, ByVal backupDir As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' Set up the list view
        Me.sourceFilePath = sourceFilePath
        Me.backupDir = backupDir
        ' The first width is rounded and the second floored, so the two never add up to more than
        ' the client width. For a width of 374: 149.6 rounds to 150, 224.4 floors to 224, total
        ' 374.
        DateColumn.Width = CInt(lvBackups.ClientSize.Width * 0.4)
        DescriptionColumn.Width = CInt(Math.Floor(lvBackups.ClientSize.Width * 0.6))
        ' Must run after both paths are stored, because the list is built from them.
        PopulateList()

    End Sub

    ''' <summary>
    ''' Adds all of the backups of the source file to the list.
    ''' </summary>
    ''' <remarks>The collection of backups is obtained from the backup registry.</remarks>
    Private Sub PopulateList()
        ' Clearing first keeps repeated calls from duplicating rows.
        lvBackups.Items.Clear()

        For Each backupEntry As BackupRegistry.BackupRegistryEntry In File.BackupOperations.BackupRegistry.GetBackups(sourceFilePath, backupDir)
            ' Stays empty if the entry's kind matches none of the cases below.
            Dim backupDescription As String = String.Empty
            ' Pick the description text that matches the kind of backup
            Select Case backupEntry.BackupDescription
                Case BackupRegistry.BackupDescription.AutomaticBackup
                    backupDescription = Strings.GetString("Zalnezo.frmRestoreBackup.Strings", GetType(frmRestoreBackup).Assembly, "DescriptionAutomaticBackup")
                Case BackupRegistry.BackupDescription.ManualBackup
                    backupDescription = Strings.GetString("Zalnezo.frmRestoreBackup.Strings", GetType(frmRestoreBackup).Assembly, "DescriptionManualBackup")
                Case BackupRegistry.BackupDescription.Unknown
                    backupDescription = Strings.GetString("Zalnezo.frmRestoreBackup.Strings", GetType(frmRestoreBackup).Assembly, "DescriptionUnknown")
            End Select

            ' Set up the attributes of the list view item so that it displays properly
            Dim lvDisplay As New ListViewItem
            lvDisplay.Text = backupEntry.BackupTime.ToShortDateString & " " & backupEntry.BackupTime.ToLongTimeString
            lvDisplay.SubItems.Add(backupDescription)
            lvDisplay.ToolTipText = backupEntry.BackupFilePath
            ' The view link reads the backup path back from Tag, so Tag must hold it for every
            ' row.
            lvDisplay.Tag = backupEntry.BackupFilePath

            ' And finally, add the listview item into the list!
            lvBackups.Items.Add(lvDisplay)
        Next

        ' Selecting the first row raises SelectedIndexChanged, which enables the view link; with
        ' no rows the link stays disabled as set in the designer.
        If lvBackups.Items.Count > 0 Then
            ' If there is at least one backup, select the first one
            lblNoBackupsMessage.Hide()
            lvBackups.GridLines = True
            lvBackups.Items(0).Selected = True
        Else
            ' Otherwise, show a message that no backups were found
            lblNoBackupsMessage.Show()
            ' Grid lines are turned off so the empty list behind the no-backups label looks blank.
            lvBackups.GridLines = False
        End If
    End Sub

#End Region

    Private Sub lvBackups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBackups.SelectedIndexChanged
        If DirectCast(sender, ListView).SelectedItems.Count > 0 Then
            lnkViewBackup.Enabled = True
        Else
            lnkViewBackup.Enabled = False
        End If
    End Sub

    Private Sub lnkViewBackup_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkViewBackup.LinkClicked
        Try
            If lvBackups.SelectedItems.Count > 0 Then
                If System.IO.File.Exists(CStr(lvBackups.SelectedItems.Item(0).Tag)) Then
                    ' The "/select," switch opens the folder with the file highlighted. When the
                    ' stored path is rooted, Path.Combine returns it unchanged.
                    System.Diagnostics.Process.Start("explorer.exe", " /select," & Path.Combine(backupDir, CStr(lvBackups.SelectedItems.Item(0).Tag)))
                Else
                    MessageBox.Show(Strings.GetString("Zalnezo.frmRestoreBackup.Strings", GetType(frmRestoreBackup).Assembly, "BackupFileNotFoundMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The file is gone, so the backup folder is opened instead of selecting the
                    ' file.
                    System.Diagnostics.Process.Start(backupDir)
                End If
            End If
        Catch ex As Exception
            ' Any failure to start Explorer is reported with its message in place of "{0}".
            MessageBox.Show(Strings.GetString("ExploreDirectoryErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub lnkHelpRestore_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpRestore.LinkClicked
        Help.ShowHelp(Help.HelpTopics.RestoreBackup)
    End Sub
End Class
