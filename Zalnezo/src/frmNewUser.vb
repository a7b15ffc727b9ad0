''' <summary>
''' Dialog that hosts a NewUserControl. On OK the control validates what was entered, and the
''' caller reads the name, password and security code back from NewUserControl.
''' </summary>
Public Class frmNewUser

#Region " Declarations "
    Private m_ValidateUsername As Boolean
    Public Enum ModeType
        Normal
    End Enum
#End Region

#Region " Constructors "
    ''' <summary>
    ''' With validateUsername True, a name already used in an open vault file is refused, so the
    ''' new user can join the open files; False checks only the credentials themselves.
    ''' </summary>
    Public Sub New(ByVal mode As ModeType, ByVal validateUsername As Boolean)
        MyBase.New()
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        m_ValidateUsername = validateUsername
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' With no owner window, CenterParent falls back to the screen centre, before base OnLoad
        ' applies the position.
        If Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent AndAlso Not Win32.IsDialogOwnerAvailable(Me.Handle) Then
            StartPosition = FormStartPosition.CenterScreen
        End If
        MyBase.OnLoad(e)
    End Sub
#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ValidateCredentials shows its own messages and the confirmation form; the dialog stays
        ' open until they pass.
        Dim usernameValidation As Zalnezo.NewUserControl.UsernameValidation = Zalnezo.NewUserControl.UsernameValidation.None
        If m_ValidateUsername Then usernameValidation = Zalnezo.NewUserControl.UsernameValidation.UsernameUniqueNoExceptions

        If Me.NewUserControl.ValidateCredentials(usernameValidation) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
