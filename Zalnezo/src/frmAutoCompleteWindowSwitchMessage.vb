' Shows a message whose main instruction depends on the chosen auto-complete mode and whose
' toolbar-menu footnote embeds a delay value, both read from the assembly's "Zalnezo.Strings"
' resources. The constructor applies fonts and then sets Mode and AutoCompleteMenuDelay, whose
' setters write the label texts. On load, a center-on-parent start falls back to center-screen
' when no dialog owner is available, and on Vista or later painting draws a window-colored band
' above a divider line.
Imports System.Windows.Forms
Imports Zalnezo.UI
Public Class frmAutoCompleteWindowSwitchMessage
    Public Enum Modes
        SmartAutoComplete = 0
        SimpleAutoComplete = 1
    End Enum

    Private m_Mode As Modes

    Public Sub New(ByVal mode As Modes, ByVal autoCompleteMenuDelay As Integer)
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        ' These setters write to labels, so they must run after InitializeComponent has created
        ' them.
        Me.Mode = mode
        Me.AutoCompleteMenuDelay = autoCompleteMenuDelay
    End Sub

    Protected Overloads Overrides Sub OnLoad(ByVal e As EventArgs)
        If Me.StartPosition = FormStartPosition.CenterParent AndAlso _
            Not Win32.IsDialogOwnerAvailable(Me.Handle) Then

            Me.StartPosition = FormStartPosition.CenterScreen
        End If

        ' The fallback is chosen before the base load runs, so the base load sees the final
        ' StartPosition.
        MyBase.OnLoad(e)
    End Sub


    Public Property Mode() As Modes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As Modes)
            m_Mode = value
            Dim r As System.Resources.ResourceManager
            r = New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            ' A Modes value outside the two cases leaves the label text unchanged.
            Select Case value
                Case Zalnezo.frmAutoCompleteWindowSwitchMessage.Modes.SmartAutoComplete
                    Me.lblMainInstruction.Text = r.GetString("AutoCompleteSmartWindowSwitchMainInstruction")
                Case Zalnezo.frmAutoCompleteWindowSwitchMessage.Modes.SimpleAutoComplete
                    Me.lblMainInstruction.Text = r.GetString("AutoCompleteSimpleWindowSwitchMainInstruction")
            End Select
        End Set
    End Property

    Public WriteOnly Property AutoCompleteMenuDelay() As Integer
        Set(ByVal value As Integer)
            Dim r As System.Resources.ResourceManager
            r = New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            ' Only the literal "{0}" is replaced, so a value of 500 turns "{0}" into "500" and
            ' other braces stay as they are.
            Me.lblFootnoteToolbarMenu.Text = r.GetString("AutoCompleteWindowSwitchToolbarMenuFootnote").Replace("{0}", value.ToString)
        End Set
    End Property

    Private Sub frmAskSave_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If (Version.OperatingSystem.IsWindowsVistaOrGreater) Then
            'simulate task dialog

            Using br As SolidBrush = New SolidBrush(System.Drawing.SystemColors.Window)
                ' The band height is (button top) minus (gap below the button); with Bottom 150,
                ' Height 23 and client height 170 it is 300 - 23 - 170 = 107.
                e.Graphics.FillRectangle(br, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height)
            End Using

            Using p As Pen = New Pen(System.Drawing.SystemColors.ControlDark, 1)
                ' The divider sits on the band's lower edge, at the same y.
                e.Graphics.DrawLine(p, 0, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height)
            End Using
        End If
    End Sub

End Class
