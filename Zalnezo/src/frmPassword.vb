''' <summary>
''' A password dialog whose Mode picks the instruction text and whether the user and code panels
''' show. The constructors fill the user list from a collection, from one fixed user with the user
''' panel disabled, or leave it empty. Choosing a user runs UpdateMode, which keeps the Normal or
''' Confirm side of the mode and switches between the Code and Only variants by that user's IVType.
''' OK closes the dialog with DialogResult.OK, and the caller then reads User.
''' </summary>
Public Class frmPassword

#Region " Declarations "
    Private m_Mode As ModeType
    Public Enum ModeType
        NormalPasswordCode
        NormalPasswordOnly
        ConfirmPasswordCode
        ConfirmPasswordOnly
    End Enum
#End Region

#Region " Constructors "
    Public Sub New(ByRef users As Users.UserCollection, Optional ByVal mode As ModeType = ModeType.NormalPasswordCode)
        MyBase.New()
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        'add new or selected user
        Me.Mode = mode
        For Each user As Users.User In users
            comUser.Items.Add(user)
        Next
        ' With exactly one user, that user is selected and the mode is adjusted to it at once.
        ' With several users, nothing is selected until someone picks one.
        If users.Count = 1 Then
            comUser.SelectedIndex = 0
            UpdateMode()
        End If
    End Sub
    Public Sub New(ByRef user As Users.User, Optional ByVal mode As ModeType = ModeType.NormalPasswordCode)
        MyBase.New()
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        'add new or selected user
        comUser.SelectedIndex = comUser.Items.Add(user)
        Me.pnlUser.Enabled = False

        ' Mode is set after the selection, so the mode passed in overrides any change made by
        ' UpdateMode and is not adjusted for this user's IVType.
        Me.Mode = mode
    End Sub
    Public Sub New(Optional ByVal mode As ModeType = ModeType.NormalPasswordCode)
        MyBase.New()
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        'for unassigned window (e.g. OpenFileDlg)
        Me.Mode = mode
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' CenterParent only works when there is an owner window, so without one the dialog is
        ' centred on the screen.
        If Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent AndAlso Not Win32.IsDialogOwnerAvailable(Me.Handle) Then
            StartPosition = FormStartPosition.CenterScreen
        End If
        MyBase.OnLoad(e)
    End Sub
#End Region

#Region " Properties "
    Protected Property Mode() As ModeType
        Get
            Return m_Mode
        End Get
        Set(ByVal Value As ModeType)
            m_Mode = Value
            ' Normal modes show the user panel and Confirm modes hide it. The Code variants show
            ' the code panel and the Only variants hide it. Each case reads its instruction from
            ' the same resource table.
            Select Case Value
                Case ModeType.NormalPasswordCode
                    Dim r As New Resources.ResourceManager("Zalnezo.frmPassword.Strings", GetType(frmPassword).Assembly)
                    Me.lblInstruction.Text = r.GetString("MainInstructionNormalPasswordCode")
                    pnlUser.Visible = True
                    pnlCode.Visible = True
                Case ModeType.NormalPasswordOnly
                    Dim r As New Resources.ResourceManager("Zalnezo.frmPassword.Strings", GetType(frmPassword).Assembly)
                    Me.lblInstruction.Text = r.GetString("MainInstructionNormalPasswordOnly")
                    pnlUser.Visible = True
                    pnlCode.Visible = False
                Case ModeType.ConfirmPasswordCode
                    Dim r As New Resources.ResourceManager("Zalnezo.frmPassword.Strings", GetType(frmPassword).Assembly)
                    Me.lblInstruction.Text = r.GetString("MainInstructionConfirmPasswordCode")
                    pnlUser.Visible = False
                    pnlCode.Visible = True
                Case ModeType.ConfirmPasswordOnly
                    Dim r As New Resources.ResourceManager("Zalnezo.frmPassword.Strings", GetType(frmPassword).Assembly)
                    Me.lblInstruction.Text = r.GetString("MainInstructionConfirmPasswordOnly")
                    pnlUser.Visible = False
                    pnlCode.Visible = False
            End Select
        End Set
    End Property
    Protected Friend ReadOnly Property User() As Users.User
        Get
            ' Returns Nothing while no user is selected.
            Return CType(comUser.SelectedItem, Users.User)
        End Get
    End Property
#End Region

#Region " Methods "
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

		Me.DialogResult = DialogResult.OK
		Me.Close()

	End Sub
	Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Me.Focus()

	End Sub
	Private Sub frmPassword_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

		' When the single user is already chosen, focus goes straight to the password box.
		If comUser.Items.Count = 1 Then
			txtPassword.Focus()
		End If

	End Sub
	Private Sub frmPassword_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

		If Me.Visible Then
			' Brings the dialog to the front each time it becomes visible.
			Win32.SetForegroundWindow(Me.Handle)

		End If

	End Sub
	Private Sub UpdateMode()

		' IVType values other than these two leave Mode unchanged. For example,
		' ConfirmPasswordCode with a DefaultIV user becomes ConfirmPasswordOnly.
		Select Case CType(comUser.SelectedItem, Users.User).IVType
			Case Marshal.Security.IVType.DefaultIV
				If Me.Mode = ModeType.NormalPasswordCode Or Me.Mode = ModeType.NormalPasswordOnly Then
					Me.Mode = ModeType.NormalPasswordOnly
				ElseIf Me.Mode = ModeType.ConfirmPasswordCode Or Me.Mode = ModeType.ConfirmPasswordOnly Then
					Me.Mode = ModeType.ConfirmPasswordOnly
				End If
			Case Marshal.Security.IVType.UserIV
				If Me.Mode = ModeType.NormalPasswordCode Or Me.Mode = ModeType.NormalPasswordOnly Then
					Me.Mode = ModeType.NormalPasswordCode
				ElseIf Me.Mode = ModeType.ConfirmPasswordCode Or Me.Mode = ModeType.ConfirmPasswordOnly Then
					Me.Mode = ModeType.ConfirmPasswordCode
				End If
		End Select

	End Sub
	Private Sub comUser_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comUser.SelectedValueChanged

		'update mode
		UpdateMode()

	End Sub
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)
		Dim g As Graphics = e.Graphics
		Dim pen As Pen = SystemPens.ControlDark
		' The y value works out to the button's Top minus the gap below the button. For example,
		' with client height 200, Top 165 and Height 23, y = 376 - 23 - 200 = 153, which is 12
		' above the button and matches its 12-pixel bottom margin.
		g.DrawLine(pen, 0, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
	End Sub
#End Region

End Class
