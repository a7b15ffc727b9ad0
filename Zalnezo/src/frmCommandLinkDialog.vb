''' <summary>
''' Display a custom dialog with one or more command links.
''' </summary>
''' <remarks></remarks>
Public Class frmCommandLinkDialog
    ''' <summary>
    ''' Stays 0 when the dialog is cancelled; read it only after an OK result.
    ''' </summary>
    Private m_SelectedLink As Integer
    Protected Friend ReadOnly Property SelectedLink() As Integer
        Get
            Return m_SelectedLink
        End Get
    End Property

    ''' <summary>
    ''' Shows the title, the main instruction and the supplementary text, with one command link
    ''' per entry of commandLinks in that order. Each link's Tag is its zero-based position, which
    ''' SelectedLink returns after an OK result.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal mainInstruction As String, ByVal supplementaryText As String, ByVal commandLinks As UI.CommandLinkParams())
        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = title
        Me.lblMainInstruction.Text = mainInstruction
        Me.lblSupplementaryText.Text = supplementaryText

        For index As Integer = 0 To commandLinks.Length - 1
            Dim commandLink As New UI.CommandLink
            commandLink.Text = commandLinks(index).Title
            commandLink.Note = commandLinks(index).Note
            commandLink.ShieldIcon = commandLinks(index).ShieldIcon
            commandLink.Tag = index
            AddHandler commandLink.Click, AddressOf commandLink_Click
            Me.pnlCommandLinks.Controls.Add(commandLink)
        Next
    End Sub

#Region "Private Methods"
    Private CurrentScaleFactor As System.Drawing.SizeF

    Private Sub commandLink_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each link's Tag must hold a value CInt can convert, or this throws.
        m_SelectedLink = CInt(DirectCast(sender, UI.CommandLink).Tag)
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draw the seperator line between the buttons on the bottom of the form and the rest
    '''  of the form.
    ''' </summary>
    ''' <sender>Object - the form</sender>
    '''	<e>PaintEventArgs</e>
    Private Sub frmCommandLinkDialog_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using OuterBrush As New SolidBrush(SystemColors.Window)
                ' The separator leaves the same gap above Cancel as below it: 2*114 - 23 - 126 =
                ' 79 with the designer sizes.
                e.Graphics.FillRectangle(OuterBrush, 0, 0,
                    Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
            End Using
            Using skybrush As Pen = New Pen(SystemColors.ControlDark, 1)
                e.Graphics.DrawLine(skybrush, 0, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height,
                Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If
    End Sub

    Private Sub lblSupplementaryText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSupplementaryText.TextChanged
        ' Hidden, the empty label takes no space in the flow panel.
        If DirectCast(sender, Label).Text = String.Empty Then
            DirectCast(sender, Label).Hide()
        Else
            DirectCast(sender, Label).Show()
        End If
    End Sub


#End Region


End Class
