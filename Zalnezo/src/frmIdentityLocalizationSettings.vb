''' <summary>
''' Fills two language combo boxes, each with a placeholder entry followed by every entry of
''' Globalization.Languages, and owner-draws their items. The placeholder sits at index 0 and is
''' selected at start. The shared draw handler shows Language items through ToString and any other
''' item as the placeholder resource string. OK closes the dialog with an OK result.
''' </summary>
Public Class frmIdentityLocalizationSettings
    Public Sub New()
        Me.InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        Dim resourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
        Me.comAddressMailingLanguage.Items.Add(resourceManager.GetString("DefaultListItemPlaceholder"))
        Me.comAddressBillingLanguage.Items.Add(resourceManager.GetString("DefaultListItemPlaceholder"))
        ' Index 0 is the placeholder, so both boxes start on it rather than on a language.
        Me.comAddressMailingLanguage.SelectedIndex = 0
        Me.comAddressBillingLanguage.SelectedIndex = 0

        For Each language As Globalization.Language In Globalization.Languages
            Me.comAddressMailingLanguage.Items.Add(language)
            Me.comAddressBillingLanguage.Items.Add(language)
        Next
    End Sub

    Private Sub comAddressLanguage_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comAddressBillingLanguage.DrawItem, comAddressMailingLanguage.DrawItem
        ' Index -1 means there is no item to draw, and Items(-1) would throw.
        If e.Index = -1 Then Return

        e.DrawBackground()

        Dim itemText As String
        ' The placeholder added in the constructor is not a Language, so it takes the Else branch
        ' and is re-read from the resource.
        If TypeOf DirectCast(sender, ComboBox).Items(e.Index) Is Globalization.Language Then
            itemText = DirectCast(DirectCast(sender, ComboBox).Items(e.Index), Globalization.Language).ToString()
        Else
            Dim resourceManager As System.Resources.ResourceManager = New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
            itemText = resourceManager.GetString("DefaultListItemPlaceholder")
        End If

        Dim brush As SolidBrush
        ' Selected items use the highlight text colour so they stay readable on the highlighted
        ' background that DrawBackground paints.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brush = New SolidBrush(SystemColors.HighlightText)
        Else
            brush = New SolidBrush(SystemColors.ControlText)
        End If
        e.Graphics.DrawString(itemText, Me.Font, brush, e.Bounds)
        e.DrawFocusRectangle()

        ' A new brush is made for each drawn item, so it is disposed here each time.
        brush.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set before Close so a ShowDialog caller receives OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
