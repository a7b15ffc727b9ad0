''' <summary>
''' Displays a dialog whose text comes from the auto-complete invalid-window strings in the
''' Zalnezo.Strings resources, in a Password or Identity variant. The constructor styles the form
''' and then assigns Mode. The Mode setter fills both labels and shows the help link only for
''' Password. On load the form asks to come to the foreground. Its paint handler draws a
''' window-coloured top band on Vista or later and a divider line above the buttons.
''' </summary>
Public Class frmAutoCompleteInvalidTargetWindowMessage

    Public Sub New(ByVal mode As Modes)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        Me.picIcon.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap
        ' Mode is set last because its setter writes to the labels and link, which exist only
        ' after InitializeComponent.
        Me.Mode = mode
    End Sub

    Enum Modes
        Password
        Identity
    End Enum

    Private m_Mode As Modes
    Property Mode() As Modes
        Get
            Return Me.m_Mode
        End Get
        Set(ByVal value As Modes)
            Me.m_Mode = value
            'Bring in the text
            Dim resourceManager As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
            ' Only the two enum values are handled. Any other value is stored but leaves the
            ' labels and link unchanged.
            Select Case value
                Case Modes.Password
                    Me.lblMainInstruction.Text = resourceManager.GetString("AutoCompletePasswordInvalidWindowMainInstruction")
                    Me.lblSuppText.Text = resourceManager.GetString("AutoCompletePasswordInvalidWindowSuppText")

                    Me.lnkHelp.Show()

                Case Modes.Identity
                    Me.lblMainInstruction.Text = resourceManager.GetString("AutoCompleteIdentityInvalidWindowMainInstruction")
                    Me.lblSuppText.Text = resourceManager.GetString("AutoCompleteIdentityInvalidWindowSuppText")

                    Me.lnkHelp.Hide()
            End Select
        End Set
    End Property

    Private Sub frmAutoCompleteInvalidTargetWindowMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Win32.SetForegroundWindow(Me.Handle)
    End Sub

    'Paint two blocks
    Private Sub frmAskSave_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            'Paint the top section (on Vista or higher)
            Using backgroundBrush As New SolidBrush(SystemColors.Window)
                ' Bottom minus Height is btnClose's top, so y is that top less the gap below the
                ' button. For example, Bottom 100, Height 23 and client height 112 give 200 - 23 -
                ' 112 = 65.
                e.Graphics.FillRectangle(backgroundBrush, 0, 0, Me.ClientRectangle.Width, (2 * Me.btnClose.Bottom) - Me.btnClose.Height - Me.ClientRectangle.Height)
            End Using
        End If

        'Paint a line above the buttons
        Using controlDarkBrush As New Pen(SystemColors.ControlDark, 1.0F)
            ' The line is drawn on every version, at the band's lower edge.
            e.Graphics.DrawLine(controlDarkBrush, 0, (2 * Me.btnClose.Bottom) - Me.btnClose.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, (2 * Me.btnClose.Bottom) - Me.btnClose.Height - Me.ClientRectangle.Height)
        End Using
    End Sub

    Private Sub lnkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        Help.ShowHelp(Help.HelpTopics.ChangeAutoCompleteMode)
    End Sub

End Class
