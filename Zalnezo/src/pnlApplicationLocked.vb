''' <summary>
''' A panel that applies UI theme colors and the header font to its labels and spacer when
''' constructed. It reapplies the header font whenever its own font changes, and it resizes the
''' spacer whenever pnlBase lays out. Clicking btnRefreshRecord raises the parameterless
''' RefreshRecord event for whoever handles it.
''' </summary>
Public Class pnlApplicationLocked

    Public Sub New()


        InitializeComponent()

        ' Initialize development-time colors and fonts
        pnlSpacer.BackColor = UI.Theming.Colors.PaneSeparator
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Theming.Colors.HeaderText
        lblSecondaryInstruction.ForeColor = UI.Theming.Colors.WindowText

    End Sub

    Private Sub pnlApplicationLocked_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        lblMainInstruction.Font = UI.Fonts.HeaderFont
    End Sub

    Private Sub pnlBase_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
        ' The spacer fills the flow panel's client width minus its own horizontal margins; for
        ' example, width 400 with margins 3+3 gives 394.
        pnlSpacer.Width = DirectCast(sender, FlowLayoutPanel).ClientSize.Width - pnlSpacer.Margin.Horizontal
    End Sub

    Private Sub btnRefreshRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshRecord.Click
        RaiseEvent RefreshRecord()
    End Sub

#Region "Events"

    Public Event RefreshRecord()

#End Region

End Class
