''' <summary>
''' A dialog that takes the user through checking for updates, choosing one, downloading and
''' verifying it, and restarting to install it. The work runs in CheckUpdatesAsync and
''' DownloadUpdateAsync, which report back through shared events on Version.Update. Either
''' constructor subscribes this form's handlers to those events and sets a starting mode: checking,
''' which begins once the form is shown, or selecting a single update passed in by the caller. The
''' Mode property holds all dialog state, and each handler moves to the UI thread before changing
''' it. Closing the form cancels any worker it started, removes every handler and clears
''' Version.Update.UpdateInProgress, which both constructors set to True.
''' </summary>
Public Class frmUpdate
#Region "Thread Definitions"
    ''' <summary>
    ''' Each delegate matches the signature of one handler in Update Methods, so that handler can
    ''' call itself again through Me.Invoke when the event is raised on a worker thread.
    ''' </summary>
    Private Delegate Sub UpdatesAvailableCallback(updates As List(Of Version.Update.UpdateInfo))
    Private Delegate Sub ErrorHandlerCallback(ex As Exception)
    Private Delegate Sub DownloadUpdateProgressCallback(percent As Double)
    Private Delegate Sub DownloadUpdateCompleteCallback()
    Private Delegate Sub VerifyUpdateCompleteCallback()
    Private Delegate Sub VerifyUpdateFailedCallback()
#End Region

#Region "Variables"
    ''' <summary>
    ''' Both workers stay Nothing until this form starts them. CheckUpdates creates the first, and
    ''' the SelectUpdate branch of btnAction_Click creates the second; FormClosed cancels only the
    ''' ones that exist.
    ''' </summary>
    Private CheckUpdatesAsync As Version.Update.CheckUpdatesAsync
    Private DownloadUpdateAsync As Version.Update.DownloadUpdateAsync
    ''' <summary>
    ''' Dialog states. Setting Mode to one of these rebuilds the whole layout, and frmUpdate_Shown
    ''' and btnAction_Click branch on the current value.
    ''' </summary>
    Private Enum Modes
        CheckUpdates
        NoUpdates
        SelectUpdate
        DownloadUpdate
        VerifyUpdate
        RestartRequired
        ErrorMessage
    End Enum
    ''' <summary>
    ''' Backing field for Mode, written only after the setter has finished updating the controls.
    ''' </summary>
    Private m_Mode As Modes
#End Region
#Region "Constructors"
    ' This constructor is called when the 'Check for Updates' dialog is executed
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Version.Update.UpdateInProgress = True

        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        ' On Vista and later the list gets a flat single border to match the window-colored header
        ' band drawn in frmUpdate_Paint; older systems keep the 3D border.
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            lbAvailableUpdates.BorderStyle = BorderStyle.FixedSingle
        Else
            lbAvailableUpdates.BorderStyle = BorderStyle.Fixed3D
        End If

        ' Hook up the events
        AddHandler Version.Update.UpdatesAvailable, AddressOf UpdatesAvailable
        ' Check errors and download errors both go to ErrorHandler, so a failure in either phase
        ' ends in Modes.ErrorMessage.
        AddHandler Version.Update.CheckUpdatesError, AddressOf ErrorHandler
        AddHandler Version.Update.DownloadUpdateProgress, AddressOf DownloadUpdateProgress
        AddHandler Version.Update.DownloadUpdateComplete, AddressOf DownloadUpdateComplete
        AddHandler Version.Update.VerifyUpdateComplete, AddressOf VerifyUpdateComplete
        AddHandler Version.Update.VerifyUpdateFailed, AddressOf VerifyUpdateFailed
        AddHandler Version.Update.DownloadUpdateError, AddressOf ErrorHandler

        ' This only prepares the display. The check itself starts in frmUpdate_Shown, so the
        ' window handle exists by the time worker callbacks reach Me.Invoke.
        Mode = Modes.CheckUpdates
    End Sub

    ' This constructor is called when the 'New Update Found' dialog is executed. The
    ' newUpdate parameter holds the new update information
    Public Sub New(ByVal newUpdate As Version.Update.UpdateInfo)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Version.Update.UpdateInProgress = True

        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            lbAvailableUpdates.BorderStyle = BorderStyle.FixedSingle
        Else
            lbAvailableUpdates.BorderStyle = BorderStyle.Fixed3D
        End If

        ' Hook up the events
        AddHandler Version.Update.UpdatesAvailable, AddressOf UpdatesAvailable
        AddHandler Version.Update.CheckUpdatesError, AddressOf ErrorHandler
        AddHandler Version.Update.DownloadUpdateProgress, AddressOf DownloadUpdateProgress
        AddHandler Version.Update.DownloadUpdateComplete, AddressOf DownloadUpdateComplete
        AddHandler Version.Update.VerifyUpdateComplete, AddressOf VerifyUpdateComplete
        AddHandler Version.Update.VerifyUpdateFailed, AddressOf VerifyUpdateFailed
        AddHandler Version.Update.DownloadUpdateError, AddressOf ErrorHandler

        ' No check is started for this dialog, because frmUpdate_Shown acts only in CheckUpdates
        ' mode, so CheckUpdatesAsync stays Nothing.
        Mode = Modes.SelectUpdate
        ' Clear the currently selected update and add this update to the list
        lbAvailableUpdates.Items.Clear()
        lbAvailableUpdates.Items.Add(newUpdate)
        ' Selecting the item raises SelectedIndexChanged, which fills the description and may
        ' disable btnAction again. It runs after Mode is set, so its Enabled decision overrides
        ' the unconditional True set by SelectUpdate.
        lbAvailableUpdates.SelectedItem = newUpdate
    End Sub
#End Region

#Region "Event Handlers"
    ' Occurs when the form is closed
    Private Sub frmUpdate_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Cancel any threads that are currently executing
        If CheckUpdatesAsync IsNot Nothing Then
            ' Only workers this instance created are cancelled; a field is Nothing when its phase
            ' never started.
            CheckUpdatesAsync.Cancel()
        End If
        If DownloadUpdateAsync IsNot Nothing Then
            DownloadUpdateAsync.Cancel()
        End If

        ' Unhook the events
        RemoveHandler Version.Update.UpdatesAvailable, AddressOf UpdatesAvailable
        ' The events are shared, so a closed form left subscribed would go on receiving callbacks
        ' and stay referenced; each RemoveHandler pairs with an AddHandler in the constructors.
        RemoveHandler Version.Update.CheckUpdatesError, AddressOf ErrorHandler
        RemoveHandler Version.Update.DownloadUpdateProgress, AddressOf DownloadUpdateProgress
        RemoveHandler Version.Update.DownloadUpdateComplete, AddressOf DownloadUpdateComplete
        RemoveHandler Version.Update.VerifyUpdateComplete, AddressOf VerifyUpdateComplete
        RemoveHandler Version.Update.VerifyUpdateFailed, AddressOf VerifyUpdateFailed
        RemoveHandler Version.Update.DownloadUpdateError, AddressOf ErrorHandler

        ' Cleared last, pairing with the True set in either constructor.
        Version.Update.UpdateInProgress = False
    End Sub

    ' Occurs when the Form has been displayed; starts checking when mode is Modes.CheckUpdates
    Private Sub frmUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Only the parameterless constructor's mode starts work here; SelectUpdate mode waits for
        ' the user to click btnAction.
        Select Case Mode
            Case Modes.CheckUpdates
                CheckUpdates()
        End Select
    End Sub

    ' Updates the dialog when mode is changed
    Private Property Mode As Modes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As Modes)
            ' The strings come from the form's own resource set, which is separate from
            ' "Zalnezo.Strings" used in VerifyUpdateFailed.
            Dim strings As New System.Resources.ResourceManager("Zalnezo.frmUpdate.Strings", GetType(frmUpdate).Assembly)
            ' Every branch sets all the texts, btnAction.Enabled and the visibility of all four
            ' content controls, so the resulting layout does not depend on the previous mode.
            Select Case value
                Case Modes.CheckUpdates
                    lblMainInstruction.Text = strings.GetString("MainInstructionCheckUpdates")
                    lblSupplementalText.Text = String.Empty
                    btnAction.Text = strings.GetString("ActionButtonCheckUpdates")
                    btnAction.Enabled = False
                    btnCancel.Text = strings.GetString("CancelButtonCheckUpdates")

                    pbProgress.Show()
                    ' Marquee style is used while the length of the work is unknown; the download
                    ' state switches to Continuous so reported percentages can be shown.
                    pbProgress.Style = ProgressBarStyle.Marquee
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Hide()
                Case Modes.NoUpdates
                    lblMainInstruction.Text = strings.GetString("MainInstructionNoUpdates")
                    lblSupplementalText.Text = strings.GetString("SupplementalTextNoUpdates")
                    btnAction.Text = strings.GetString("ActionButtonNoUpdates")
                    btnAction.Enabled = False
                    btnCancel.Text = strings.GetString("CancelButtonNoUpdates")

                    pbProgress.Hide()
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Hide()

                    ' Focus the 'Cancel' button
                    btnCancel.Focus()
                Case Modes.SelectUpdate
                    lblMainInstruction.Text = strings.GetString("MainInstructionSelectUpdate")
                    lblSupplementalText.Text = strings.GetString("SupplementalTextSelectUpdate")
                    btnAction.Text = strings.GetString("ActionButtonSelectUpdate")
                    ' Enabled here, but the selection handler can disable it again when nothing is
                    ' selected or the selected update has no InstallerLocation.
                    btnAction.Enabled = True
                    btnCancel.Text = strings.GetString("CancelButtonSelectUpdate")

                    pbProgress.Hide()
                    lbAvailableUpdates.Show()
                    txtUpdateDescription.Show()
                    picErrorIcon.Hide()

                    ' Focus the 'Available Updates' listbox
                    lbAvailableUpdates.Focus()
                Case Modes.DownloadUpdate
                    lblMainInstruction.Text = strings.GetString("MainInstructionDownloadUpdate")
                    lblSupplementalText.Text = String.Empty
                    btnAction.Text = strings.GetString("ActionButtonDownloadUpdate")
                    btnAction.Enabled = False
                    btnCancel.Text = strings.GetString("CancelButtonDownloadUpdate")

                    pbProgress.Show()
                    pbProgress.Style = ProgressBarStyle.Continuous
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Hide()

                Case Modes.VerifyUpdate
                    lblMainInstruction.Text = strings.GetString("MainInstructionVerifyUpdate")
                    lblSupplementalText.Text = String.Empty
                    btnAction.Text = strings.GetString("ActionButtonVerifyUpdate")
                    btnAction.Enabled = False
                    btnCancel.Text = strings.GetString("CancelButtonVerifyUpdate")

                    pbProgress.Show()
                    pbProgress.Style = ProgressBarStyle.Marquee
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Hide()
                Case Modes.RestartRequired
                    lblMainInstruction.Text = strings.GetString("MainInstructionRestartRequired")
                    lblSupplementalText.Text = strings.GetString("SupplementalTextRestartRequired")
                    btnAction.Text = strings.GetString("ActionButtonRestartRequired")
                    ' In this mode btnAction becomes the restart trigger handled in
                    ' btnAction_Click.
                    btnAction.Enabled = True
                    btnCancel.Text = strings.GetString("CancelButtonRestartRequired")

                    pbProgress.Hide()
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Hide()

                    ' Focus the 'Restart' button
                    btnAction.Focus()
                Case Modes.ErrorMessage
                    lblMainInstruction.Text = strings.GetString("MainInstructionErrorMessage")
                    ' ErrorHandler later replaces a '{0}' in this text with the exception message.
                    lblSupplementalText.Text = strings.GetString("SupplementalTextErrorMessage")
                    btnAction.Text = strings.GetString("ActionButtonErrorMessage")
                    btnAction.Enabled = False
                    btnCancel.Text = strings.GetString("CancelButtonErrorMessage")

                    pbProgress.Hide()
                    lbAvailableUpdates.Hide()
                    txtUpdateDescription.Hide()
                    picErrorIcon.Show()

                    ' Focus the 'Cancel' button
                    btnCancel.Focus()
            End Select
            ' Because m_Mode is stored last, Mode still returns the old value while the controls
            ' are being changed.
            m_Mode = value
        End Set
    End Property

    ' Redraw the top section of the form with window color in OS Vista and above
    Private Sub frmUpdate_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            ' Create a rectangle in the top of the window in SystemColors.Window
            Using br As New SolidBrush(SystemColors.Window)
                ' Band height = 2*Bottom - Height - ClientHeight = btnCancel.Top minus the gap
                ' below the button. Example: client height 300, button Top 260, Height 23, Bottom
                ' 283 gives 566-23-300 = 243, which is 260 - 17.
                e.Graphics.FillRectangle(br, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using
            ' Create a dividing line below it in SystemColors.ControlDark
            Using p As New Pen(SystemColors.ControlDark, 1)
                ' The divider uses the same y as the band's lower edge.
                e.Graphics.DrawLine(p, 0, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If
    End Sub
#Region "Layout Controls Event Handlers"
    ' Occurs when the selected item in lbAvailableUpdates has changed
    Private Sub lbAvailableUpdates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbAvailableUpdates.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected.
        If DirectCast(sender, ListBox).SelectedIndex > -1 Then
            ' Bare LF line breaks become CRLF so the TextBox shows them as new lines. The casts
            ' assume every list item is an UpdateInfo, which both loading paths provide.
            txtUpdateDescription.Text = DirectCast(DirectCast(sender, ListBox).SelectedItem, Version.Update.UpdateInfo).Description.Replace(vbLf, vbCrLf)
            ' Disable the action button if the InstallerLocation is blank
            If String.IsNullOrEmpty(DirectCast(DirectCast(sender, ListBox).SelectedItem, Version.Update.UpdateInfo).InstallerLocation) Then
                btnAction.Enabled = False
            Else
                btnAction.Enabled = True
            End If
        Else
            txtUpdateDescription.Clear()
            ' Disable the action button if there is nothing selected in lbAvailableUpdates
            btnAction.Enabled = False
        End If
    End Sub

    ' Occurs when the Action button is clicked
    Private Sub btnAction_Click(sender As Object, e As EventArgs) Handles btnAction.Click
        ' Only SelectUpdate and RestartRequired react to a click; the Mode setter disables
        ' btnAction in the other modes.
        Select Case Mode
            Case Modes.SelectUpdate
                ' Don't do anything unless an update is selected
                If lbAvailableUpdates.SelectedItem IsNot Nothing Then
                    ' The mode changes before the worker starts, so the button is already disabled
                    ' and the bar is Continuous when the first progress callback arrives.
                    Mode = Modes.DownloadUpdate
                    ' The worker is given the selected UpdateInfo and a path from
                    ' GetRandomInstallerPath.
                    DownloadUpdateAsync = New Version.Update.DownloadUpdateAsync(DirectCast(lbAvailableUpdates.SelectedItem, Version.Update.UpdateInfo), Version.Update.GetRandomInstallerPath())
                    DownloadUpdateAsync.Start()
                    ' Set AvailableUpdate
                    Version.Update.AvailableUpdate = DirectCast(lbAvailableUpdates.SelectedItem, Version.Update.UpdateInfo)
                End If
            ' AskSave(Nothing) gates the restart. When it returns False nothing happens, and the
            ' dialog stays in RestartRequired for another try.
            Case Modes.RestartRequired
                ' First check for any open password databases
                If File.FileOperations.AskSave(Nothing) Then
                    ' Update UI.LoadedContexts
                    UI.LoadedContexts += 1
                    ' Close the application and run the installer
                    Application.Restart()
                End If
        End Select
    End Sub
#End Region
#End Region

#Region "Update Methods"

    ''' <summary>
    ''' The mode guard means nothing starts once the dialog has left CheckUpdates mode; while it is
    ''' still checking, a call replaces the stored worker reference.
    ''' </summary>
    Private Sub CheckUpdates()
        If Mode = Modes.CheckUpdates Then
            CheckUpdatesAsync = New Version.Update.CheckUpdatesAsync()
            CheckUpdatesAsync.Start()
        End If
    End Sub

    ' Occurs when CheckUpdatesAsync finishes checking for new updates
    Private Sub UpdatesAvailable(ByVal updates As List(Of Version.Update.UpdateInfo))
        ' Workers raise these events on their own threads. Me.Invoke re-runs the handler on the UI
        ' thread and blocks the worker until the controls have been updated.
        If Me.InvokeRequired Then
            Dim d As New UpdatesAvailableCallback(AddressOf UpdatesAvailable)
            Me.Invoke(d, New Object() {updates})
        Else
            ' For example, three updates fill the list and select index 0, the first; an empty
            ' list goes to NoUpdates, where btnAction stays disabled.
            If updates.Count > 0 Then
                lbAvailableUpdates.Items.Clear()
                lbAvailableUpdates.Items.AddRange(updates.ToArray())
                Mode = Modes.SelectUpdate
                ' Selecting after setting Mode lets SelectedIndexChanged decide btnAction.Enabled
                ' from the first update's InstallerLocation.
                lbAvailableUpdates.SelectedIndex = 0
            Else
                Mode = Modes.NoUpdates
            End If
        End If
    End Sub

    ' Occurs when CheckUpdatesAsync or DownloadUpdatesAsync throws any exceptions
    Private Sub ErrorHandler(ex As Exception)
        If Me.InvokeRequired Then
            Dim d As New ErrorHandlerCallback(AddressOf ErrorHandler)
            Me.Invoke(d, New Object() {ex})
        Else
            ' The mode is set first so the resource text is loaded; then its '{0}' is filled in.
            ' If that text has no '{0}', the message does not appear.
            Mode = Modes.ErrorMessage
            lblSupplementalText.Text = lblSupplementalText.Text.Replace("{0}", ex.Message)
        End If
    End Sub

    ' Occurs when DownloadUpdateAsync reports download progress
    Private Sub DownloadUpdateProgress(percent As Double)
        If Me.InvokeRequired Then
            Dim d As New DownloadUpdateProgressCallback(AddressOf DownloadUpdateProgress)
            Me.Invoke(d, New Object() {percent})
        Else
            ' percent is a fraction of the whole, not 0 to 100. With Maximum 100, 0.42 becomes 42,
            ' and CInt rounds half to even, so 0.425 also gives 42.
            pbProgress.Value = CInt(percent * pbProgress.Maximum)
        End If
    End Sub

    ''' <summary>
    ''' This handler only switches to the verifying display; the outcome arrives through the
    ''' VerifyUpdateComplete or VerifyUpdateFailed events.
    ''' </summary>
    Private Sub DownloadUpdateComplete()
        If Me.InvokeRequired Then
            Dim d As New DownloadUpdateCompleteCallback(AddressOf DownloadUpdateComplete)
            Me.Invoke(d)
        Else
            Mode = Modes.VerifyUpdate
        End If
    End Sub

    ''' <summary>
    ''' After a successful verification the dialog waits in RestartRequired until the user clicks
    ''' btnAction.
    ''' </summary>
    Private Sub VerifyUpdateComplete()
        If Me.InvokeRequired Then
            Dim d As New VerifyUpdateCompleteCallback(AddressOf VerifyUpdateComplete)
            Me.Invoke(d)
        Else
            Mode = Modes.RestartRequired
        End If
    End Sub

    Private Sub VerifyUpdateFailed()
        If Me.InvokeRequired Then
            Dim d As New VerifyUpdateFailedCallback(AddressOf VerifyUpdateFailed)
            Me.Invoke(d)
        Else
            ' The bar is hidden while the modal message box is open and is shown again at 0 after
            ' the user dismisses it.
            pbProgress.Hide()
            Dim strings As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
            MsgBox(strings.GetString("UpdateDownloadVerificationFailedMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            pbProgress.Value = 0
            pbProgress.Show()
            ' Only the display returns to DownloadUpdate here; this handler creates no new
            ' DownloadUpdateAsync, so any further progress must come from events raised by the
            ' existing worker.
            Mode = Modes.DownloadUpdate
        End If
    End Sub
#End Region
End Class
