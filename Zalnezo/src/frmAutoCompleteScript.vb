' Provides a dialog for building an ordered auto-complete script in the list box, where buttons
' append elements and the default button replaces the whole list with Username, Tab, Password,
' Enter. Items can be deleted or reordered with the move buttons, the Delete, minus and plus keys,
' or by dragging within the list. Dragging shares the DragItem and DragRectangle fields: MouseDown
' arms them, MouseMove starts the drag once the pointer leaves the rectangle, DragOver,
' QueryContinueDrag and DragDrop carry it out, and MouseUp or Escape disarm it. The four custom
' descriptor properties only set button captions and keep no value. OK closes the form with a
' DialogResult of OK.
Imports System.Reflection
Imports Zalnezo.AutoComplete.SimpleAutoComplete
Public Class frmAutoCompleteScript

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Font = Zalnezo.UI.Fonts.WindowFont
        ' This reads the button's font after the form font has been assigned, so these two lines
        ' must stay in this order.
        btnDefaultScript.Font = Zalnezo.UI.Fonts.MakeBold(btnDefaultScript.Font)

        ' Running each setter with an empty string gives all four custom buttons their resource
        ' caption for a missing descriptor until a caller supplies a real one.
        Custom1Descriptor = String.Empty
        Custom2Descriptor = String.Empty
        Custom3Descriptor = String.Empty
        Custom4Descriptor = String.Empty
        ' Only MouseDown sets DragItem and DragRectangle, so without this line MouseMove never
        ' starts a drag.
        AddHandler lvAutoCompleteScript.MouseDown, AddressOf lvAutoCompleteScript_MouseDown
    End Sub

    ''' <summary>
    ''' The value is not stored, it only becomes the caption. Ampersands are doubled so the button
    ''' shows them literally instead of as a mnemonic, e.g. "R&amp;D" is set as "R&amp;&amp;D" and
    ''' displays as R&amp;D. The "{0}" in the template is replaced as plain text, not through
    ''' String.Format.
    ''' </summary>
    Public WriteOnly Property Custom1Descriptor() As String
        Set(ByVal value As String)
            ' A new ResourceManager is built on every set, looking up strings under this base name
            ' in the form's own assembly.
            Dim res As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            If String.IsNullOrEmpty(value) Then
                btnCustom1.Text = res.GetString("Custom1ButtonNullDescriptorDisplayString")
            Else
                btnCustom1.Text = res.GetString("Custom1ButtonTemplate").Replace("{0}", value.Replace("&", "&&"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as Custom1Descriptor, using the second button's resource keys.
    ''' </summary>
    Public WriteOnly Property Custom2Descriptor() As String
        Set(ByVal value As String)
            Dim res As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            If String.IsNullOrEmpty(value) Then
                btnCustom2.Text = res.GetString("Custom2ButtonNullDescriptorDisplayString")
            Else
                btnCustom2.Text = res.GetString("Custom2ButtonTemplate").Replace("{0}", value.Replace("&", "&&"))
            End If
        End Set
    End Property

    Public WriteOnly Property Custom3Descriptor() As String
        Set(ByVal value As String)
            Dim res As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            If String.IsNullOrEmpty(value) Then
                btnCustom3.Text = res.GetString("Custom3ButtonNullDescriptorDisplayString")
            Else
                btnCustom3.Text = res.GetString("Custom3ButtonTemplate").Replace("{0}", value.Replace("&", "&&"))
            End If
        End Set
    End Property

    Public WriteOnly Property Custom4Descriptor() As String
        Set(ByVal value As String)
            Dim res As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            If String.IsNullOrEmpty(value) Then
                btnCustom4.Text = res.GetString("Custom4ButtonNullDescriptorDisplayString")
            Else
                btnCustom4.Text = res.GetString("Custom4ButtonTemplate").Replace("{0}", value.Replace("&", "&&"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each click appends a new element at the end of the list, so the same element type may appear
    ''' any number of times.
    ''' </summary>
    Private Sub btnUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsername.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Username))
    End Sub

    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Email))
    End Sub

    Private Sub btnPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPassword.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Password))
    End Sub

    Private Sub btnCustom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom1.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Custom1))
    End Sub

    Private Sub btnCustom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom2.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Custom2))
    End Sub

    Private Sub btnCustom3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom3.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Custom3))
    End Sub


    Private Sub btnCustom4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom4.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Custom4))
    End Sub

    Private Sub btnTabKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabKey.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Tab))
    End Sub

    Private Sub btnEnterKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnterKey.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Enter))
    End Sub

    Private Sub btnSecondDelay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSecondDelay.Click
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.OneSecondDelay))
    End Sub

    ''' <summary>
    ''' Drops are handled only for the Move effect that DragOver grants. For the list A,B,C,D,
    ''' dragging B (index 1) onto D (index 3) takes the Else branch: removing B gives A,C,D, then
    ''' inserting at 2 gives A,C,B,D. Dragging D onto B (index 1) removes D and inserts at 1, giving
    ''' A,D,B,C. A drop on empty space moves the item to the end.
    ''' </summary>
    Private Sub lvAutoCompleteScript_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvAutoCompleteScript.DragDrop
        If e.Effect = DragDropEffects.Move Then
            Dim index As Integer = CType(sender, ListBox).IndexFromPoint(CType(sender, ListBox).PointToClient(New System.Drawing.Point(e.X, e.Y)))
            If index = ListBox.NoMatches Then
                CType(sender, ListBox).Items.Remove(DragItem)
                CType(sender, ListBox).Items.Add(DragItem)
            ElseIf CType(sender, ListBox).Items.IndexOf(DragItem) >= index Then
                CType(sender, ListBox).Items.Remove(DragItem)
                CType(sender, ListBox).Items.Insert(index, DragItem)
            Else
                CType(sender, ListBox).Items.Remove(DragItem)
                CType(sender, ListBox).Items.Insert(index - 1, DragItem)
            End If
            CType(sender, ListBox).SelectedItem = DragItem
        End If
    End Sub

    Private Sub lvAutoCompleteScript_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvAutoCompleteScript.DragEnter
        ' Every drag starts out refused. DragOver then grants Move only when the payload is an
        ' AutoCompleteScriptElement, so drags from outside the list are rejected.
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub lvAutoCompleteScript_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvAutoCompleteScript.DragOver
        If e.Data.GetDataPresent(GetType(AutoCompleteScriptElement)) Then
            e.Effect = DragDropEffects.Move
            ' The selection follows the pointer during a drag. Over empty space IndexFromPoint
            ' returns NoMatches (-1), which clears the selection.
            CType(sender, ListBox).SelectedIndex = CType(sender, ListBox).IndexFromPoint(CType(sender, ListBox).PointToClient(New System.Drawing.Point(e.X, e.Y)))
        End If
    End Sub

    Private Sub lvAutoCompleteScript_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left press on an item arms the drag with that item and a system drag-size rectangle
        ' around the pointer. A press on empty space or with another button arms nothing.
        DragItem = Nothing
        DragRectangle = System.Drawing.Rectangle.Empty
        ' This is a bitwise test, so the press counts as long as the left button is among the
        ' buttons held.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            Dim index As Integer = CType(sender, ListBox).IndexFromPoint(e.X, e.Y)
            If index <> ListBox.NoMatches Then
                DragItem = CType(sender, ListBox).Items(index)
                Dim dragSize As Size = SystemInformation.DragSize
                ' The rectangle is centred on the press point. With a 4x4 drag size and a press at
                ' (100,50) it spans (98,48) to (102,52), and the pointer must leave it before a
                ' drag begins.
                DragRectangle = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
            End If
        End If
    End Sub

    Private Sub lvAutoCompleteScript_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvAutoCompleteScript.MouseMove
        ' All four checks are needed. An empty rectangle means nothing was armed, and a pointer
        ' still inside it is treated as a click, not a drag.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left AndAlso Not DragRectangle.IsEmpty AndAlso Not DragRectangle.Contains(e.X, e.Y) AndAlso DragItem IsNot Nothing Then
            CType(sender, ListBox).DoDragDrop(DragItem, DragDropEffects.Move)
        End If
    End Sub


    ''' <summary>
    ''' These fields are shared between the mouse and drag handlers and are reset to empty or
    ''' Nothing whenever a drag ends or is disarmed.
    ''' </summary>
    Private DragRectangle As Rectangle = System.Drawing.Rectangle.Empty
    Private DragItem As Object

    Private Sub lvAutoCompleteScript_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvAutoCompleteScript.MouseUp
        DragItem = Nothing
        DragRectangle = System.Drawing.Rectangle.Empty

    End Sub

    ''' <summary>
    ''' Escape cancels the drag and disarms it. Otherwise the drag continues only while the pointer
    ''' stays inside the list: releasing every button there drops the item, and leaving the list
    ''' cancels the drag.
    ''' </summary>
    Private Sub lvAutoCompleteScript_QueryContinueDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles lvAutoCompleteScript.QueryContinueDrag
        If e.EscapePressed Then
            e.Action = DragAction.Cancel
            DragItem = Nothing
            DragRectangle = System.Drawing.Rectangle.Empty
        Else
            ' Bounds is relative to the parent control, so the parent converts it to screen
            ' coordinates to match MousePosition. It is then shrunk by 2 pixels on each side, so
            ' the list's edge already counts as outside.
            Dim listBoxRectangle As Rectangle = CType(sender, ListBox).Parent.RectangleToScreen(CType(sender, ListBox).Bounds)
            listBoxRectangle.Inflate(-2, -2)
            If listBoxRectangle.Contains(MousePosition) Then
                If MouseButtons = MouseButtons.None Then
                    e.Action = DragAction.Drop
                Else
                    e.Action = DragAction.Continue
                End If
            Else
                e.Action = DragAction.Cancel
            End If
        End If

    End Sub

    Private Sub lvAutoCompleteScript_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvAutoCompleteScript.SelectedIndexChanged
        ' The three buttons are enabled together whenever any item is selected. The move helpers
        ' check the top and bottom limits themselves.
        If CType(sender, ListBox).SelectedIndex = -1 Then
            btnMoveUp.Enabled = False
            btnMoveDown.Enabled = False
            btnDelete.Enabled = False
        Else
            btnMoveUp.Enabled = True
            btnMoveDown.Enabled = True
            btnDelete.Enabled = True
        End If

    End Sub

    Private Sub btnDefaultScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultScript.Click
        ' Confirmation is asked only when there is something to overwrite. An empty list is filled
        ' without a prompt.
        If lvAutoCompleteScript.Items.Count > 0 Then
            Dim res As New Resources.ResourceManager("Zalnezo.frmAutoCompleteScript.Strings", GetType(frmAutoCompleteScript).Assembly)
            If MsgBox(res.GetString("DefaultScriptOverwriteConfirmationMessage"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Application.ProductName) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' The buttons are disabled directly because the cleared list has no selection. BeginUpdate
        ' and EndUpdate hold off redrawing until all four items are in place.
        btnMoveUp.Enabled = False
        btnMoveDown.Enabled = False
        btnDelete.Enabled = False
        lvAutoCompleteScript.BeginUpdate()
        lvAutoCompleteScript.Items.Clear()
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Username))
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Tab))
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Password))
        lvAutoCompleteScript.Items.Add(New AutoCompleteScriptElement(AutoCompleteScriptElementTypes.Enter))
        lvAutoCompleteScript.EndUpdate()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps the selection at the same position after a delete, or on the new last item. With three
    ''' items, deleting index 2 leaves a count of 2, so index 1 is selected. Deleting the only item
    ''' leaves nothing selected.
    ''' </summary>
    Private Sub DeleteSelectedItem()
        Dim i As Integer = lvAutoCompleteScript.SelectedIndex
        If i > -1 Then
            lvAutoCompleteScript.Items.RemoveAt(lvAutoCompleteScript.SelectedIndex)
            If lvAutoCompleteScript.Items.Count > 0 Then
                If lvAutoCompleteScript.Items.Count > i Then
                    lvAutoCompleteScript.SelectedIndex = i
                Else
                    lvAutoCompleteScript.SelectedIndex = i - 1
                End If
            End If
        End If

    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteSelectedItem()
    End Sub


    ''' <summary>
    ''' Each key acts only with no modifier held, so Shift with the plus/equals key is ignored. The
    ''' numeric keypad keys and the main-keyboard minus and plus keys behave the same way.
    ''' </summary>
    Private Sub frmAutoCompleteScript_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.Delete
                If e.Modifiers = Keys.None Then
                    DeleteSelectedItem()
                End If
            Case Keys.Subtract, Keys.OemMinus
                If e.Modifiers = Keys.None Then
                    MoveUpSelectedItem()
                End If
            Case Keys.Add, Keys.Oemplus
                If e.Modifiers = Keys.None Then
                    MoveDownSelectedItem()
                End If

        End Select

    End Sub
    ''' <summary>
    ''' The i &gt; 0 check rules out both the top item and no selection (-1). The item is reselected
    ''' by reference, so it stays selected at its new place.
    ''' </summary>
    Private Sub MoveUpSelectedItem()
        Dim i As Integer = lvAutoCompleteScript.SelectedIndex
        Dim s As Object = lvAutoCompleteScript.SelectedItem
        If i > 0 Then
            lvAutoCompleteScript.Items.Remove(s)
            lvAutoCompleteScript.Items.Insert(i - 1, s)
            lvAutoCompleteScript.SelectedItem = s
        End If
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        ' Focus is noted before the move and restored afterwards only if the button had it, so
        ' repeated presses keep acting on the same button.
        Dim focusIsHere As Boolean = CType(sender, Button).Focused
        MoveUpSelectedItem()
        If focusIsHere Then CType(sender, Button).Focus()
    End Sub

    Private Sub MoveDownSelectedItem()
        Dim i As Integer = lvAutoCompleteScript.SelectedIndex
        Dim s As Object = lvAutoCompleteScript.SelectedItem
        ' This skips the case of no selection and the case of the last item, which cannot move
        ' further down.
        If i > -1 AndAlso i < lvAutoCompleteScript.Items.Count - 1 Then
            lvAutoCompleteScript.Items.Remove(s)
            lvAutoCompleteScript.Items.Insert(i + 1, s)
            lvAutoCompleteScript.SelectedItem = s
        End If
    End Sub
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Dim focusIsHere As Boolean = CType(sender, Button).Focused
        MoveDownSelectedItem()
        If focusIsHere Then CType(sender, Button).Focus()
    End Sub

End Class
