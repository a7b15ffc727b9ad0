' Runs a multi-step dialog that imports password records from delimited text or XML files into a
' vault, or exports a vault's records to such files. Choosing a mode and pressing Next assigns
' Mode. Its setter resets the paths, the delimiter, the field list and any pending user
' credentials. Each later Next or Back goes through NextStep or PrevStep, which pick the following
' page from the mode and, for exports, from how many vault files are open. Assigning CurrentStep
' swaps the visible panel and recomputes the header and button states, and the last page calls
' PerformImportExport, which builds a reader or writer from the collected paths, delimiter and
' ordered field list, runs it under a lock on the user with a progress callback, and closes the
' form. OperationInProgress is shared with FormClosing so the form stays open while that call
' runs.
Imports System.Resources
Imports System.Reflection

Partial Public Class frmImportExportWizard
    ''' <summary>
    ''' Each value names one direction and one file format. The items built in PopulateModesList
    ''' carry these values in their Tag, and every Select Case in the form sorts them into an import
    ''' group and an export group.
    ''' </summary>
    Private Enum ImportExportModes
        ImportCsv
        ImportText
        ImportKeePassXXml
        ImportZalnezoXml
        ExportCsv
        ExportText
        ExportKeePassXXml
        ExportZalnezoXml
    End Enum

    ''' <summary>
    ''' The declaration order does not define navigation. NextStep and PrevStep choose the next page
    ''' per mode, and the CurrentStep setter maps each value to exactly one panel.
    ''' </summary>
    Private Enum WizardSteps
        ModeSelect
        FilePath
        VaultFile
        CreateUser
        MapFields
        OperationProgress
    End Enum


    ''' <summary>
    ''' PopulateModesList runs before the first step is set. Its final selection of item 0 means the
    ''' ModeSelect case finds one selected item and enables Next.
    ''' </summary>
    Public Sub New()
        ' This is required by the Windows Form Designer.
        InitializeComponent()

        ' Looks up the form's localized strings. The same base name is rebuilt locally in every
        ' method here that needs text.
        Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)

        ' User painting with optimized double buffering lets the Paint handler draw the footer
        ' band without flicker. UpdateStyles applies the changed style bits to the existing
        ' window.
        Me.SetStyle(ControlStyles.UserPaint Or
                    ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()


        ' Initialize fonts
        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont

        ' Initialize colors
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' Disable automatic scrolling.
        pnlBase.AutoScroll = False


        ' Read data for list of modes
        PopulateModesList()

        ' Set up the delimiter list in map mode and import CSV mode.
        Dim standardDelimiters As New ArrayList
        ' Each entry pairs a display name with the character it stands for. The last entry's zero
        ' character marks the free-form choice, which comDelimiter_SelectedValueChanged and
        ' ImportFile detect by its character code being 0.
        With standardDelimiters
            .Add(New File.CharacterDelimitedFile.Delimiter(resources.GetString("DelimiterCommaDisplayText"), ","c))
            .Add(New File.CharacterDelimitedFile.Delimiter(resources.GetString("DelimiterTabDisplayText"), ControlChars.Tab))
            .Add(New File.CharacterDelimitedFile.Delimiter(resources.GetString("DelimiterSemicolonDisplayText"), ";"c))
            .Add(New File.CharacterDelimitedFile.Delimiter(resources.GetString("DelimiterOtherDisplayText"), Chr(0)))
        End With

        ' Binding the list makes SelectedValue return the Char held by the chosen entry, so the
        ' DisplayMember and ValueMember strings must match property names on the Delimiter class.
        comDelimiter.DataSource = standardDelimiters
        comDelimiter.DisplayMember = "DisplayName"
        comDelimiter.ValueMember = "DelimiterChar"

        ' Initialize wizard to first step
        Me.CurrentStep = WizardSteps.ModeSelect

        ' This handler is wired here instead of with a Handles clause. It arms the drag state that
        ' lvFields_MouseMove reads.
        AddHandler lvFields.MouseDown, AddressOf lvFields_MouseDown
    End Sub


    ' The form can operate in several modes for import and export functions.
    Private Property Mode As ImportExportModes
        Get
            Return Me.m_Mode
        End Get
        Set(ByVal value As ImportExportModes)
            ' Every assignment, even of the same mode again, reruns
            ' InitializeModeDependentControls. Going back to the first page and pressing Next
            ' therefore wipes the paths and user details entered earlier.
            Me.m_Mode = value
            Me.InitializeModeDependentControls()
        End Set
    End Property
    ''' <summary>
    ''' Holds the first enum member until a mode is chosen, but no mode-dependent control is set up
    ''' for it until the setter runs.
    ''' </summary>
    Private m_Mode As ImportExportModes

    ''' <summary>
    ''' Setting the step is where navigation changes the panels, header text and Back, Next and
    ''' Cancel states. NextStep, PrevStep and the constructor only assign this property.
    ''' </summary>
    Private Property CurrentStep As WizardSteps
        Get
            Return Me.m_CurrentStep
        End Get
        Set(ByVal value As WizardSteps)
            ' The field is stored before the controls are updated. Later checks of CurrentStep,
            ' such as those in the browse and new-user handlers, then see the new page.
            Me.m_CurrentStep = value
            Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)

            ' Each case hides the other five panels before showing its own, so exactly one of the
            ' six is visible after any assignment. A new page must be added to every case's hide
            ' list.
            Select Case value
                Case WizardSteps.ModeSelect
                    Me.pnlFilePath.Hide()
                    Me.pnlVaultFile.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlMapFields.Hide()
                    Me.pnlOperationProgress.Hide()
                    Me.pnlModeSelect.Show()

                    Me.lblMainInstruction.Text = resources.GetString("MainInstructionModeSelect")

                    Me.btnBack.Enabled = False
                    ' Next is enabled only with a single selected mode, the same rule
                    ' lvMode_SelectedIndexChanged applies, because NextStep does nothing
                    ' otherwise.
                    If Me.lvMode.SelectedItems.Count = 1 Then
                        Me.btnNext.Enabled = True
                    Else
                        Me.btnNext.Enabled = False
                    End If

                    Me.btnNext.Text = resources.GetString("NextButtonText")

                    Me.lvMode.Focus()


                Case WizardSteps.FilePath
                    Me.pnlModeSelect.Hide()
                    Me.pnlVaultFile.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlMapFields.Hide()
                    Me.pnlOperationProgress.Hide()
                    Me.pnlFilePath.Show()

                    ' Only the length of the path is checked before Next is allowed. The text is
                    ' not validated further in this form.
                    If Me.txtFilePath.TextLength > 0 Then
                        Me.btnNext.Enabled = True
                    Else
                        Me.btnNext.Enabled = False
                    End If

                    ' Set wizard header
                    Select Case Me.Mode
                        Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionFilePathImport")
                            Me.btnNext.Text = resources.GetString("NextButtonText")
                        ' For every export mode this is the final input page, because NextStep
                        ' starts PerformImportExport from here; hence the finish caption.
                        Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionFilePathExport")
                            Me.btnNext.Text = resources.GetString("FinishButtonText")
                        Case ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionFilePathExport")
                            Me.btnNext.Text = resources.GetString("FinishButtonText")
                    End Select

                    Me.btnBack.Enabled = True

                    Me.btnBrowseFilePath.Focus()


                Case WizardSteps.VaultFile
                    Me.pnlModeSelect.Hide()
                    Me.pnlFilePath.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlMapFields.Hide()
                    Me.pnlOperationProgress.Hide()
                    Me.pnlVaultFile.Show()

                    Select Case Me.Mode
                        Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                            ' With a vault already open the import appends to it. The note gets
                            ' that vault's name in place of the {0} placeholder, and GetVaultFile
                            ' has already hidden the path box.
                            If Me.m_VaultFile Is Nothing Then
                                Me.lblMainInstruction.Text = resources.GetString("MainInstructionVaultFileImport")
                            Else
                                Me.lblMainInstruction.Text = resources.GetString("MainInstructionVaultFileImportAppend")
                                Me.lblAppendVaultFileSuppText.Text = resources.GetString("VaultFileImportAppendSuppText").Replace("{0}", Me.m_VaultFile.Name)
                            End If

                    End Select

                    Me.btnBack.Enabled = True

                    ' Without an open vault a new vault path must be entered before Next is
                    ' enabled, and a user still has to be created, so the caption stays Next. With
                    ' an open vault the next press can start the operation.
                    If Me.m_VaultFile Is Nothing Then
                        Me.btnNext.Enabled = (Me.txtVaultFilePath.TextLength > 0)
                        Me.btnNext.Text = resources.GetString("NextButtonText")
                    Else
                        Me.btnNext.Enabled = True
                        Me.btnNext.Text = resources.GetString("FinishButtonText")
                    End If


                Case WizardSteps.CreateUser
                    Me.pnlModeSelect.Hide()
                    Me.pnlFilePath.Hide()
                    Me.pnlVaultFile.Hide()
                    Me.pnlMapFields.Hide()
                    Me.pnlOperationProgress.Hide()
                    Me.pnlUserAccount.Show()

                    Me.lblMainInstruction.Text = resources.GetString("MainInstructionCreateUser")

                    Me.btnBack.Enabled = True

                    ' Both a user name and a password are required before the import can start.
                    ' The security code is not checked here.
                    If String.IsNullOrEmpty(Me.UserName) OrElse
                       String.IsNullOrEmpty(Me.UserPassword) Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If

                    Me.btnNext.Text = resources.GetString("FinishButtonText")
                    Me.btnNewUser.Focus()


                Case WizardSteps.MapFields
                    Me.pnlModeSelect.Hide()
                    Me.pnlFilePath.Hide()
                    Me.pnlVaultFile.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlOperationProgress.Hide()
                    Me.pnlMapFields.Show()

                    ' The same panel serves both directions, so the header, group title, help text
                    ' and first-line checkbox text are swapped to match whether columns are being
                    ' read or written.
                    Select Case Me.Mode
                        Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionMapFieldsImport")
                            Me.grpMapFields.Text = resources.GetString("MapFieldsHeaderImport")
                            Me.lblMapFieldsSuppText.Text = resources.GetString("MapFieldsSuppTextImport")
                            Me.chkFirstLineFieldHeader.Text = resources.GetString("MapFieldsFirstLineImport")
                        Case ImportExportModes.ExportCsv, ImportExportModes.ExportText, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionMapFieldsExport")
                            Me.grpMapFields.Text = resources.GetString("MapFieldsHeaderExport")
                            Me.lblMapFieldsSuppText.Text = resources.GetString("MapFieldsSuppTextExport")
                            Me.chkFirstLineFieldHeader.Text = resources.GetString("MapFieldsFirstLineExport")
                    End Select


                    Me.btnBack.Enabled = True

                    ' Next is always enabled on this page, whichever fields are checked.
                    Me.btnNext.Enabled = True
                    Me.btnNext.Text = resources.GetString("NextButtonText")


                    Me.comDelimiter.Focus()


                Case WizardSteps.OperationProgress
                    Me.pnlModeSelect.Hide()
                    Me.pnlFilePath.Hide()
                    Me.pnlVaultFile.Hide()
                    Me.pnlUserAccount.Hide()
                    Me.pnlMapFields.Hide()
                    Me.pnlOperationProgress.Show()

                    Select Case Me.Mode
                        Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionOperationProgressImport")
                        Case ImportExportModes.ExportCsv, ImportExportModes.ExportText, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                            Me.lblMainInstruction.Text = resources.GetString("MainInstructionOperationProgressExport")
                    End Select


                    ' The operation runs on this thread and pumps messages through DoEvents.
                    ' Disabling all three buttons, together with FormClosing, keeps the user from
                    ' navigating or closing while it runs.
                    Me.btnBack.Enabled = False
                    Me.btnNext.Enabled = False
                    Me.btnCancel.Enabled = False
            End Select
        End Set
    End Property
    Private m_CurrentStep As WizardSteps


    ''' <summary>
    ''' Picks the next page from the current page and mode. A CSV or text import goes FilePath,
    ''' MapFields, VaultFile, then CreateUser only when no vault is open, then progress; an XML
    ''' import skips MapFields. A CSV or text export shows VaultFile only when more than one vault
    ''' file is open, then MapFields, FilePath and progress; an XML export goes through VaultFile
    ''' under the same condition, then FilePath and progress.
    ''' </summary>
    Private Sub NextStep()
        Select Case Me.CurrentStep
            Case WizardSteps.ModeSelect
                ' The Tag type check guards the cast. A selection whose Tag is not a mode leaves
                ' the wizard on this page.
                If Me.lvMode.SelectedItems.Count = 1 AndAlso
                    TypeOf Me.lvMode.SelectedItems(0).Tag Is ImportExportModes Then

                    ' Assigning Mode runs the reset in InitializeModeDependentControls before
                    ' CurrentStep changes, so the next panel opens with fresh controls.
                    Me.Mode = CType(Me.lvMode.SelectedItems(0).Tag, ImportExportModes)

                    Select Case Me.Mode
                        Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                            Me.CurrentStep = WizardSteps.FilePath

                        Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                            ' With more than one open vault file the VaultFile page is shown
                            ' first; with one or none the export goes straight on to the mapping
                            ' page.
                            If File.Files.Count > 1 Then
                                Me.CurrentStep = WizardSteps.VaultFile
                            Else
                                Me.CurrentStep = WizardSteps.MapFields
                            End If

                        Case ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                            If File.Files.Count > 1 Then
                                Me.CurrentStep = WizardSteps.VaultFile
                            Else
                                Me.CurrentStep = WizardSteps.FilePath
                            End If

                    End Select
                End If


            Case WizardSteps.FilePath
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                        Me.CurrentStep = WizardSteps.MapFields

                    Case ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        Me.CurrentStep = WizardSteps.VaultFile

                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                        ' The page is switched before the operation starts, so the progress panel
                        ' and disabled buttons are visible while PerformImportExport runs.
                        ' PerformImportExport closes the form when it ends.
                        Me.CurrentStep = WizardSteps.OperationProgress
                        Me.PerformImportExport()

                End Select


            Case WizardSteps.MapFields
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                        Me.CurrentStep = WizardSteps.VaultFile

                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                        Me.CurrentStep = WizardSteps.FilePath


                End Select


            Case WizardSteps.VaultFile
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        ' m_VaultFile is set by GetVaultFile when a vault is open. Without one, a
                        ' new vault is created and needs a first user, hence CreateUser.
                        If Me.m_VaultFile Is Nothing Then
                            Me.CurrentStep = WizardSteps.CreateUser
                        Else
                            Me.CurrentStep = WizardSteps.OperationProgress
                            Me.PerformImportExport()
                        End If

                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                        Me.CurrentStep = WizardSteps.MapFields

                    Case ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                        Me.CurrentStep = WizardSteps.FilePath

                End Select


            Case WizardSteps.CreateUser
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        Me.CurrentStep = WizardSteps.OperationProgress
                        Me.PerformImportExport()
                End Select
        End Select
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Me.NextStep()
    End Sub

    ''' <summary>
    ''' Mirrors NextStep, so each Back returns to the page that led here for the same mode and
    ''' open-file count. ModeSelect and OperationProgress have no case, which matches the Back
    ''' button being disabled on both.
    ''' </summary>
    Private Sub PrevStep()
        Select Case Me.CurrentStep
            Case WizardSteps.FilePath
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        Me.CurrentStep = WizardSteps.ModeSelect

                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                        Me.CurrentStep = WizardSteps.MapFields

                    Case ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                        If File.Files.Count > 1 Then
                            Me.CurrentStep = WizardSteps.VaultFile
                        Else
                            Me.CurrentStep = WizardSteps.ModeSelect
                        End If

                End Select


            Case WizardSteps.MapFields
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                        Me.CurrentStep = WizardSteps.FilePath

                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText
                        If File.Files.Count > 1 Then
                            Me.CurrentStep = WizardSteps.VaultFile
                        Else
                            Me.CurrentStep = WizardSteps.ModeSelect
                        End If


                End Select


            Case WizardSteps.VaultFile
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                        Me.CurrentStep = WizardSteps.MapFields

                    Case ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        Me.CurrentStep = WizardSteps.FilePath

                    ' Exports reach VaultFile only straight from ModeSelect, so Back returns
                    ' there.
                    Case ImportExportModes.ExportCsv, ImportExportModes.ExportText, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                        Me.CurrentStep = WizardSteps.ModeSelect

                End Select

            Case WizardSteps.CreateUser
                Select Case Me.Mode
                    Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                        Me.CurrentStep = WizardSteps.VaultFile
                End Select
        End Select
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.PrevStep()
    End Sub


    ' Various form-level event handlers.
    Private Const DragScrollBorder As Integer = 7
    Private Const DragScrollDelay As Integer = 1000000 ' 0.1 seconds; 1 tick = 10^-7 seconds.

    ''' <summary>
    ''' Paints the footer band under the button row. This runs only because UserPaint was set in the
    ''' constructor.
    ''' </summary>
    Private Sub frmImportExportWizard_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Draw the background for this form.

        ' If running under Vista or above, fill background.
        ' Else, do not fill background, just draw a line over it.
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using buttonBrush As New SolidBrush(SystemColors.Window)

                ' The fill covers everything from the top of the client area down to the separator
                ' line, so the button row below it keeps the form's own back color.
                e.Graphics.FillRectangle(buttonBrush, 0, 0, Me.ClientRectangle.Width, (2 * Me.btnCancel.Bottom) - (Me.btnCancel.Height) - Me.ClientRectangle.Height)
            End Using
        End If
        Using buttonsPen As New Pen(SystemColors.ControlDark, 1)
            ' The line sits as far above btnCancel's top as btnCancel's bottom is above the client
            ' bottom. With client height 400, button bottom 388 and height 23, 2*388-23-400 = 353:
            ' the 12-pixel gap below the button is repeated above its top at 365.
            e.Graphics.DrawLine(buttonsPen, 0, (2 * Me.btnCancel.Bottom) - (Me.btnCancel.Height) - Me.ClientRectangle.Height, Me.ClientRectangle.Width, (2 * Me.btnCancel.Bottom) - (Me.btnCancel.Height) - Me.ClientRectangle.Height)
        End Using
    End Sub

    ''' <summary>
    ''' Sizes the first column of each list to the list's client width so the text uses the whole
    ''' row.
    ''' </summary>
    Private Sub frmImportExportWizard_Layout(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Layout
        Me.lvMode.Columns(0).Width = Me.lvMode.ClientSize.Width
        Me.lvFields.Columns(0).Width = Me.lvFields.ClientSize.Width
    End Sub

    Private Sub frmImportExportWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Refusing to close while an operation runs keeps the form and its controls alive for the
        ' progress callback and the result code. ImportFile and ExportFile clear the flag before
        ' they close the form.
        If Me.OperationInProgress Then e.Cancel = True
    End Sub


    ''' <summary>
    ''' Runs on every Mode assignment. GetVaultFile comes first so the vault panel reflects whether
    ''' a vault is open, and the delimiter default and field list are rebuilt for the new mode. The
    ''' user values are emptied through their property setters so the labels show the not-set
    ''' placeholder again.
    ''' </summary>
    Private Sub InitializeModeDependentControls()
        Me.GetVaultFile()

        ' Clear file paths
        Me.txtFilePath.Clear()
        Me.txtVaultFilePath.Clear()

        Me.ConfigureDelimiterList()

        ' Populate the proper mapped fields list.
        Me.PopulateFieldList()

        ' Erase dependent controls to start all over again at the user account controls.
        Me.UserName = String.Empty
        Me.UserPassword = String.Empty
        Me.UserCode = String.Empty
    End Sub

    ' Display description of selected import/export method.
    Private Sub lvMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMode.SelectedIndexChanged
        ' With exactly one item selected, its description is shown and Next is enabled; any other
        ' count hides the description and disables Next. The tag's integer value is compared with
        ' the enum members, and a mode with no case here keeps the previous description text.
        If Me.lvMode.SelectedItems.Count = 1 Then
            If TypeOf (Me.lvMode.SelectedItems(0).Tag) Is ImportExportModes Then
                Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)

                Select Case CInt(Me.lvMode.SelectedItems(0).Tag)

                    Case ImportExportModes.ImportCsv
                        Me.lblModeDescription.Text = resources.GetString("ImportCsvModeDescription")

                    Case ImportExportModes.ImportKeePassXXml
                        Me.lblModeDescription.Text = resources.GetString("ImportKeePassXXmlModeDescription")

                    Case ImportExportModes.ImportZalnezoXml
                        Me.lblModeDescription.Text = resources.GetString("ImportZalnezoXmlModeDescription")

                    Case ImportExportModes.ImportText
                        Me.lblModeDescription.Text = resources.GetString("ImportTextModeDescription")

                    Case ImportExportModes.ExportCsv
                        Me.lblModeDescription.Text = resources.GetString("ExportCsvModeDescription")

                    Case ImportExportModes.ExportKeePassXXml
                        Me.lblModeDescription.Text = resources.GetString("ExportKeePassXXmlModeDescription")

                    Case ImportExportModes.ExportZalnezoXml
                        Me.lblModeDescription.Text = resources.GetString("ExportZalnezoXmlModeDescription")

                End Select

                Me.grpModeDescription.Show()
                Me.btnNext.Enabled = True
            End If
        Else
            Me.grpModeDescription.Hide()
            Me.lblModeDescription.Text = String.Empty
            Me.btnNext.Enabled = False
        End If
    End Sub

    Private Sub lvMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMode.DoubleClick
        ' A double-click acts as Next only when exactly one item is selected, and NextStep still
        ' checks the tag.
        If Me.lvMode.SelectedItems.Count = 1 Then Me.NextStep()
    End Sub

    ' Populate list of import/export methods.
    Private Sub PopulateModesList()
        ' Rebuilds the mode list from scratch. Import modes are always offered, but export modes
        ' appear only when at least one vault file is open, since ExportFile reads from
        ' m_VaultFile.
        Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)
        With Me.lvMode
            .Items.Clear()
            .Groups.Clear()
            Dim itemGroup As ListViewGroup

            itemGroup = .Groups.Add("ImportGroup", resources.GetString("ImportModeHeaderText"))
            .Items.Add(New ListViewItem(resources.GetString("ImportCsvModeTitle"), itemGroup)).Tag = ImportExportModes.ImportCsv
            .Items.Add(New ListViewItem(resources.GetString("ImportZalnezoXmlModeTitle"), itemGroup)).Tag = ImportExportModes.ImportZalnezoXml
            .Items.Add(New ListViewItem(resources.GetString("ImportKeePassXXmlModeTitle"), itemGroup)).Tag = ImportExportModes.ImportKeePassXXml
            .Items.Add(New ListViewItem(resources.GetString("ImportTextModeTitle"), itemGroup)).Tag = ImportExportModes.ImportText

            If File.Files.Count > 0 Then
                itemGroup = .Groups.Add("ExportGroup", resources.GetString("ExportModeHeaderText"))
                .Items.Add(New ListViewItem(resources.GetString("ExportCsvModeTitle"), itemGroup)).Tag = ImportExportModes.ExportCsv
                .Items.Add(New ListViewItem(resources.GetString("ExportZalnezoXmlModeTitle"), itemGroup)).Tag = ImportExportModes.ExportZalnezoXml
                .Items.Add(New ListViewItem(resources.GetString("ExportKeePassXXmlModeTitle"), itemGroup)).Tag = ImportExportModes.ExportKeePassXXml

            End If

            ' Set import mode as the first selected.
            Me.lvMode.Items(0).Selected = True
        End With
    End Sub


    ''' <summary>
    ''' Takes the current vault if one is open; when none is open the field keeps its earlier value.
    ''' The path controls are shown only when a new vault must be created, and otherwise the append
    ''' note replaces them.
    ''' </summary>
    Private Sub GetVaultFile()
        If File.CurrentFile IsNot Nothing Then Me.m_VaultFile = File.CurrentFile

        If Me.m_VaultFile Is Nothing Then
            Me.lblVaultFilePath.Show()
            Me.txtVaultFilePath.Show()
            Me.btnBrowseVaultFilePath.Show()
            Me.lblAppendVaultFileSuppText.Hide()
        Else
            Me.lblVaultFilePath.Hide()
            Me.txtVaultFilePath.Hide()
            Me.btnBrowseVaultFilePath.Hide()
            Me.lblAppendVaultFileSuppText.Show()
        End If
    End Sub
    ' Set the vault file that is being created.
    Private Sub btnBrowseVaultFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseVaultFilePath.Click
        Me.Cursor = Cursors.AppStarting
        Dim fileDialog As New SaveFileDialog()
        Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
        With fileDialog
            .DefaultExt = "pvf"
            .Filter = resources.GetString("FileDialogPasswordVaultFileFilter")
            Try
                ' Seeds the dialog from the path already typed. If that text is not a usable path,
                ' the Path calls throw and the default directory from DefaultOptions is used
                ' instead.
                .FileName = System.IO.Path.GetFileName(Me.txtVaultFilePath.Text)
                .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtVaultFilePath.Text)
            Catch
                .FileName = String.Empty
                .InitialDirectory = Options.DefaultOptions.InitialDirectory
            End Try
            .Title = resources.GetString("SaveVaultFileAsDialogTitle")
        End With

        If fileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The chosen folder is remembered in the user options, which the file-path dialog
            ' falls back to.
            Options.UserOptions.InitialDirectory = System.IO.Path.GetDirectoryName(fileDialog.FileName)
            Me.txtVaultFilePath.Text = fileDialog.FileName

            ' The path is stored in any case, but Next is enabled only if the wizard is still on
            ' the vault page.
            If Me.CurrentStep = WizardSteps.VaultFile Then Me.btnNext.Enabled = True
            Me.btnNext.Focus()
        End If
        fileDialog.Dispose()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' CSV modes force a comma and lock the list. The plain text import also starts at a comma but
    ''' lets the user pick another delimiter, including the free-form entry. Other modes return
    ''' without touching the list, so it keeps what an earlier mode left.
    ''' </summary>
    Private Sub ConfigureDelimiterList()
        Select Case Me.Mode
            Case ImportExportModes.ImportCsv, ImportExportModes.ExportCsv
                Me.comDelimiter.SelectedValue = ","c
                Me.comDelimiter.Enabled = False

            Case ImportExportModes.ImportText
                Me.comDelimiter.SelectedValue = ","c
                Me.comDelimiter.Enabled = True

            Case Else
                Return ' no other modes affect the delimiter
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the field rows on every mode change. Each row's Tag holds the field it stands for,
    ''' and the checked rows, in list order, become the field array passed to the reader or writer,
    ''' so the move buttons and drag-and-drop set the column order.
    ''' </summary>
    Private Sub PopulateFieldList()
        Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)

        With Me.lvFields.Items
            .Clear()
            .Add(resources.GetString("FieldDescriptionDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Description
            .Add(resources.GetString("FieldUsernameDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Username
            .Add(resources.GetString("FieldEmailDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Email
            .Add(resources.GetString("FieldPasswordDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Password
            .Add(resources.GetString("FieldCustom1DescriptorDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom1Descriptor
            .Add(resources.GetString("FieldCustom1DisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom1
            .Add(resources.GetString("FieldCustom2DescriptorDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom2Descriptor
            .Add(resources.GetString("FieldCustom2DisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom2
            .Add(resources.GetString("FieldCustom3DescriptorDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom3Descriptor
            .Add(resources.GetString("FieldCustom3DisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom3
            .Add(resources.GetString("FieldCustom4DescriptorDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom4Descriptor
            .Add(resources.GetString("FieldCustom4DisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Custom4
            .Add(resources.GetString("FieldUrlDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Url
            .Add(resources.GetString("FieldCommentsDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.Comments
            Select Case Me.Mode
                Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                    ' Import modes add two rows tagged ExtraData, so two columns of the file can
                    ' be assigned to that field.
                    .Add(resources.GetString("FieldAdditionalDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.ExtraData
                    .Add(resources.GetString("FieldAdditionalDisplayText")).Tag = File.CharacterDelimitedFile.PasswordFields.ExtraData
            End Select
        End With

        ' Check all recognized fields by default for import or export.
        For Each item As ListViewItem In Me.lvFields.Items
            ' Import defaults check only the description, user name and password rows, and a CSV
            ' export checks every row. Other modes leave all rows unchecked.
            Select Case Me.Mode
                Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                    Select Case CType(item.Tag, File.CharacterDelimitedFile.PasswordFields)

                        ' Check the standard fields.
                        Case File.CharacterDelimitedFile.PasswordFields.Description,
                             File.CharacterDelimitedFile.PasswordFields.Username,
                             File.CharacterDelimitedFile.PasswordFields.Password
                            item.Checked = True
                    End Select
                Case ImportExportModes.ExportCsv
                    item.Checked = True
            End Select
        Next item
    End Sub


    Private Sub comDelimiter_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comDelimiter.SelectedValueChanged
        ' The custom delimiter box is shown for the zero entry or when nothing usable is selected,
        ' and picking a real character hides it. Focus moves to the box so the character can be
        ' typed at once.
        If DirectCast(sender, ComboBox).SelectedValue IsNot Nothing AndAlso
            TypeOf (DirectCast(sender, ComboBox).SelectedValue) Is Char AndAlso
            Asc(CChar(DirectCast(sender, ComboBox).SelectedValue)) > 0 Then

            Me.lblDelimiter.Hide()
            Me.txtDelimiter.Hide()
        Else
            Me.lblDelimiter.Show()
            Me.txtDelimiter.Show()

            Me.txtDelimiter.Focus()
        End If
    End Sub

    Private Sub lvFields_Layout(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.Layout
        ' Keeps the field column as wide as the list's client area whenever the list lays itself
        ' out.
        Me.FieldColumn.Width = DirectCast(sender, ListView).ClientSize.Width
    End Sub

    Private Sub lvFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.SelectedIndexChanged
        ' The move buttons are enabled for any selection, and the move routines themselves refuse
        ' to go past either end of the list.
        If DirectCast(sender, ListView).SelectedItems.Count > 0 Then
            Me.btnFieldMoveUp.Enabled = True
            Me.btnFieldMoveDown.Enabled = True
        Else
            Me.btnFieldMoveUp.Enabled = False
            Me.btnFieldMoveDown.Enabled = False
        End If
    End Sub

    Private Sub btnFieldMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFieldMoveDown.Click
        ' Records whether the button had focus before the move so focus can be put back on it
        ' after the list changes.
        Dim shift As Boolean = DirectCast(sender, Button).Focused
        Me.MoveSelectedFieldDown()
        If shift Then DirectCast(sender, Button).Focus()
    End Sub

    ''' <summary>
    ''' Moves the first selected row down one place by removing it and inserting it at index + 1.
    ''' With rows A, B, C and B selected, B is removed and reinserted at 2, giving A, C, B, while
    ''' the last row stays in place. BeginUpdate and EndUpdate stop redrawing between the removal
    ''' and the insertion.
    ''' </summary>
    Private Sub MoveSelectedFieldDown()
        If Me.lvFields.SelectedItems.Count > 0 AndAlso
           Me.lvFields.SelectedIndices(0) < (Me.lvFields.Items.Count - 1) Then

            Dim listItem As ListViewItem = Me.lvFields.SelectedItems(0)
            Dim index As Integer = Me.lvFields.SelectedIndices(0)
            Me.lvFields.BeginUpdate()
            Me.lvFields.Items.Remove(listItem)
            Me.lvFields.Items.Insert(index + 1, listItem)
            Me.lvFields.EndUpdate()
            listItem.EnsureVisible()
        End If
    End Sub

    Private Sub btnFieldMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFieldMoveUp.Click
        Dim shift As Boolean = DirectCast(sender, Button).Focused
        Me.MoveSelectedFieldUp()
        If shift Then DirectCast(sender, Button).Focus()
    End Sub

    ''' <summary>
    ''' Moves the first selected row up one place, and the top row stays where it is. With A, B, C
    ''' and C selected, C at index 2 is removed and reinserted at 1, giving A, C, B.
    ''' </summary>
    Private Sub MoveSelectedFieldUp()
        If Me.lvFields.SelectedItems.Count > 0 AndAlso
           Me.lvFields.SelectedIndices(0) > 0 Then

            Dim listItem As ListViewItem = Me.lvFields.SelectedItems(0)
            Dim index As Integer = Me.lvFields.SelectedIndices(0)
            Me.lvFields.BeginUpdate()
            Me.lvFields.Items.Remove(listItem)
            Me.lvFields.Items.Insert(index - 1, listItem)
            Me.lvFields.EndUpdate()
            listItem.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Only a move drop changes the list. Dropping on empty space moves the dragged row to the end,
    ''' and dropping on another row places the dragged row just above it. With A, B, C, D, dropping
    ''' A on C removes A, C drops to index 1 and A is inserted there, giving B, A, C, D; dropping D
    ''' on B gives A, D, B, C.
    ''' </summary>
    Private Sub lvFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFields.DragDrop
        If e.Effect = DragDropEffects.Move Then
            ' The mouse locations are relative to the screen, so they must be
            ' converted to client coordinates.
            Dim listView As ListView = DirectCast(sender, ListView)
            Dim clientPoint As Point = listView.PointToClient(New Point(e.X, e.Y))

            ' Get the item that is at a specified location
            Dim dropItem As ListViewItem = DirectCast(sender, ListView).GetItemAt(clientPoint.X, clientPoint.Y)

            If dropItem IsNot Nothing Then dropItem.Selected = True

            If dropItem Is Nothing Then
                ' Insertion is at the end of the list.
                DirectCast(sender, ListView).Items.Remove(Me.FieldDragItem)
                DirectCast(sender, ListView).Items.Add(Me.FieldDragItem)
            Else
                ' Dropping a row on itself leaves the order unchanged.
                If Not dropItem.Equals(Me.FieldDragItem) Then
                    DirectCast(sender, ListView).Items.Remove(Me.FieldDragItem)
                    DirectCast(sender, ListView).Items.Insert(dropItem.Index, Me.FieldDragItem)
                End If
            End If

            ' Finally, show that item was moved.
            Me.FieldDragItem.Selected = True
            Me.FieldDragItem.EnsureVisible()
        End If
    End Sub

    Private Sub lvFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFields.DragEnter
        ' Entering the list does not yet allow a drop; DragOver sets the effect while the pointer
        ' moves.
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub lvFields_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFields.DragOver
        ' Only ListViewItem data, as started by lvFields_MouseMove, gets a move effect, and other
        ' data keep the None set in DragEnter. The row under the pointer is selected to mark the
        ' drop target.
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move

            ' Get the mouse position relative to the list view.
            '    The screen coordinates must be converted to client coordinates
            '    of the list view.

            Dim listView As ListView = DirectCast(sender, ListView)
            Dim clientPoint As Point = listView.PointToClient(New Point(e.X, e.Y))

            ' Get the item that is at a specified location
            Dim dropItem As ListViewItem = DirectCast(sender, ListView).GetItemAt(clientPoint.X, clientPoint.Y)

            If dropItem Is Nothing Then
                For Each listItem As ListViewItem In DirectCast(sender, ListView).SelectedItems
                    listItem.Selected = False
                Next listItem
            Else
                dropItem.Selected = True
            End If

            ' Scroll list item.
            Dim scollItem As ListViewItem = Nothing
            Dim dropClientLocation As Integer = DirectCast(sender, ListView).PointToClient(New Point(e.X, e.Y)).Y

            ' If the drop item is near the top scroll.
            If dropClientLocation <= DragScrollBorder Then

                ' If the top item is not the first item then scroll.
                Dim topItem As ListViewItem = DirectCast(sender, ListView).TopItem
                If topItem IsNot Nothing AndAlso
                    topItem.Index > 0 Then

                    ' Wait a little bit so scrolling is not 'seizure-inducing'
                    If DateTime.Now.Ticks >= (Me.FieldDragLastScrollTime + DragScrollDelay) Then
                        DirectCast(sender, ListView).Items(topItem.Index - 1).EnsureVisible()
                        ' Both directions share this timestamp, so switching edges still waits out
                        ' the full delay.
                        Me.FieldDragLastScrollTime = DateTime.Now.Ticks
                    End If
                End If

                ' If the new item is near the bottom scroll.
            ElseIf dropClientLocation >= (DirectCast(sender, ListView).ClientSize.Height - DragScrollBorder) Then

                ' Find lowe most item
                For i As Integer = DirectCast(sender, ListView).Items.Count - 1 To 0 Step -1
                    ' Scans from the last row upward for the lowest row whose bottom fits in the
                    ' client area, and making the row after it visible scrolls down one row. With
                    ' a client height of 200, the bottom zone starts at 193.
                    Dim itemBounds As Rectangle = DirectCast(sender, ListView).Items(i).Bounds
                    If itemBounds.Bottom <= DirectCast(sender, ListView).ClientRectangle.Height Then
                        scollItem = DirectCast(sender, ListView).Items(i)
                        Exit For
                    End If
                Next

                If scollItem IsNot Nothing AndAlso
                    scollItem.Index < (DirectCast(sender, ListView).Items.Count - 1) Then

                    ' Wait a little bit so scrolling is not 'seizure-inducing'
                    If DateTime.Now.Ticks >= (Me.FieldDragLastScrollTime + DragScrollDelay) Then
                        DirectCast(sender, ListView).Items(scollItem.Index + 1).EnsureVisible()
                        Me.FieldDragLastScrollTime = DateTime.Now.Ticks
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub lvFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left press on a row arms the drag with that row and a system drag-size rectangle
        ' around the pointer. A press on empty space or with another button arms nothing.
        Me.FieldDragItem = Nothing
        Me.FieldDragRectangle = New Rectangle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim item As ListViewItem = DirectCast(sender, ListView).GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                Me.FieldDragItem = item
                Dim dragSize As Size = SystemInformation.DragSize
                ' Centers the drag-size rectangle on the press point. For a 4 by 4 drag size at
                ' (100, 50) it covers x 98 to 101 and y 48 to 51.
                Me.FieldDragRectangle = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
            End If
        End If
    End Sub

    Private Sub lvFields_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFields.MouseMove
        ' A drag starts only while the left button is held, a press has armed the rectangle, and
        ' the pointer has left that rectangle, so small movements during a click do not start one.
        ' DoDragDrop does not return until the drag ends.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso
           Not Me.FieldDragRectangle.IsEmpty AndAlso
           Not Me.FieldDragRectangle.Contains(e.X, e.Y) Then

            DirectCast(sender, ListView).DoDragDrop(Me.FieldDragItem, DragDropEffects.Move)
        End If
    End Sub

    Private Sub lvFields_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFields.MouseUp
        ' Releasing the button disarms the drag, so a later move without a new press cannot start
        ' one.
        Me.FieldDragItem = Nothing
        Me.FieldDragRectangle = New Rectangle
    End Sub

    Private Sub lvFields_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles lvFields.QueryContinueDrag
        ' Escape cancels the drag and disarms it, leaving the list order as it was.
        If e.EscapePressed Then
            e.Action = DragAction.Cancel
            Me.FieldDragItem = Nothing
            Me.FieldDragRectangle = New Rectangle
        End If
    End Sub

    ''' <summary>
    ''' The row pressed in MouseDown and moved by DragDrop; it is Nothing when no drag is armed.
    ''' </summary>
    Private FieldDragItem As ListViewItem
    ''' <summary>
    ''' The area around the press point that the pointer must leave before a drag starts. An empty
    ''' rectangle means no drag is armed.
    ''' </summary>
    Private FieldDragRectangle As Rectangle
    ''' <summary>
    ''' DateTime tick count of the last automatic scroll during a drag. It starts at 0, so the first
    ''' scroll happens at once.
    ''' </summary>
    Private FieldDragLastScrollTime As Long
    Private Sub btnBrowseFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFilePath.Click
        Me.Cursor = Cursors.AppStarting

        ' Import modes get an open dialog and the listed export modes a save dialog. A mode with
        ' no case leaves this as Nothing, and the handler returns after resetting the cursor.
        Dim fileDialog As FileDialog = Nothing
        Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())

        Select Case Me.Mode
            Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                fileDialog = New OpenFileDialog()
            Case ImportExportModes.ExportCsv, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                fileDialog = New SaveFileDialog()
        End Select

        If fileDialog Is Nothing Then
            Me.Cursor = Cursors.Default
            Return
        End If

        With fileDialog
            Select Case Me.Mode
                Case ImportExportModes.ImportCsv
                    ' The two filter strings are joined by a bar, the filter separator, so both
                    ' the specific file type and the all-files choice are offered.
                    .Filter = resources.GetString("FileDialogCsvFileFilter") & "|" & resources.GetString("FileDialogAllFilesFilter")
                    .FilterIndex = 0
                    Try
                        ' As in the vault dialog, an unusable typed path makes the Path calls
                        ' throw, and the user's last folder is used instead.
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ImportFileDialogTitle")

                Case ImportExportModes.ImportText
                    .Filter = resources.GetString("FileDialogAllTextFilesFilter") & "|" & resources.GetString("FileDialogAllFilesFilter")
                    .FilterIndex = 0
                    Try
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ImportFileDialogTitle")

                Case ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                    .Filter = resources.GetString("FileDialogXmlFileFilter") & "|" & resources.GetString("FileDialogAllFilesFilter")
                    .FilterIndex = 0
                    Try
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ImportFileDialogTitle")

                Case ImportExportModes.ExportCsv
                    ' Export dialogs set a default extension so that a name typed without one
                    ' still ends with the format's extension.
                    .DefaultExt = "csv"
                    .Filter = resources.GetString("FileDialogCsvFileFilter")
                    Try
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ExportFileDialogTitle")

                Case ImportExportModes.ExportKeePassXXml
                    .DefaultExt = "xml"
                    .Filter = resources.GetString("FileDialogKeePassXXmlFileFilter")
                    Try
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ExportFileDialogTitle")

                Case ImportExportModes.ExportZalnezoXml
                    .DefaultExt = "xml"
                    .Filter = resources.GetString("FileDialogPasswordVaultXmlFileFilter")
                    Try
                        .FileName = System.IO.Path.GetFileName(Me.txtFilePath.Text)
                        .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFilePath.Text)
                    Catch
                        .FileName = String.Empty
                        .InitialDirectory = Options.UserOptions.InitialDirectory
                    End Try
                    .Title = resources.GetString("ExportFileDialogTitle")

            End Select
        End With

        If fileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.txtFilePath.Text = fileDialog.FileName

            ' The path text is always updated, but Next is enabled only if the wizard is still on
            ' the file page.
            If Me.CurrentStep = WizardSteps.FilePath Then Me.btnNext.Enabled = True
            Me.btnNext.Focus()
        End If
        fileDialog.Dispose()
        Me.Cursor = Cursors.Default
    End Sub


    ' Add or edit a user account.
    Private m_UserName As String
    ''' <summary>
    ''' The setter keeps the summary label in step. An empty name shows the not-set placeholder in
    ''' dark red, and any other name shows itself in dark green.
    ''' </summary>
    Private Property UserName As String
        Get
            Return Me.m_UserName
        End Get
        Set(value As String)
            Me.m_UserName = value
            If String.IsNullOrEmpty(value) Then
                Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)
                Me.lblUserNameValue.Text = resources.GetString("FieldNotSetPlaceholder")
                Me.lblUserNameValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserNameValue.ForeColor = Color.DarkRed
            Else
                Me.lblUserNameValue.Text = value
                Me.lblUserNameValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserNameValue.ForeColor = Color.DarkGreen
            End If
        End Set
    End Property

    Private m_UserPassword As String
    Private Property UserPassword As String
        Get
            Return Me.m_UserPassword
        End Get
        Set(value As String)
            Me.m_UserPassword = value
            Dim resources As New ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)
            If String.IsNullOrEmpty(value) Then
                Me.lblUserPasswordValue.Text = resources.GetString("FieldNotSetPlaceholder")
                Me.lblUserPasswordValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserPasswordValue.ForeColor = Color.DarkRed
            Else
                ' The password itself is never shown; a set password only switches the label to
                ' the set placeholder in dark green.
                Me.lblUserPasswordValue.Text = resources.GetString("FieldSetPlaceholder")
                Me.lblUserPasswordValue.Font = UI.Fonts.MakeBold(Me.Font)
                Me.lblUserPasswordValue.ForeColor = Color.DarkGreen
            End If
        End Set
    End Property

    Private m_UserCode As String
    ''' <summary>
    ''' Passed into and read back from the new-user dialog. It has no label and is not required on
    ''' the CreateUser page.
    ''' </summary>
    Private Property UserCode As String
        Get
            Return Me.m_UserCode
        End Get
        Set(value As String)
            Me.m_UserCode = value
        End Set
    End Property

    Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
        Me.Cursor = Cursors.AppStarting
        ' The dialog is prefilled with the values already entered, so opening it again edits them.
        ' Only an OK result copies the three values back through the property setters, which also
        ' updates the labels.
        Dim newUser As New frmNewUser(frmNewUser.ModeType.Normal, True)

        With newUser
            .NewUserControl.Username = Me.UserName
            .NewUserControl.Password = Me.UserPassword
            .NewUserControl.SecurityCode = Me.UserCode

            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UserName = .NewUserControl.Username
                Me.UserPassword = .NewUserControl.Password
                Me.UserCode = .NewUserControl.SecurityCode

                ' Next is rechecked only on the user page, using the same rule as the CurrentStep
                ' setter.
                If Me.CurrentStep = WizardSteps.CreateUser Then
                    If String.IsNullOrEmpty(Me.UserName) OrElse
                       String.IsNullOrEmpty(Me.UserPassword) Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                        Me.btnNext.Focus()
                    End If
                End If
            End If
        End With

        newUser.Dispose()
        newUser = Nothing
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Sends the work to the import or the export routine. A mode with no case cancels and closes
    ''' the dialog.
    ''' </summary>
    Private Sub PerformImportExport()
        Select Case Me.Mode
            Case ImportExportModes.ImportCsv, ImportExportModes.ImportText, ImportExportModes.ImportKeePassXXml, ImportExportModes.ImportZalnezoXml
                Me.ImportFile()

            Case ImportExportModes.ExportCsv, ImportExportModes.ExportKeePassXXml, ImportExportModes.ExportZalnezoXml
                Me.ExportFile()

            Case Else
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' True only around the Import or Export call, and FormClosing refuses to close the form while
    ''' it is set.
    ''' </summary>
    Private OperationInProgress As Boolean = False

    ''' <summary>
    ''' The vault appended to on import or read from on export. Nothing means a new vault is created
    ''' from txtVaultFilePath during an import.
    ''' </summary>
    Private m_VaultFile As File.VaultFile = Nothing


    ' Import from file
    Private Sub ImportFile()
        ' Pumps pending messages so the progress panel, shown by the page change just before, is
        ' painted before the long-running work starts.
        System.Windows.Forms.Application.DoEvents()

        Dim toImport As File.ImportOperations.IImportableTextFile = Nothing

        ' Build the importable file class to import from
        Select Case Me.Mode
            Case ImportExportModes.ImportCsv, ImportExportModes.ImportText
                ' Find the delimiter character and the fields in the new file.
                Dim delimiterChar As Char
                Dim fieldsInFile As New List(Of File.CharacterDelimitedFile.PasswordFields)

                ' A real character from the list is used first, then the first character typed in
                ' the custom box, then a comma. With the zero entry selected and "|x" typed, the
                ' delimiter is '|'.
                If Me.comDelimiter.SelectedValue IsNot Nothing AndAlso
                   TypeOf (Me.comDelimiter.SelectedValue) Is Char AndAlso
                   Asc(CChar(Me.comDelimiter.SelectedValue)) > 0 Then

                    delimiterChar = CChar(Me.comDelimiter.SelectedValue)
                ElseIf Me.txtDelimiter.TextLength > 0 Then
                    delimiterChar = Me.txtDelimiter.Text.Chars(0)
                Else
                    delimiterChar = ","c
                End If
                ' Only checked rows whose Tag is a field are collected, in the order CheckedItems
                ' yields them; unchecked rows are not passed to the reader.
                For Each field As ListViewItem In Me.lvFields.CheckedItems
                    If field.Tag IsNot Nothing AndAlso TypeOf (field.Tag) Is File.CharacterDelimitedFile.PasswordFields Then
                        fieldsInFile.Add(CType(field.Tag, File.CharacterDelimitedFile.PasswordFields))
                    End If
                Next
                toImport = New File.ImportOperations.CharacterDelimitedFile(Me.txtFilePath.Text, delimiterChar, fieldsInFile.ToArray, Me.chkFirstLineFieldHeader.Checked)

            Case ImportExportModes.ImportKeePassXXml
                toImport = New Zalnezo.File.ImportOperations.KeePassXXmlFile(Me.txtFilePath.Text)

            Case ImportExportModes.ImportZalnezoXml
                toImport = New Zalnezo.File.ImportOperations.PasswordVaultXmlFile(Me.txtFilePath.Text)
        End Select

        If toImport Is Nothing Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If


        ' Get the target file
        Dim destinationFile As File.VaultFile = Nothing

        Try
            ' With no open vault a new one is created at the typed path; otherwise the records are
            ' appended to the open vault.
            If Me.m_VaultFile Is Nothing Then
                destinationFile = New File.VaultFile(Me.txtVaultFilePath.Text)
            Else
                destinationFile = Me.m_VaultFile
            End If

            ' Get the current user. Create one if need be.
            Dim currentUser As Users.User
            ' With no signed-in user, the credentials from the CreateUser page make a new user,
            ' who is added to the destination vault before the import so the import runs as that
            ' user.
            If Users.CurrentUser Is Nothing Then
                currentUser = New Users.User(Me.UserName, Me.UserPassword, Me.UserCode)
                destinationFile.Users.Add(currentUser)
            Else
                currentUser = Users.CurrentUser
            End If


            ' The user object stays locked for the whole key check and import. The import runs
            ' only if CheckKeys returns True, and a False result cancels the dialog.
            SyncLock (currentUser)
                Dim reloadUserCollection As Users.UserCollection = Nothing
                If Marshal.Security.CheckKeys(currentUser, reloadUserCollection, False) Then
                    Me.OperationInProgress = True
                    Dim importStatus As File.ImportOperations.ImportFileResult = toImport.Import(destinationFile, currentUser, AddressOf Me.OperationProgressHandler)
                    ' Cleared before DialogResult is set, since setting it closes the form at once.
                    Me.OperationInProgress = False
                    Select Case importStatus
                        Case File.ImportOperations.ImportFileResult.Success
                            ' A newly created vault is registered in File.Files, and a new user
                            ' made current, only after a successful result, so any other result
                            ' leaves both unchanged.
                            If Me.m_VaultFile Is Nothing Then File.Files.Add(destinationFile)
                            If Users.CurrentUser Is Nothing Then Users.CurrentUser = currentUser
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK

                        Case File.ImportOperations.ImportFileResult.SuccessTrialLimited
                            Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
                            ' The trial notice puts the record limits into the {0} and {1}
                            ' placeholders. The import still counts as done and gets the same
                            ' registration as Success.
                            MsgBox(resources.GetString("ImportFileTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString()).Replace("{1}", Version.MaxTrialIdentities.ToString()), MsgBoxStyle.Exclamation, Application.ProductName)
                            If Me.m_VaultFile Is Nothing Then File.Files.Add(destinationFile)
                            If Users.CurrentUser Is Nothing Then Users.CurrentUser = currentUser
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK

                    End Select
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If
            End SyncLock
        Catch ex As Exception
            Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly())
            MsgBox(resources.GetString("ImportFileErrorMessage").Replace("{0}", toImport.Path).Replace("{1}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            ' On an exception only a vault created by this wizard is closed, and an open vault
            ' that was being appended to stays open.
            If Me.m_VaultFile Is Nothing Then
                If destinationFile IsNot Nothing Then destinationFile.Close()
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Finally
            ' Clearing the flag before Close lets FormClosing allow the close on every path,
            ' including errors.
            Me.OperationInProgress = False
            Me.Close()
        End Try
    End Sub


    ' Export to file
    Private Sub ExportFile()
        ' As in ImportFile, pumps pending messages so the progress page is drawn before the export
        ' starts.
        System.Windows.Forms.Application.DoEvents()

        Dim toExport As File.ExportOperations.IExportableTextFile = Nothing

        ' Build the exportable file class to export to
        Select Case Mode
            Case ImportExportModes.ExportCsv
                Dim fieldsInFile As New List(Of File.CharacterDelimitedFile.PasswordFields)
                For Each field As ListViewItem In Me.lvFields.CheckedItems
                    If field.Tag IsNot Nothing AndAlso TypeOf (field.Tag) Is File.CharacterDelimitedFile.PasswordFields Then
                        fieldsInFile.Add(CType(field.Tag, File.CharacterDelimitedFile.PasswordFields))
                    End If
                Next
                ' A CSV export takes the delimiter straight from the list, which
                ' ConfigureDelimiterList fixed to a comma for this mode.
                toExport = New File.ExportOperations.CharacterDelimitedFile(Me.txtFilePath.Text, CChar(Me.comDelimiter.SelectedValue), fieldsInFile.ToArray, Me.chkFirstLineFieldHeader.Checked)

            Case ImportExportModes.ExportKeePassXXml
                toExport = New Zalnezo.File.ExportOperations.KeePassXXmlFile(Me.txtFilePath.Text)

            Case ImportExportModes.ExportZalnezoXml
                toExport = New Zalnezo.File.ExportOperations.PasswordVaultXmlFile(Me.txtFilePath.Text)
        End Select


        If toExport Is Nothing Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If


        Try
            ' The export runs as the signed-in user under a lock on that user. m_VaultFile is the
            ' source, set by GetVaultFile when the mode was chosen.
            SyncLock Users.CurrentUser
                Dim reloadUserCollection As Users.UserCollection = Nothing
                If Marshal.Security.CheckKeys(Users.CurrentUser, reloadUserCollection, False) Then
                    Me.OperationInProgress = True
                    Dim result As File.ExportOperations.ExportFileResult = toExport.Export(m_VaultFile, Users.CurrentUser, AddressOf OperationProgressHandler)
                    Me.OperationInProgress = False
                    ' Only Success sets an OK result; other results leave the dialog result unset
                    ' before the Finally block closes the form.
                    Select Case result
                        Case File.ExportOperations.ExportFileResult.Success
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End Select
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If
            End SyncLock
        Catch ex As Exception
            ' The error is shown with the exception message alone, and the Finally block still
            ' closes the form.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
        Finally
            Me.OperationInProgress = False
            Me.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Maps a fraction from 0 to 1 onto the progress bar's range: with Minimum 0 and Maximum 100,
    ''' 0.25 gives 25. Values outside 0 to 1 skip the update, but messages are still pumped, so the
    ''' form repaints on every callback.
    ''' </summary>
    Private Sub OperationProgressHandler(ByVal progress As Double)
        If progress >= 0 AndAlso progress <= 1 Then
            Try
                Me.progressOperation.Value = CInt(Me.progressOperation.Minimum + (progress * (Me.progressOperation.Maximum - Me.progressOperation.Minimum)))
            Catch

            End Try
        End If
        Application.DoEvents()
    End Sub


End Class
