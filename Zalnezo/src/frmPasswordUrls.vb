' A dialog for editing a list of URL strings held in a list box, loaded and read by callers
' through the Urls property. Typed text is added with the add button, and a case-insensitive
' duplicate selects the existing entry instead of being added again. The form's AcceptButton
' switches between the add button and OK, so Enter adds a URL while typing and confirms the dialog
' otherwise.
Partial Public Class frmPasswordUrls
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set fonts.
        Me.Font = UI.Fonts.WindowFont
        ' Set list box border style.
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Me.lbUrls.BorderStyle = BorderStyle.FixedSingle
        Else
            Me.lbUrls.BorderStyle = BorderStyle.Fixed3D
        End If
    End Sub

    Public Property Urls() As String()
        Get
            ' The getter copies the items into a new array, so changing the returned array does
            ' not change the list.
            Dim urlArray As New List(Of String)
            For Each url As String In Me.lbUrls.Items
                urlArray.Add(url)
            Next
            Return urlArray.ToArray()
        End Get
        Set(ByVal value() As String)
            ' Nothing keeps the current items, while an empty array clears them all.
            If value Is Nothing Then Exit Property
            Me.lbUrls.Items.Clear()
            For Each url As String In value
                Me.lbUrls.Items.Add(url)
            Next
        End Set
    End Property

    Private Sub txtAddUrl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddUrl.Enter
        If CType(sender, TextBox).TextLength > 0 Then Me.AcceptButton = Me.btnAddUrl
    End Sub
    Private Sub txtAddUrl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddUrl.Leave
        Me.AcceptButton = Me.btnOK
    End Sub
    Private Sub btnAddUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddUrl.Click
        If Me.txtAddUrl.TextLength = 0 Then Exit Sub
        Dim bIsContained As Boolean = False
        For index As Integer = 0 To Me.lbUrls.Items.Count - 1
            ' The comparison ignores case, so "Example.com" matches "example.com" and selects it.
            If Me.txtAddUrl.Text.Equals(Me.lbUrls.Items(index).ToString(), StringComparison.OrdinalIgnoreCase) Then
                bIsContained = True
                Me.lbUrls.SelectedIndex = index
                Exit For
            End If
        Next
        If Not bIsContained Then
            Me.lbUrls.Items.Add(Me.txtAddUrl.Text)
            Me.lbUrls.SelectedIndex = Me.lbUrls.Items.Count - 1
        End If
        ' Clearing raises TextChanged, which disables the add button and gives Enter back to OK.
        Me.txtAddUrl.Clear()
    End Sub
    Private Sub lbUrls_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUrls.SelectedIndexChanged
        ' Removing the selected item clears the selection, which disables the remove button here.
        Me.btnRemoveUrl.Enabled = Not (CType(sender, ListBox).SelectedIndex = -1)
    End Sub
    Private Sub btnRemoveUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveUrl.Click
        If Me.lbUrls.SelectedItem IsNot Nothing Then
            Me.lbUrls.Items.Remove(Me.lbUrls.SelectedItem)
        End If
    End Sub
    Private Sub txtAddUrl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddUrl.TextChanged
        If CType(sender, TextBox).TextLength > 0 Then
            Me.btnAddUrl.Enabled = True
            ' Text changed while the box lacks focus does not redirect Enter.
            If CType(sender, TextBox).Focused Then Me.AcceptButton = Me.btnAddUrl
        Else
            Me.btnAddUrl.Enabled = False
            Me.AcceptButton = Me.btnOK
        End If
    End Sub
End Class
