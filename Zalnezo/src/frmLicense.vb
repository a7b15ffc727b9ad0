''' <summary>
''' Shows the licence text, read-only, from the About box.
''' </summary>
Public Class frmLicense

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont
    End Sub

End Class
