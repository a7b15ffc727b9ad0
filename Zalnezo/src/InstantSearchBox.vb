' Implements a search box whose text field reports each edit as a query event, flagging whether
' the new text extends the previous query. Typing real text switches the control into searching
' mode, which turns the search button into a clear button. Emptying the text, pressing Escape,
' clicking that button or calling Clear returns it to normal mode and restores the prompt.
' Entering normal mode resets the stored previous query. Focus and mouse events from the control
' and its child controls switch a highlighted border, and the Themed flag chooses between theme
' colors and system colors when painting.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

Public Class InstantSearchBox : Inherits UserControl

#Region "Events"

    Public Event AdvancedFindRequested(ByVal query As String)
    Public Event SearchQueryChanged(ByVal sender As Object, ByVal e As SearchQueryChangedEventArgs)
    Public Event SearchCancelled()

    ''' <summary>
    ''' While the prompt is shown, an empty query is sent instead of the text box's Text.
    ''' </summary>
    Protected Sub OnAdvancedFindRequested()
        If SearchPrompt Then
            RaiseEvent AdvancedFindRequested(String.Empty)
        Else
            RaiseEvent AdvancedFindRequested(txtSearchTerm.Text)
        End If
    End Sub

    ''' <summary>
    ''' narrowingQuery is computed in txtSearchTerm_TextChanged by comparing the new text with
    ''' m_PreviousQuery.
    ''' </summary>
    Protected Sub OnSearchQueryChanged(ByVal query As String, ByVal narrowingQuery As Boolean)
        RaiseEvent SearchQueryChanged(Me, New SearchQueryChangedEventArgs(query, narrowingQuery))
    End Sub

    Protected Sub OnSearchCancelled()
        RaiseEvent SearchCancelled()
    End Sub

#End Region

#Region "Custom Events"

    ''' <summary>
    ''' Immutable event data: both values are fixed in the constructor and only exposed through
    ''' read-only properties.
    ''' </summary>
    Public Class SearchQueryChangedEventArgs : Inherits EventArgs
        Private ReadOnly m_Query As String
        Private ReadOnly m_NarrowingQuery As Boolean
        Public ReadOnly Property Query() As String
            Get
                Return Me.m_Query
            End Get
        End Property
        Public ReadOnly Property NarrowingQuery() As Boolean
            Get
                Return Me.m_NarrowingQuery
            End Get
        End Property
        Public Sub New(ByVal query As String, ByVal narrowingQuery As Boolean)
            Me.m_Query = query
            Me.m_NarrowingQuery = narrowingQuery
        End Sub
    End Class

#End Region

#Region "Extra Events"

    Public Event DownArrowPressed()

    Protected Sub OnDownArrowPressed()
        RaiseEvent DownArrowPressed()
    End Sub

    Public Event UpArrowPressed()

    Protected Sub OnUpArrowPressed()
        RaiseEvent UpArrowPressed()
    End Sub

#End Region

#Region "Keyboard Shortcuts"

    ''' <summary>
    ''' Normal means no query is active; Searching means the text box holds text typed by the user.
    ''' The mode is changed by TextChanged, Escape, the search button and Clear.
    ''' </summary>
    Private Enum Modes
        Normal
        Searching
    End Enum

    Private m_Mode As Modes

    ''' <summary>
    ''' The setter runs its side effects on every assignment, even when the value is unchanged. It
    ''' swaps the search button's image, active state and tool tip, and entering Normal also resets
    ''' m_PreviousQuery.
    ''' </summary>
    Private Property Mode() As Modes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As Modes)
            m_Mode = value
            Select Case value
                Case Modes.Normal
                    m_PreviousQuery = String.Empty
                    btnSearch.Active = False
                    btnSearch.Image = My.Resources.isearch_go_16_16_16M

                    ToolTip.SetToolTip(btnSearch, String.Empty)

                Case Modes.Searching
                    btnSearch.Active = True
                    btnSearch.Image = My.Resources.isearch_stop_16_16_16M
                    ToolTip.SetToolTip(btnSearch, "Clear search")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reports the area inside the one-pixel border drawn by OnPaint, e.g. a 200x24 control gives a
    ''' 198x22 rectangle at (1,1).
    ''' </summary>
    Public Overrides ReadOnly Property DisplayRectangle() As System.Drawing.Rectangle
        Get
            Return New Rectangle(1, 1, Me.Width - 2, Me.Height - 2)
        End Get
    End Property

#End Region

#Region "Coloring"

    'Indicates whether the search box will be colored close to windows theme or will use default control colors
    Private m_Themed As Boolean = False

    ''' <summary>
    ''' The setter pushes the flag to both buttons and then reapplies colors through RefreshColors.
    ''' </summary>
    <Category("Appearance"), Description("Specifies whether the control will be themed to match the application ToolStrips."), Browsable(True), DefaultValue(False)> _
    Public Property Themed() As Boolean
        Get
            Return m_Themed
        End Get
        Set(ByVal value As Boolean)
            m_Themed = value
            btnSearch.Themed = value
            btnDropDown.Themed = value
            RefreshColors()
        End Set
    End Property
    ''' <summary>
    ''' Picks theme or system colors for the control and for the text box's normal and prompt text,
    ''' then invalidates with children included so every part repaints.
    ''' </summary>
    Public Sub RefreshColors()
        If Themed Then
            Me.BackColor = UI.Theming.Colors.Window
            Me.ForeColor = UI.Theming.Colors.WindowText

            With txtSearchTerm
                .BackColor = UI.Theming.Colors.Window
                .NormalForeColor = UI.Theming.Colors.WindowText
                .PromptForeColor = UI.Theming.Colors.WindowGrayText
            End With
        Else
            Me.BackColor = SystemColors.Window
            Me.ForeColor = SystemColors.WindowText

            With txtSearchTerm
                .BackColor = SystemColors.Window
                .NormalForeColor = SystemColors.WindowText
                .PromptForeColor = SystemColors.GrayText
            End With
        End If
        Invalidate(True)
    End Sub

    ''' <summary>
    ''' An unthemed, disabled control is filled with the Control color; otherwise BackColor is used.
    ''' The border color depends on both the Themed flag and whether the border is Hot.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not Themed AndAlso Not Me.Enabled Then
            e.Graphics.Clear(SystemColors.Control)
        Else
            e.Graphics.Clear(Me.BackColor)
        End If
        Select Case BorderStyle
            Case BorderStyles.Normal
                Dim pencolor As Color
                If Themed Then
                    pencolor = UI.Theming.Colors.InstantSearchBoxBorder
                Else
                    pencolor = SystemColors.ControlDark
                End If
                Using pen As New Pen(pencolor)
                    ' DrawRectangle with size Width-1 by Height-1 outlines pixels 0 through
                    ' Width-1, so the border sits on the last visible column and row.
                    e.Graphics.DrawRectangle(pen, 0, 0, Me.Width - 1, Me.Height - 1)
                End Using
            Case BorderStyles.Hot
                Dim pencolor As Color
                If Themed Then
                    pencolor = UI.Theming.Colors.InstantSearchBoxSelectedBorder
                Else
                    pencolor = UI.ToolStripRenderer.ColorTable.ButtonSelectedBorder
                End If
                Using pen As New Pen(pencolor)
                    e.Graphics.DrawRectangle(pen, 0, 0, Me.Width - 1, Me.Height - 1)
                End Using
        End Select
    End Sub

#End Region

#Region "Toolstrip management"

    Private Sub btnDropDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDropDown.Click
        ' The menu is anchored at the control's bottom-right corner and opens below and to the
        ' left, so its right edge lines up with the control's.
        Me.InstantSearchOptionsContextMenu.Show(Me.PointToScreen(New Point(Me.Width, Me.Height)), ToolStripDropDownDirection.BelowLeft)
    End Sub

    Private Sub InstantSearchBox_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        'Just center the textbox vertically
        txtSearchTerm.Top = ((Me.ClientSize.Height - txtSearchTerm.Height) \ 2) + Me.ClientRectangle.Top
        ' The text box stops one pixel plus its horizontal margin short of the search button, e.g.
        ' a button at x=150 with margins 3+3 gives a width of 143.
        txtSearchTerm.Width = btnSearch.Left - txtSearchTerm.Margin.Horizontal - 1
    End Sub

    Public Sub New()

        Me.InitializeComponent()

        ' UserPaint with double buffering makes OnPaint draw the whole surface without flicker,
        ' and ResizeRedraw repaints the border after every resize.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        Me.UpdateStyles()

        'Assign custom tool strip renderer
        Me.InstantSearchOptionsContextMenu.Renderer = UI.Theming.ToolStripRenderer

        'Start in prompt mode
        Me.SearchPrompt = True
    End Sub

#End Region

#Region "Textbox"

    ''' <summary>
    ''' Holds the last query reported while searching, so the next edit can be checked for
    ''' narrowing.
    ''' </summary>
    Private m_PreviousQuery As String = String.Empty

    ''' <summary>
    ''' Delegates to the text box's ShowPrompt, so the prompt state lives in one place only.
    ''' </summary>
    Private Property SearchPrompt() As Boolean
        Get
            Return txtSearchTerm.ShowPrompt
        End Get
        Set(ByVal value As Boolean)
            txtSearchTerm.ShowPrompt = value
        End Set
    End Property

    Private Sub txtSearchTerm_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.Enter
        ' The whole text is selected only for a real query, so typing replaces it; prompt text is
        ' left alone.
        If Not Me.SearchPrompt Then
            CType(sender, TextBox).SelectAll()
        End If
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        'Sync fonts
        Me.txtSearchTerm.Font = Me.Font
        ' Keeps the text box and the options menu in step with the control's font.
        Me.InstantSearchOptionsContextMenu.Font = Me.Font
    End Sub

#Region "Prompt textbox"

    ''' <summary>
    ''' Up and Down are forwarded as events and marked handled, so the text box does not also act on
    ''' them.
    ''' </summary>
    Private Sub txtSearchTerm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchTerm.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                Me.OnDownArrowPressed()
                e.Handled = True
            Case Keys.Up
                Me.OnUpArrowPressed()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Returning False lets these keys reach the focused text box instead of being taken as command
    ''' shortcuts. Copy and cut are passed through only when text is selected; otherwise normal
    ''' processing applies.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Delete
                Return False
            Case Keys.C Or Keys.Control, Keys.X Or Keys.Control
                If txtSearchTerm.SelectionLength > 0 Then
                    Return False
                End If
            Case Keys.V Or Keys.Control
                ' Clipboard access can throw. In that case True is returned, which consumes the
                ' key press.
                Try
                    If Clipboard.ContainsText Then
                        Return False
                    End If
                    Return MyBase.ProcessCmdKey(msg, keyData)
                Catch ex As Exception
                    Return True
                End Try
            Case Keys.A Or Keys.Control
                Return False
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Escape always resets to normal mode, restores the prompt and raises SearchCancelled. It is
    ''' reported as handled only when a real query was present. With the prompt showing, it falls
    ''' through to base processing, so a form can still act on it.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Escape
                Dim handled As Boolean = Not Me.SearchPrompt
                Me.Mode = Modes.Normal
                Me.SearchPrompt = True
                Me.OnSearchCancelled()
                If handled Then Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
        ' Reached only for Escape pressed while the prompt was already showing.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Non-empty text is ignored while the prompt is shown, so prompt text never produces a query.
    ''' </summary>
    Private Sub txtSearchTerm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.TextChanged
        With DirectCast(sender, TextBox)
            If .TextLength = 0 Then
                Me.Mode = Modes.Normal
                Me.OnSearchQueryChanged(String.Empty, False)
            Else
                If Not Me.SearchPrompt Then
                    Me.Mode = Modes.Searching
                    Dim narrowingQuery As Boolean
                    Dim query As String = .Text
                    narrowingQuery = False
                    ' Example: after "app", typing "appl" is longer and starts with "app"
                    ' (case-insensitive, so "APPL" counts too), which makes it narrowing. "ap" or
                    ' "apx" is not narrowing.
                    If query.Length > Me.m_PreviousQuery.Length Then
                        'Check that the current query starts with the previous query (narrowing the search results)
                        If query.StartsWith(Me.m_PreviousQuery, StringComparison.CurrentCultureIgnoreCase) Then
                            narrowingQuery = True
                        End If
                    End If
                    ' Stored whether or not it narrowed, so the next edit is compared with the
                    ' latest query.
                    Me.m_PreviousQuery = query
                    Me.OnSearchQueryChanged(query, narrowingQuery)
                End If
            End If
        End With
    End Sub

#Region "Instant Search button"

    ''' <summary>
    ''' Acts only in Searching mode and has the same effect as pressing Escape with a query present.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Me.Mode = Modes.Searching Then
            Me.Mode = Modes.Normal
            Me.SearchPrompt = True
            Me.OnSearchCancelled()
        End If
    End Sub

#End Region

#End Region

#End Region

#Region "Visual effects"

    ''' <summary>
    ''' Hot is the highlighted border shown while the mouse is over the control or focus is inside
    ''' it.
    ''' </summary>
    Private Enum BorderStyles
        Normal
        Hot
    End Enum
    Private m_BorderStyle As BorderStyles = BorderStyles.Normal
    ''' <summary>
    ''' Every assignment invalidates, so OnPaint redraws the border in its new color.
    ''' </summary>
    Private Property BorderStyle() As BorderStyles
        Get
            Return Me.m_BorderStyle
        End Get
        Set(ByVal value As BorderStyles)
            Me.m_BorderStyle = value
            Me.Invalidate()
        End Set
    End Property
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Me.BorderStyle = BorderStyles.Hot
    End Sub
    Private Sub Controls_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.GotFocus, btnDropDown.GotFocus, btnSearch.GotFocus
        Me.BorderStyle = BorderStyles.Hot
    End Sub

    ''' <summary>
    ''' ContainsFocus covers the child controls too, so moving focus between parts keeps the border
    ''' Hot.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        If Not Me.ContainsFocus Then
            Me.BorderStyle = BorderStyles.Normal
        End If
    End Sub
    Private Sub Controls_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.LostFocus, btnDropDown.LostFocus, btnSearch.LostFocus
        If Not Me.ContainsFocus Then
            Me.BorderStyle = BorderStyles.Normal
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        Me.BorderStyle = BorderStyles.Hot
    End Sub
    Private Sub Controls_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.MouseEnter, btnDropDown.MouseEnter, btnSearch.MouseEnter
        Me.BorderStyle = BorderStyles.Hot
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        ' The border stays Hot after the mouse leaves as long as focus remains anywhere inside the
        ' control.
        If Not Me.ContainsFocus Then
            Me.BorderStyle = BorderStyles.Normal
        End If
    End Sub
    Private Sub Controls_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTerm.MouseLeave, btnDropDown.MouseLeave, btnSearch.MouseLeave
        If Not Me.ContainsFocus Then
            Me.BorderStyle = BorderStyles.Normal
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Unlike Escape and the search button, this does not raise SearchCancelled itself.
    ''' </summary>
    Public Sub Clear()
        Me.Mode = Modes.Normal
        Me.SearchPrompt = True
    End Sub

    Public Sub FocusForSearch()
        Me.txtSearchTerm.Focus()
    End Sub

    Private Sub itmAdvancedFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmAdvancedFind.Click
        Me.OnAdvancedFindRequested()
    End Sub

    ''' <summary>
    ''' Shown or hidden together with the drop-down button. The search button's border style is
    ''' switched to match whether the drop-down sits beside it.
    ''' </summary>
    <Category("Appearance"), Description("Specifies whether the Advanced Find drop-down menu will be available."), Browsable(True), DefaultValue(True)> _
    Public Property ShowAdvancedFind() As Boolean
        Get
            Return Me.btnDropDown.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnDropDown.Visible = value
            If value Then
                Me.btnSearch.BorderStyle = InstantSearchButton.BorderStyles.VerticalOnly
            Else
                Me.btnSearch.BorderStyle = InstantSearchButton.BorderStyles.LeftOnly
            End If
        End Set
    End Property

End Class
