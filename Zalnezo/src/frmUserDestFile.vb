' Lets the user pick vault files from File.Files in a list box, with the dialog's title,
' instruction and commit-button text chosen by the mode. Construction sets the mode and then fills
' the list, leaving out any excluded files and preselecting every entry. The OK button is enabled
' only while something is selected. OK or a double-click closes the dialog with DialogResult.OK,
' after which the caller reads SelectedFiles.
Imports System.Resources

Public Class frmUserDestFile

#Region "Initialization and Disposal"
    Public Enum ModeType
        AddUser
        CopyUser
        ImportUser
    End Enum

    ''' <summary>
    ''' With no exclusion arguments, RefreshList gets an empty array and lists every file.
    ''' </summary>
    Public Sub New(Optional ByVal mode As ModeType = ModeType.AddUser)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Font = UI.Fonts.WindowFont

        ' Mode is set after InitializeComponent because its setter writes to lblMainInstruction
        ' and btnOK.
        Me.Mode = mode
        RefreshList()
    End Sub

    Public Sub New(ByVal mode As ModeType, ByVal ParamArray excludedFiles() As File.VaultFile)
        InitializeComponent()
        Font = UI.Fonts.WindowFont

        Me.Mode = mode
        RefreshList(excludedFiles)
    End Sub

    Private Property Mode() As ModeType
        Get
            Return m_Mode
        End Get
        Set(ByVal value As ModeType)
            ' Each branch reads the same three strings from one resource set under mode-specific
            ' keys. A value outside the enum matches no case and keeps the designer text.
            Select Case value
                Case ModeType.AddUser
                    With New ResourceManager("Zalnezo.frmUserDestFile.Strings", GetType(frmUserDestFile).Assembly)
                        Me.Text = .GetString("TitleAddUser")
                        Me.lblMainInstruction.Text = .GetString("MainInstructionAddUser")
                        Me.btnOK.Text = .GetString("CommitButtonTextAddUser")
                    End With

                Case ModeType.CopyUser
                    With New ResourceManager("Zalnezo.frmUserDestFile.Strings", GetType(frmUserDestFile).Assembly)
                        Me.Text = .GetString("TitleCopyUser")
                        Me.lblMainInstruction.Text = .GetString("MainInstructionCopyUser")
                        Me.btnOK.Text = .GetString("CommitButtonTextCopyUser")
                    End With

                Case ModeType.ImportUser
                    With New ResourceManager("Zalnezo.frmUserDestFile.Strings", GetType(frmUserDestFile).Assembly)
                        Me.Text = .GetString("TitleImportUser")
                        Me.lblMainInstruction.Text = .GetString("MainInstructionImportUser")
                        Me.btnOK.Text = .GetString("CommitButtonTextImportUser")
                    End With
            End Select

            m_Mode = value
        End Set
    End Property
    Private m_Mode As ModeType
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Builds a fresh collection on each read, in the order the list box reports its selected
    ''' items.
    ''' </summary>
    Public ReadOnly Property SelectedFiles() As File.FileCollection
        Get
            Dim filecurr As File.VaultFile
            Dim result As New File.FileCollection

            For Each filecurr In Me.lbFiles.SelectedItems
                result.Add(filecurr)
            Next
            Return result
        End Get
    End Property
#End Region

#Region "Private Methods"
    Private Sub RefreshList(ByVal ParamArray excludedFiles() As File.VaultFile)
        Dim filecurr As File.VaultFile
        Dim intIndex As Integer

        lbFiles.BeginUpdate()

        lbFiles.Items.Clear()

        For Each filecurr In File.Files
            ' Contains compares items with Equals, so exclusion depends on how VaultFile defines
            ' equality.
            If Not excludedFiles.Contains(filecurr) Then
                lbFiles.Items.Add(filecurr)
            End If
        Next

        lbFiles.EndUpdate()

        ' Selecting every item after filling raises SelectedIndexChanged, so OK is enabled
        ' whenever at least one file is listed.
        For intIndex = 0 To lbFiles.Items.Count - 1
            lbFiles.SetSelected(intIndex, True)
        Next

    End Sub
#End Region

#Region "Event Hooks"
    Private Sub lbFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFiles.DoubleClick
        ' This guard keeps a double-click from confirming when nothing is selected.
        If btnOK.Enabled Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub lbFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFiles.SelectedIndexChanged
        ' SelectedIndex is -1 only when no item at all is selected.
        If DirectCast(sender, ListBox).SelectedIndex = -1 Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True

        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#End Region
End Class
