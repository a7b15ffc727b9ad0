Public Class frmOptionsConcurrentEditing
    Inherits System.Windows.Forms.Form

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Font = UI.Fonts.WindowFont

        rbDisable.Font = UI.Fonts.MakeBold(rbDisable.Font)
        rbEnable.Font = UI.Fonts.MakeBold(rbEnable.Font)
    End Sub

    Private Sub frmOptionsConcurrentEditing_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Hides any warning raised by CheckedChanged before display, so only later changes show
        ' it.
        Me.picPersistenceWarning.Hide()
        Me.lblPersistenceWarning.Hide()
    End Sub


    ''' <summary>
    ''' This fires when rbDisable is checked and when it is unchecked, so either switch shows the
    ''' warning.
    ''' </summary>
    Private Sub rbDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDisable.CheckedChanged
        ' We assume this event handler only is executed when the user has clicked the rbDisable radio button
        Me.picPersistenceWarning.Show()
        Me.lblPersistenceWarning.Show()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Using Pen As New Pen(Drawing.SystemColors.ControlDark, 1.0!)
            ' The line sits above the buttons by the bottom margin: Top - (ClientHeight - Bottom).
            ' With Bottom 241, Height 23 and ClientHeight 253, y = 206, 12 pixels above the
            ' buttons.
            e.Graphics.DrawLine(Pen, 0, 2 * Me.btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
        End Using
    End Sub
 
End Class
