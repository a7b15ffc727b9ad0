' Walks the user through converting a legacy vault file into a new VaultFile, one panel per step.
' The runtime type of the IImportableVaultFile given to the constructor decides the route.
' Version2 and Version3 files pass through a credentials check, a target-file choice and a new
' user account, while Version4 files go from the welcome page straight to the target-file choice.
' Setting CurrentStep is the one place that swaps panels and button states; btnNext_Click and
' btnBack_Click, also reached by the mouse side buttons, only choose the next step. Leaving the
' last input step calls ImportPasswords, which builds the file, runs the import with a progress
' callback, stores the result in NewFile and closes the form with OK or Cancel.
Imports System.ComponentModel
Imports System.Reflection

Public Class frmUpgradeWizard

#Region "Module Variables"

    ''' <summary>
    ''' The legacy file being imported. Its runtime type (Version2, Version3 or Version4 VaultFile)
    ''' picks the route in btnNext_Click, btnBack_Click, the FileName step and ImportPasswords. For
    ''' a file of any other type, Next on the Welcome step does nothing.
    ''' </summary>
    Private m_File As File.ImportOperations.IImportableVaultFile
    ''' <summary>
    ''' True only while m_File.ImportVaultFile is running. While it is set on the ImportProgress
    ''' step, FormClosing cancels any close request, so the window cannot be shut mid-import.
    ''' </summary>
    Private m_ImportInProgress As Boolean = False

    ''' <summary>
    ''' Set once the browse dialog returns a name, because that dialog has already asked about
    ''' overwriting. Cleared every time the FileName step is shown, so a name typed by hand, or a
    ''' page visited again, gets the prompt again.
    ''' </summary>
    Private m_SuppressFileNameOverwriteWarning As Boolean = False ' Don't prompt for name overwrite if this is true.
    ''' <summary>
    ''' Assigned only after a successful import or an incomplete Version2 file, so after Cancel a
    ''' caller reading NewFile gets whatever it held before.
    ''' </summary>
    Private m_NewFile As File.VaultFile
    ''' <summary>
    ''' Filled from the new-user dialog and used to build the account added to the imported file;
    ''' only Version2 and Version3 imports use them.
    ''' </summary>
    Private m_UserName, m_UserPassword, m_UserCode As String      ' Buffers that hold the new user credentials
    Private m_CurrentStep As WizardSteps ' Buffers the current step of the wizard

#End Region

#Region "Initializer"

    Public Sub New(ByVal importFile As File.ImportOperations.IImportableVaultFile)

        ' Initialize VB Designer code
        Me.InitializeComponent()

        ' Kept for every later step; the type checks below decide which credential fields can be
        ' used.
        m_File = importFile

        ' Set new font
        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' Disable scrollbars
        Me.pnlBase.AutoScroll = False

        ' Versions 2 and 3 specific initializers
        If TypeOf importFile Is File.ImportOperations.Version2VaultFile Then
            ' EncryptMode 1 leaves only the first key field active and 2 leaves the first two; any
            ' other value keeps all three enabled. Disabled fields still pass their text to
            ' CheckKeys on Next.
            Select Case DirectCast(importFile, File.ImportOperations.Version2VaultFile).Parameters.EncryptMode
                Case 1
                    lblKey2.Enabled = False
                    txtKey2.Enabled = False
                    lblKey3.Enabled = False
                    txtKey3.Enabled = False
                Case 2
                    lblKey3.Enabled = False
                    txtKey3.Enabled = False
            End Select
        ElseIf TypeOf importFile Is File.ImportOperations.Version3VaultFile Then
            ' Only the DefaultIV type disables the security code field; other IV types leave it
            ' open for input.
            Select Case DirectCast(importFile, File.ImportOperations.Version3VaultFile).Parameters.IVType
                Case Zalnezo.PasswordVault3.Marshal.IVTypes.DefaultIV
                    lblCode.Enabled = False
                    txtCode.Enabled = False
            End Select
        End If

        ' Set default values for controls on step 5
        Me.txtFileName.Text = File.DefaultFilePath

        ' Initialize credentials strings
        Me.UserName = String.Empty
        ' Assigning through the properties rather than the fields makes the setters show the
        ' not-set placeholder in dark red on the UserAccount summary. This has to follow
        ' InitializeComponent, because the labels must already exist.
        Me.UserPassword = String.Empty
        Me.UserCode = String.Empty

        ' Show the first step of the wizard
        Me.CurrentStep = WizardSteps.Welcome

    End Sub

#End Region

    ''' <summary>
    ''' Catcher to assign start position
    ''' </summary>
    ''' 
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Falls back to centring on the screen when CenterParent was requested but
        ' Win32.IsDialogOwnerAvailable reports false for this handle; the check runs before the
        ' base OnLoad raises Load.
        If (Me.StartPosition = FormStartPosition.CenterParent AndAlso Not Win32.IsDialogOwnerAvailable(Me.Handle)) Then
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Steps in order: Welcome, then one credentials page chosen by file version, then FileName,
    ''' UserAccount and ImportProgress. Version4 files skip both the credentials page and the
    ''' UserAccount page.
    ''' </summary>
    Public Enum WizardSteps
        Welcome
        CredentialsVersion2     'Prompt for Version 1 and 2 files login
        CredentialsVersion3     'Prompt for Version 3 file login
        FileName                'Prompt to change file name
        UserAccount             'Prompt to create a new user account for this file
        ImportProgress          'Progress report on the import
    End Enum

#Region "Properties"

    Public Property NewFile() As File.VaultFile
        Get
            Return m_NewFile
        End Get
        Set(ByVal value As File.VaultFile)
            m_NewFile = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the name and mirrors it in lblUserNameValue: the name itself in dark green when set,
    ''' or the not-set placeholder in dark red when it is Nothing or empty.
    ''' </summary>
    Private Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
            If String.IsNullOrEmpty(value) Then
                Dim stringResources As New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)
                Me.lblUserNameValue.Text = stringResources.GetString("FieldNotSetPlaceholder")
                Me.lblUserNameValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserNameValue.ForeColor = Color.DarkRed
            Else
                Me.lblUserNameValue.Text = value
                Me.lblUserNameValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserNameValue.ForeColor = Color.DarkGreen
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike UserName, the label never shows the password itself, only a set or not-set
    ''' placeholder, coloured green or red in the same way.
    ''' </summary>
    Private Property UserPassword() As String
        Get
            Return m_UserPassword
        End Get
        Set(ByVal value As String)
            m_UserPassword = value
            Dim stringResources As New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)
            If String.IsNullOrEmpty(value) Then
                Me.lblUserPasswordValue.Text = stringResources.GetString("FieldNotSetPlaceholder")
                Me.lblUserPasswordValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserPasswordValue.ForeColor = Color.DarkRed
            Else
                Me.lblUserPasswordValue.Text = stringResources.GetString("FieldSetPlaceholder")
                Me.lblUserPasswordValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserPasswordValue.ForeColor = Color.DarkGreen
            End If
        End Set
    End Property

    ''' <summary>
    ''' No label reflects the security code. It is optional, and an empty code does not keep Next
    ''' disabled on the UserAccount step.
    ''' </summary>
    Private Property UserCode() As String
        Get
            Return m_UserCode
        End Get
        Set(ByVal value As String)
            m_UserCode = value
        End Set
    End Property

    ''' <summary>
    ''' Each case hides the five other panels, shows its own, sets the header text from the wizard's
    ''' Strings resources and sets the Next caption. Back is disabled only on Welcome and
    ''' ImportProgress.
    ''' </summary>
    Public Property CurrentStep() As WizardSteps
        Get
            Return Me.m_CurrentStep
        End Get
        Set(ByVal value As WizardSteps)

            ' Store the CurrentStep value for later reference.
            Me.m_CurrentStep = value

            Dim stringResources As New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)

            ' Hides and shows panels as necessary
            Select Case value
                Case WizardSteps.Welcome
                    Me.lblMainInstruction.Text = stringResources.GetString("WelcomeMainInstruction")
                    Me.pnlCredentialsVersion2.Hide()
                    Me.pnlCredentialsVersion3.Hide()
                    Me.pnlFileName.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlImportProgress.Hide()
                    Me.pnlWelcome.Show()

                    Me.btnBack.Enabled = False
                    Me.btnNext.Text = stringResources.GetString("NextButtonText")
                    Me.btnNext.Focus()

                Case WizardSteps.CredentialsVersion2
                    Me.lblMainInstruction.Text = stringResources.GetString("CredentialsVersion2MainInstruction")
                    Me.pnlWelcome.Hide()
                    Me.pnlCredentialsVersion3.Hide()
                    Me.pnlFileName.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlImportProgress.Hide()
                    Me.pnlCredentialsVersion2.Show()

                    Me.txtKey1.Focus()

                    Me.btnBack.Enabled = True
                    Me.btnNext.Text = stringResources.GetString("NextButtonText")

                Case WizardSteps.CredentialsVersion3
                    Me.lblMainInstruction.Text = stringResources.GetString("CredentialsVersion3MainInstruction")
                    Me.pnlWelcome.Hide()
                    Me.pnlCredentialsVersion2.Hide()
                    Me.pnlFileName.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlImportProgress.Hide()
                    Me.pnlCredentialsVersion3.Show()

                    Me.txtPassword.Focus()

                    Me.btnBack.Enabled = True
                    Me.btnNext.Text = stringResources.GetString("NextButtonText")

                Case WizardSteps.FileName
                    Me.lblMainInstruction.Text = stringResources.GetString("FileNameMainInstruction")
                    Me.pnlWelcome.Hide()
                    Me.pnlCredentialsVersion2.Hide()
                    Me.pnlCredentialsVersion3.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlImportProgress.Hide()
                    Me.pnlFileName.Show()

                    m_SuppressFileNameOverwriteWarning = False
                    Me.txtFileName.Focus()
                    ' Focus passes through the file name box to put the caret at its end with
                    ' nothing selected, then moves to Next so that Enter accepts the default path.
                    Me.txtFileName.SelectionStart = Me.txtFileName.TextLength
                    Me.txtFileName.SelectionLength = 0 ' Unhilight the tokens in the (default) filename
                    Me.btnBack.Enabled = True
                    Me.btnNext.Enabled = True
                    Me.btnNext.Focus()

                    ' For Version4 this is the last input page, so Next reads Finish; Version2 and
                    ' Version3 still have the UserAccount page to come.
                    If TypeOf Me.m_File Is File.ImportOperations.Version4VaultFile Then
                        Me.btnNext.Text = stringResources.GetString("FinishButtonText")
                    ElseIf TypeOf Me.m_File Is File.ImportOperations.Version2VaultFile OrElse TypeOf Me.m_File Is File.ImportOperations.Version3VaultFile Then
                        Me.btnNext.Text = stringResources.GetString("NextButtonText")
                    End If

                Case WizardSteps.UserAccount
                    Me.lblMainInstruction.Text = stringResources.GetString("UserAccountMainInstruction")
                    Me.pnlWelcome.Hide()
                    Me.pnlCredentialsVersion2.Hide()
                    Me.pnlCredentialsVersion3.Hide()
                    Me.pnlFileName.Hide()
                    Me.pnlImportProgress.Hide()
                    Me.pnlUserAccount.Show()

                    Me.btnNewUser.Focus()

                    ' Next is allowed only when both name and password are non-empty.
                    ' btnNewUser_Click applies the same rule after the new-user dialog closes.
                    If String.IsNullOrEmpty(Me.UserName) OrElse String.IsNullOrEmpty(Me.UserPassword) Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If

                    Me.btnNext.Text = stringResources.GetString("FinishButtonText")

                ' Once this step is shown, every navigation button, Cancel included, is disabled
                ' and the wait cursor is set. The import then runs on the UI thread, and
                ' ImportPasswords ends by closing the form.
                Case WizardSteps.ImportProgress
                    Me.lblMainInstruction.Text = stringResources.GetString("ImportProgressMainInstruction")
                    Me.Cursor = Cursors.WaitCursor
                    Me.pnlWelcome.Hide()
                    Me.pnlCredentialsVersion2.Hide()
                    Me.pnlCredentialsVersion3.Hide()
                    Me.pnlFileName.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlImportProgress.Show()

                    Me.btnBack.Enabled = False
                    Me.btnNext.Enabled = False
                    Me.btnNext.Text = stringResources.GetString("FinishButtonText")
                    Me.btnCancel.Enabled = False

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Blocks every close attempt while an import is running, whether from the title bar or from
    ''' setting DialogResult. ImportPasswords clears the flag before it closes the form.
    ''' </summary>
    Private Sub frmUpgradeWizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If CurrentStep = WizardSteps.ImportProgress AndAlso m_ImportInProgress Then
            e.Cancel = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The mouse side buttons act as forward (XButton2) and back (XButton1) and call the same click
    ''' handlers. They do so only when the matching button is enabled, so they follow the same
    ''' gating as the buttons.
    ''' </summary>
    Private Sub frmUpgradeWizard_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.XButton2 Then
            If Me.btnNext.Enabled = True Then
                btnNext_Click(Me.btnNext, New EventArgs())
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.XButton1 Then
            If Me.btnBack.Enabled = True Then
                btnBack_Click(Me.btnBack, New EventArgs())
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Vista or later, paints the content area above the button row in the window colour. A
    ''' one-pixel ControlDark separator between that area and the buttons is drawn on every system.
    ''' </summary>
    Private Sub frmUpgradeWizard_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using bgBrush As New SolidBrush(SystemColors.Window)
                ' The separator's y is 2 × Bottom − Height − client height, which is the Cancel
                ' button's top minus its gap to the bottom edge. With a 400-pixel client, a
                ' 23-pixel button and Bottom 383, y = 766 − 23 − 400 = 343. That is 17 pixels
                ' above the button's top at 360, matching the 17 pixels below it.
                e.Graphics.FillRectangle(bgBrush, 0, 0, Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If
        Using uglyLine As New Pen(SystemColors.ControlDark, 1)
            e.Graphics.DrawLine(uglyLine, 0, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
        End Using
    End Sub

#Region "Event Handlers"

    ''' <summary>
    ''' Validates the current step and moves forward. The step stays put when validation fails, or
    ''' when m_File is Nothing or none of the three known types. Leaving the last input step shows
    ''' ImportProgress first and then calls ImportPasswords.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Select Case CurrentStep

            ' Version4 files skip the credentials pages and go straight to choosing the target
            ' file.
            Case WizardSteps.Welcome
                If m_File IsNot Nothing Then
                    If TypeOf m_File Is File.ImportOperations.Version2VaultFile Then
                        CurrentStep = WizardSteps.CredentialsVersion2
                    ElseIf TypeOf m_File Is File.ImportOperations.Version3VaultFile Then
                        CurrentStep = WizardSteps.CredentialsVersion3
                    ElseIf TypeOf m_File Is File.ImportOperations.Version4VaultFile Then
                        CurrentStep = WizardSteps.FileName
                    End If
                End If

            Case WizardSteps.CredentialsVersion2

                ' CheckKeys gets all three key boxes, including any disabled in the constructor;
                ' on failure the step stays here with focus back on the first key. Unlike the
                ' Version3 branch, no exception handler surrounds this check.
                If m_File IsNot Nothing Then

                    ' Confirm that the keys are valid. If not, show error message and stop processing.
                    If Not m_File.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials(txtKey1.Text, txtKey2.Text, txtKey3.Text)) Then
                        Dim stringResources As New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)
                        MsgBox(stringResources.GetString("InvalidVersion2CredentialsMessage"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Application.ProductName)
                        Me.txtKey1.Focus()
                        Exit Sub
                    End If

                    CurrentStep = WizardSteps.FileName
                End If

            Case WizardSteps.CredentialsVersion3

                If m_File IsNot Nothing Then
                    ' An exception from CheckKeys, as opposed to a False result, ends the wizard:
                    ' the message shows the exception text in place of {0} and the form closes
                    ' with Cancel.
                    Try
                        ' Confirm that the keys are valid. If not, show error message and stop processing.
                        If Not m_File.CheckKeys(New File.ImportOperations.Version3VaultFile.Version3Credentials(txtPassword.Text, txtCode.Text)) Then
                            Dim stringResources As New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)
                            MsgBox(stringResources.GetString("InvalidVersion3CredentialsMessage"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Application.ProductName)
                            Me.txtPassword.Focus()
                            Exit Sub
                        End If

                        CurrentStep = WizardSteps.FileName

                    Catch ex As Exception
                        Dim stringResources = New System.Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
                        MsgBox(stringResources.GetString("UpgradeVaultFileErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Application.ProductName)
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Close()
                    End Try
                End If

            Case WizardSteps.FileName

                ' The overwrite prompt applies only to a new file name; choosing to overwrite the
                ' original file skips it.
                If Me.rbCreateNewFile.Checked Then
                    Try
                        ' Asks only about an existing file not already confirmed through the
                        ' browse dialog, with No as the default button. Answering No keeps the
                        ' user on this step with focus on Browse.
                        If IO.File.Exists(txtFileName.Text) AndAlso m_SuppressFileNameOverwriteWarning = False Then
                            Dim stringResources = New System.Resources.ResourceManager("Zalnezo.frmUpgradeWizard.Strings", GetType(Zalnezo.frmUpgradeWizard).Assembly)
                            If MsgBox(stringResources.GetString("FileNameOverwritePrompt").Replace("{0}", Me.txtFileName.Text), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.No Then
                                Me.btnBrowseFileName.Focus()
                                Exit Sub
                            End If
                        End If
                    Catch
                        ' Suppress any errors here; we just ignore composed file names that are illegal
                    End Try
                End If

                ' Version4 has no UserAccount page, so the import starts straight from here.
                If TypeOf Me.m_File Is File.ImportOperations.Version4VaultFile Then
                    CurrentStep = WizardSteps.ImportProgress
                    ImportPasswords()
                ElseIf TypeOf Me.m_File Is File.ImportOperations.Version2VaultFile OrElse TypeOf Me.m_File Is File.ImportOperations.Version3VaultFile Then
                    CurrentStep = WizardSteps.UserAccount
                End If

            ' Next is enabled here only once a name and password are set, so the import gets both
            ' for the new user.
            Case WizardSteps.UserAccount

                CurrentStep = WizardSteps.ImportProgress
                ImportPasswords()
        End Select

    End Sub

    ''' <summary>
    ''' Mirrors btnNext_Click in reverse. From FileName it returns to the credentials page of the
    ''' file's version, or to Welcome for Version4. Welcome and ImportProgress have no case,
    ''' matching Back being disabled on both.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Select Case CurrentStep
            Case WizardSteps.CredentialsVersion2, WizardSteps.CredentialsVersion3
                CurrentStep = WizardSteps.Welcome
            Case WizardSteps.FileName
                If m_File IsNot Nothing Then
                    If TypeOf m_File Is File.ImportOperations.Version2VaultFile Then
                        CurrentStep = WizardSteps.CredentialsVersion2
                    ElseIf TypeOf m_File Is File.ImportOperations.Version3VaultFile Then
                        CurrentStep = WizardSteps.CredentialsVersion3
                    ElseIf TypeOf m_File Is File.ImportOperations.Version4VaultFile Then
                        CurrentStep = WizardSteps.Welcome
                    End If
                End If
            Case WizardSteps.UserAccount
                CurrentStep = WizardSteps.FileName
        End Select
    End Sub

    ''' <summary>
    ''' Imports all passwords from the legacy Vault into Vault 5
    ''' </summary>
    ''' 
    Private Sub ImportPasswords()

        ' Lets the ImportProgress panel, shown by the caller just before this call, paint before
        ' the import occupies the UI thread.
        Application.DoEvents()

        Dim result As File.ImportOperations.ImportVaultFileResult

        ' Try to create a Vault file in the target location
        Dim directoryToCreate As String = String.Empty
        Try
            ' The target folder is created first: the folder of the typed name for a new file, or
            ' else the folder of the legacy file itself. On failure, the message shows the folder
            ' and error text, and the wizard is cancelled before any file object is built.
            If Me.rbCreateNewFile.Checked Then
                directoryToCreate = IO.Path.GetDirectoryName(txtFileName.Text)
            Else
                directoryToCreate = IO.Path.GetDirectoryName(m_File.Path)
            End If
            IO.Directory.CreateDirectory(directoryToCreate)
        Catch ex As Exception
            MessageBox.Show(Strings.GetString("DirectoryCreationErrorMessage").Replace("{0}", directoryToCreate).Replace("{1}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.m_ImportInProgress = False
            Me.Close()
            Exit Sub
        End Try

        ' Set up the new file object
        Dim NewFile As File.VaultFile = Nothing
        Dim newUser As Users.User = Nothing
        Try

            ' With rbOverwriteFile the new vault is built on the legacy file's own path.
            If Me.rbCreateNewFile.Checked Then
                NewFile = New File.VaultFile(txtFileName.Text)
            ElseIf Me.rbOverwriteFile.Checked Then
                NewFile = New File.VaultFile(m_File.Path)
            End If

            ' Only Version2 and Version3 imports get a new user, built from the credentials
            ' gathered on the UserAccount page and added to the new file before the import.
            ' Version4 imports pass Nothing as the user.
            If TypeOf Me.m_File Is File.ImportOperations.Version2VaultFile OrElse TypeOf Me.m_File Is File.ImportOperations.Version3VaultFile Then
                newUser = New Users.User(Me.UserName, Me.UserPassword, Me.UserCode)
                NewFile.Users.Add(newUser)

                ' Disable dynamic sorting for the new user (since we sort on &Account at the end of the import)
                newUser.SortKey = UI.Sorting.SortKey.None
            End If

            If newUser Is Nothing Then
                Me.m_ImportInProgress = True
                result = m_File.ImportVaultFile(NewFile, Nothing, AddressOf ImportProgressHandler)
            Else
                SyncLock newUser
                    Dim userCollection As Users.UserCollection = Nothing
                    ' Security.CheckKeys must return True before the import runs with this user.
                    ' Otherwise the import is skipped and DialogResult is set to Cancel, and the
                    ' Finally block closes the form.
                    If Zalnezo.Marshal.Security.CheckKeys(newUser, userCollection, False) Then
                        Me.m_ImportInProgress = True
                        result = m_File.ImportVaultFile(NewFile, newUser, AddressOf ImportProgressHandler)
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                End SyncLock
            End If

            ' The import is over: setting DialogResult below closes the form at once, which the
            ' FormClosing handler would refuse (and reset the result) while this flag is set.
            Me.m_ImportInProgress = False
            ' Only Success hands the new file to the caller with OK. UnspecifiedFailure shows a
            ' message and cancels, and any other result leaves DialogResult as it was before
            ' Close.
            Select Case result
                Case File.ImportOperations.ImportVaultFileResult.Success
                    Me.NewFile = NewFile
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case File.ImportOperations.ImportVaultFileResult.UnspecifiedFailure
                    Dim stringResources = New System.Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
                    MsgBox(stringResources.GetString("UpgradeVaultFileUnspecifiedErrorMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Application.ProductName)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End Select


        Catch ex As File.ImportOperations.Version2VaultFile.IncompleteVersion2VaultFileException
            ' An incomplete Version2 file is not treated as a failure: after the warning, the
            ' partly filled file is still returned with OK.
            Me.m_ImportInProgress = False
            Dim stringResources = New System.Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
            MsgBox(stringResources.GetString("UpgradeVaultFileIncompleteFileMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Application.ProductName)
            Me.NewFile = NewFile
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' Any other exception shows its message in place of {0} and cancels, leaving NewFile
            ' unset.
            Dim stringResources = New System.Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
            MsgBox(stringResources.GetString("UpgradeVaultFileErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Application.ProductName)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Finally
            ' Runs on every path, so the flag is cleared before Close and FormClosing lets the
            ' form go.
            Me.m_ImportInProgress = False
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the new-user dialog pre-filled with the current buffers, so the user edits them rather
    ''' than retyping. The values are taken back only when the dialog returns OK, and Next is then
    ''' re-gated by the same name-and-password rule as the UserAccount step.
    ''' </summary>
    Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
        Me.Cursor = Cursors.AppStarting
        Dim frmCreateUser As New frmNewUser(frmNewUser.ModeType.Normal, False)
        frmCreateUser.NewUserControl.Username = Me.UserName
        frmCreateUser.NewUserControl.Password = Me.UserPassword
        frmCreateUser.NewUserControl.SecurityCode = Me.UserCode
        If frmCreateUser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.UserName = frmCreateUser.NewUserControl.Username
            Me.UserPassword = frmCreateUser.NewUserControl.Password
            Me.UserCode = frmCreateUser.NewUserControl.SecurityCode

            If String.IsNullOrEmpty(Me.UserName) OrElse String.IsNullOrEmpty(Me.UserPassword) Then
                btnNext.Enabled = False
            Else
                btnNext.Enabled = True
                btnNext.Focus()
            End If
        End If
        frmCreateUser.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button losing the check and for the one gaining it, so
    ''' each handler acts only for the button that became checked. Here a new file enables the name
    ''' box, Browse and the hint text.
    ''' </summary>
    Private Sub rbCreateNewFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreateNewFile.CheckedChanged
        If DirectCast(sender, RadioButton).Checked = True Then
            Me.txtFileName.Enabled = True
            Me.btnBrowseFileName.Enabled = True
            Me.lblCreateNewFileSuppText.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables the new-file inputs, since the import then writes to the legacy file's own path.
    ''' </summary>
    Private Sub rbOverwriteFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOverwriteFile.CheckedChanged
        If DirectCast(sender, RadioButton).Checked = True Then
            Me.txtFileName.Enabled = False
            Me.btnBrowseFileName.Enabled = False
            Me.lblCreateNewFileSuppText.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Seeds a save dialog from the current text. If that text cannot be split into folder and file
    ''' name, the dialog starts with no name in Options.DefaultOptions.InitialDirectory.
    ''' </summary>
    Private Sub btnBrowseFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFileName.Click
        Me.Cursor = Cursors.AppStarting
        Dim OpenFileDialog As New SaveFileDialog
        Dim stringResources = New System.Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
        With OpenFileDialog
            ' The "pvf" extension is appended when the user types a name without one.
            .DefaultExt = "pvf"
            .Filter = stringResources.GetString("FileDialogPasswordVaultFileFilter")
            Try
                .FileName = IO.Path.GetFileName(txtFileName.Text)
                .InitialDirectory = IO.Path.GetDirectoryName(txtFileName.Text)
            Catch ex As Exception
                ' There was an error setting the default filename or location, so set it to nothing and let Windows take care of it.
                .FileName = String.Empty
                .InitialDirectory = Options.DefaultOptions.InitialDirectory
            End Try
            ' The dialog asks about overwriting itself, which is why a name chosen here sets
            ' m_SuppressFileNameOverwriteWarning so that Next does not ask again.
            .OverwritePrompt = True
            .Title = stringResources.GetString("SaveVaultFileAsDialogTitle")
        End With

        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            Me.txtFileName.Text = OpenFileDialog.FileName
            Me.m_SuppressFileNameOverwriteWarning = True
        End If

        OpenFileDialog.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Responds to the import progress handler by adjusting the progress bar.
    ''' </summary>
    ''' <param name="progress"></param>
    ''' <remarks></remarks>
    Private Sub ImportProgressHandler(ByVal progress As Double)
        ' Values outside 0 to 1 are ignored, but DoEvents still runs so the form keeps repainting.
        If progress >= 0 AndAlso progress <= 1 Then
            Try
                ' Maps the fraction onto the bar's range. With Minimum 0, Maximum 100 and progress
                ' 0.375 the value is 37.5, which CInt rounds to even, giving 38.
                Me.progressImport.Value = CInt(Me.progressImport.Minimum + progress * (Me.progressImport.Maximum - Me.progressImport.Minimum))
            Catch
                ' Suppress any errors; it's just a progress bar, right?
            End Try
        End If

        ' Update the display to avoid lockups
        Application.DoEvents()
    End Sub
#End Region

End Class
