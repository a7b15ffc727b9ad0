' Shows the current file's internal log in a two-column list view, turning each entry into a
' localized sentence, and lets the user filter it with an instant search box or export it to a
' text file. The constructor sizes the columns and fills the list once. Search events either prune
' the shown rows in place when the query narrows, or rebuild the list from the log with the new
' filter. A shared label reports both the empty-log and no-results states and turns grid lines
' off. Export clears the search first so the whole log is written.
Option Explicit On
Option Infer Off
Option Strict On

Imports Zalnezo.Logging
Imports System.Resources

Imports System.IO
Imports System.Text

Public Class frmLogViewer
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Font = UI.Fonts.WindowFont

        ' The columns split the list's client width 25/75; for example, a width of 400 gives 100
        ' and 300.
        Me.TimestampColumn.Width = CInt(Me.lvLog.ClientSize.Width * 0.25)
        Me.ActionColumn.Width = CInt(Me.lvLog.ClientSize.Width * 0.75)

        ' The title template's {0} is replaced literally with the file name, and the title is only
        ' set when a current file exists.
        If File.CurrentFile IsNot Nothing Then
            Me.Text = Strings.GetString("Zalnezo.Logging.Strings", System.Reflection.Assembly.GetExecutingAssembly, "ViewLogTitleTemplate").Replace("{0}", File.CurrentFile.Name)
        End If

        PopulateLog()

        ' An empty list after the first fill leaves nothing to search or export, so both controls
        ' are disabled.
        If Me.lvLog.Items.Count = 0 Then
            btnExport.Enabled = False
            InstantSearchBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With nothing selected the view scrolls to the last row; otherwise it keeps the selected row
    ''' in view.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        If Me.lvLog.Items.Count > 0 Then
            If Me.lvLog.SelectedItems.Count = 0 Then
                Me.lvLog.EnsureVisible(Me.lvLog.Items.Count - 1)
            Else
                Me.lvLog.SelectedItems(0).EnsureVisible()
            End If
        End If

        MyBase.OnShown(e)
    End Sub

    Private Sub PopulateLog()
        Me.PopulateLog(String.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, keeping only entries whose built sentence contains the
    ''' filter; an empty filter keeps every entry.
    ''' </summary>
    Private Sub PopulateLog(ByVal filter As String)
        Me.lvLog.BeginUpdate()

        Me.lvLog.Items.Clear()
        Dim resources As ResourceManager = New ResourceManager("Zalnezo.Logging.Strings", System.Reflection.Assembly.GetExecutingAssembly)

        ' This check uses the log's own count, not the filtered count, so it only fires when the
        ' log holds no entries at all.
        If File.CurrentFile.Logging.InternalLog.Count = 0 Then
            Me.lblMessage.Text = resources.GetString("ViewLogNoEntries")
            Me.lblMessage.Show()
            Me.lvLog.GridLines = False
        Else
            Me.lblMessage.Hide()
            Me.lvLog.GridLines = True
        End If

        Dim itemText As String
        ' Holding the log's SyncRoot for the whole loop blocks any other code that locks the same
        ' object until every entry is read.
        SyncLock File.CurrentFile.Logging.InternalLog.SyncRoot
            For Each entry As LogEntry In File.CurrentFile.Logging.InternalLog
                ' Actions not listed below leave this empty. Such rows still appear with blank
                ' text when there is no filter, but they never match a non-empty filter.
                itemText = String.Empty

                ' Each template takes the user as {0}. Record actions use the record as {1}, a
                ' save uses ExtraInfo as {1}, and an options change uses only {0}. The
                ' substitution is a literal Replace, not String.Format.
                Select Case entry.Action
                    Case LogEntryAction.PasswordCreated
                        itemText = resources.GetString("TemplatePasswordCreated").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.PasswordModified
                        itemText = resources.GetString("TemplatePasswordModified").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.PasswordDeleted
                        itemText = resources.GetString("TemplatePasswordDeleted").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.PasswordSyncOverwritten
                        itemText = resources.GetString("TemplatePasswordSyncOverwritten").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.PasswordCut
                        itemText = resources.GetString("TemplatePasswordCut").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.PasswordCopy
                        itemText = resources.GetString("TemplatePasswordCopy").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentityCreated
                        itemText = resources.GetString("TemplateIdentityCreated").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentityModified
                        itemText = resources.GetString("TemplateIdentityModified").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentityDeleted
                        itemText = resources.GetString("TemplateIdentityDeleted").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentitySyncOverwritten
                        itemText = resources.GetString("TemplateIdentitySyncOverwritten").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentityCut
                        itemText = resources.GetString("TemplateIdentityCut").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.IdentityCopy
                        itemText = resources.GetString("TemplateIdentityCopy").Replace("{0}", entry.User).Replace("{1}", entry.Record)
                    Case LogEntryAction.FileSaved
                        itemText = resources.GetString("TemplateFileSaved").Replace("{0}", entry.User).Replace("{1}", entry.ExtraInfo)
                    Case LogEntryAction.ApplicationOptionsModified
                        itemText = resources.GetString("TemplateApplicationOptionsModified").Replace("{0}", entry.User)

                End Select

                ' The match is a case-insensitive substring test on the sentence only, so the
                ' timestamp text is never searched.
                If String.IsNullOrEmpty(filter) OrElse itemText.IndexOf(filter, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                    Dim item As New ListViewItem()
                    ' The stored timestamp is a Windows file time, and FromFileTime converts it to
                    ' local time before it is formatted.
                    Dim timestamp As Date = DateTime.FromFileTime(entry.Timestamp)
                    With item
                        .Text = timestamp.ToShortDateString & " " & timestamp.ToLongTimeString
                        .SubItems.Add(itemText)
                    End With
                    Me.lvLog.Items.Add(item)
                End If
            Next
        End SyncLock

        ' A filter that left no rows replaces the list with the no-results message.
        If Not String.IsNullOrEmpty(filter) AndAlso Me.lvLog.Items.Count = 0 Then
            Me.lblMessage.Text = resources.GetString("ViewLogNoSearchResults")
            Me.lblMessage.Show()
            Me.lvLog.GridLines = False
        End If

        Me.lvLog.EndUpdate()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' Only a bare Ctrl+E, with no Alt or Shift, jumps to the search box. Suppressing the key
        ' press keeps the E from being typed as a character.
        If Not e.Alt AndAlso e.Control AndAlso Not e.Shift Then
            Select Case e.KeyCode
                Case Keys.E
                    Me.InstantSearchBox.FocusForSearch()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub InstantSearchBox_SearchCancelled() Handles InstantSearchBox.SearchCancelled
        Me.PopulateLog()
        Me.lvLog.Focus()
    End Sub

    Private Sub InstantSearchBox_SearchQueryChanged(ByVal sender As Object, ByVal e As Zalnezo.InstantSearchBox.SearchQueryChangedEventArgs) Handles InstantSearchBox.SearchQueryChanged
        ' A narrowing query can only remove matches from the rows already shown, so they are
        ' pruned in place. Any other change needs a full rebuild from the log.
        If e.NarrowingQuery Then
            Me.lvLog.BeginUpdate()

            ' The loop walks backwards so that RemoveAt never shifts rows that have not yet been
            ' checked.
            For index As Integer = Me.lvLog.Items.Count - 1 To 0 Step -1
                ' This tests the same sentence column that PopulateLog matched, so in-place
                ' pruning gives the same result as a rebuild.
                If Me.lvLog.Items.Item(index).SubItems(1).Text.IndexOf(e.Query, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                    Me.lvLog.Items.RemoveAt(index)
                End If
            Next

            If Me.lvLog.Items.Count = 0 Then
                Me.lblMessage.Text = Strings.GetString("Zalnezo.Logging.Strings", System.Reflection.Assembly.GetExecutingAssembly, "ViewLogNoSearchResults")
                Me.lblMessage.Show()
                Me.lvLog.GridLines = False
            End If

            Me.lvLog.EndUpdate()
        Else
            Me.PopulateLog(e.Query)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection down one row and wraps from the last row to the first; with 5 rows,
    ''' index 4 goes to 0. If nothing is selected, the first row is selected.
    ''' </summary>
    Private Sub InstantSearchBox_DownArrowPressed() Handles InstantSearchBox.DownArrowPressed
        If Me.lvLog.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lvLog.SelectedItems.Count = 0 Then
            Me.lvLog.Items.Item(0).Selected = True
        ElseIf Me.lvLog.SelectedIndices(0) = Me.lvLog.Items.Count - 1 Then
            Me.lvLog.Items.Item(0).Selected = True
            Me.lvLog.Items.Item(0).EnsureVisible()
        Else
            Me.lvLog.Items.Item(Me.lvLog.SelectedIndices(0) + 1).Selected = True
            Me.lvLog.SelectedItems(0).EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection up one row and wraps from the first row to the last; with 5 rows, index
    ''' 0 goes to 4.
    ''' </summary>
    Private Sub InstantSearchBox_UpArrowPressed() Handles InstantSearchBox.UpArrowPressed
        If Me.lvLog.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lvLog.SelectedItems.Count = 0 Then
            Me.lvLog.Items.Item(0).Selected = True
        ElseIf Me.lvLog.SelectedIndices(0) = 0 Then
            Me.lvLog.Items.Item(Me.lvLog.Items.Count - 1).Selected = True
            Me.lvLog.SelectedItems(0).EnsureVisible()
        Else
            Me.lvLog.Items.Item(Me.lvLog.SelectedIndices(0) - 1).Selected = True
            Me.lvLog.SelectedItems(0).EnsureVisible()
        End If
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ExportLog()
    End Sub

    ''' <summary>
    ''' Exports every log row as a line of the form "timestamp: sentence". A wait cursor is shown
    ''' until the dialog and the write finish.
    ''' </summary>
    Private Sub ExportLog()
        Me.Cursor = Cursors.WaitCursor
        Dim resources As ResourceManager = New ResourceManager("Zalnezo.Logging.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        ' Clearing the search and rebuilding without a filter makes the export cover the whole
        ' log, not just the rows matching the current query.
        Me.InstantSearchBox.Clear()
        Me.PopulateLog()

        Using dialog As New System.Windows.Forms.SaveFileDialog
            With dialog
                .DefaultExt = "log"
                ' The suggested name is the current file's name without its extension; for
                ' example, accounts.db becomes accounts.
                .FileName = Path.GetFileNameWithoutExtension(File.CurrentFile.Path)
                .Filter = resources.GetString("LogFileFilter")
                .InitialDirectory = Options.UserOptions.InitialDirectory
                .Title = resources.GetString("LogExportTitle")

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The chosen folder becomes the default starting folder for the next dialog.
                    Options.UserOptions.InitialDirectory = Path.GetDirectoryName(.FileName)

                    Try
                        ' False overwrites any existing file, and the text is written as UTF-8.
                        Using writer As New StreamWriter(.FileName, False, Encoding.UTF8)
                            writer.AutoFlush = False

                            For Each item As ListViewItem In lvLog.Items
                                writer.Write(item.Text)
                                writer.Write(": ")
                                writer.WriteLine(item.SubItems(1).Text)
                            Next

                            writer.Flush()
                        End Using
                    Catch ex As Exception
                        ' Write errors are reported with the exception message in the template's
                        ' {0}. Because the error is caught here, the cursor is still restored
                        ' afterwards.
                        MessageBox.Show(resources.GetString("LogExportErrorMessage").Replace("{0}", ex.Message), resources.GetString("LogExportTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If

            End With
        End Using

        Me.Cursor = Cursors.Default
    End Sub
End Class
