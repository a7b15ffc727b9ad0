Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Implements a devleoped ToolStripMenuItem component.
''' </summary>
Public Class ToolStripMenuItemEx
    Inherits ToolStripMenuItem

#Region "Constructors"

    'menu item with specified parameters
    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler)
        MyBase.New(text, image, onClick)
    End Sub

    'menu item with specified parameters
    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String)
        MyBase.New(text, image, onClick, name)
    End Sub

    'new menu item folder with Tag object
    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String, ByVal tag As Object)
        MyBase.New(text, image, onClick, name)
        Me.Tag = tag
    End Sub

    'default menu item
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Dropdown Menu"

    'if we use a default context menu strip (to override)
    Protected Overrides Function CreateDefaultDropDown() As ToolStripDropDown
        ' OwnerItem must be set here because the drop-down's OnOpening reads
        ' OwnerItem.Enabled.
        Dim dropDown As New ToolStripDropDownMenuEx With {.OwnerItem = Me}
        Return dropDown
    End Function

#End Region

#Region "Fired before invoke"

    ''' <summary>
    ''' The base only acts on a shortcut while the item is enabled. Disabling it just for this
    ''' call blocks the shortcut under a disabled ancestor.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        'disable the key processing if a parent or an ancestor is disabled
        If Not AncestorsEnabled() Then
            Dim enabled As Boolean = Me.Enabled
            Me.Enabled = False
            Dim result As Boolean = MyBase.ProcessCmdKey(msg, keyData)
            ' Restores the item's own Enabled value so blocking the shortcut leaves no visible
            ' change.
            Me.Enabled = enabled
            Return result
        Else
            'most normal case
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    'checks if all ancestors from this item are enabled
    Private Function AncestorsEnabled() As Boolean
        ' Walks the OwnerItem chain to the top. A top-level item with no owner counts as
        ' enabled.
        Dim item As ToolStripItem = Me.OwnerItem
        While item IsNot Nothing
            If (Not item.Enabled) Then Return False
            item = item.OwnerItem
        End While
        Return True
    End Function

#End Region

#Region "Circled Check"

    Private m_RadioCheck As Boolean

    ''' <summary>
    ''' Specifies whether a circle will be shown instead of a checkmark when Checked is True.
    ''' </summary>
    <DefaultValue(False)> _
    <Browsable(True)> _
    <Description("Specifies whether a circle will be shown instead of a checkmark when Checked is True.")> _
    <Category("Appearance")> _
    Public Property RadioCheck() As Boolean
        Get
            Return Me.m_RadioCheck
        End Get
        Set(ByVal value As Boolean)
            Me.m_RadioCheck = value
        End Set
    End Property

#End Region

#Region "Default Item"

    Private _DefaultItem As Boolean = False

    ''' <summary>
    ''' Specifies whether this menu item will be rendered as the default action for the owner object.
    ''' </summary>
    <Description("Specifies whether this menu item will be rendered as the default action for the owner object.")> _
    <DefaultValue(False)> _
    <Browsable(True)> _
    <Category("Appearance")> _
    Public Property DefaultItem() As Boolean
        Get
            Return _DefaultItem
        End Get
        Set(ByVal value As Boolean)
            _DefaultItem = value
        End Set
    End Property

    ''' <summary>
    ''' Widens the item by the bold-minus-regular text width. For example, regular 60 px and
    ''' bold 66 px add 6 px, and the height is unchanged.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
        Dim ps As Size = MyBase.GetPreferredSize(constrainingSize)

        ' When Font is already bold, the base size was measured in bold, so no widening is
        ' needed.
        If (DefaultItem AndAlso (Me.Font.Bold = False)) Then
            ' Using disposes the font from MakeBold once both measurements are taken.
            Using font As Font = UI.Fonts.MakeBold(Me.Font)
                Dim regular_size As Size = TextRenderer.MeasureText(Me.Text, Me.Font)
                Dim bold_size As Size = TextRenderer.MeasureText(Me.Text, font)

                'adjust size to account for bold text
                'annoying hack to fix issue when the displayed text is too close to the shortcut text
                ps = New Size((ps.Width + (bold_size.Width - regular_size.Width)), ps.Height)
            End Using
        End If

        Return ps
    End Function


#End Region

#Region "Hide Keyboard Cues"

    Protected Overrides ReadOnly Property ShowKeyboardCues() As Boolean
        Get
            ' Forces mnemonic underlines when the owner asks for them, regardless of how the
            ' menu was opened.
            If ((Not (Owner) Is Nothing) AndAlso TypeOf Owner Is ContextMenuStripEx AndAlso DirectCast(Owner, ContextMenuStripEx).AlwaysShowKeyboardCues) Then
                Return True
            Else
                Return MyBase.ShowKeyboardCues
            End If
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Implements a developed ContextMenuStrip component to always show keyboard cues.
''' </summary>
Public Class ContextMenuStripEx
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Implements a developed ContextMenuStrip component to never close if click on 
    ''' a ToolStripSeparator or a ToolStripMenuHeader object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region "OnItem Click"

    'When clicks on a toolstrip item
    Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
        'do not close the parent dropdown menu if a separator or header is clicked
        If ((Not (TypeOf e.ClickedItem Is ToolStripSeparator)) AndAlso (Not (TypeOf e.ClickedItem Is ToolStripMenuHeader))) Then MyBase.OnItemClicked(e)
    End Sub

#End Region

#Region "Keyboard Cues"

    Private m_AlwaysShowKeyboardCues As Boolean = False

    Public Property AlwaysShowKeyboardCues() As Boolean
        Get
            Return m_AlwaysShowKeyboardCues
        End Get
        Set(ByVal value As Boolean)
            m_AlwaysShowKeyboardCues = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Offered by the designer only on ToolStrip and StatusStrip surfaces.
''' </summary>
<ToolStripItemDesignerAvailability( _
  ToolStripItemDesignerAvailability.ToolStrip Or _
  ToolStripItemDesignerAvailability.StatusStrip)> _
Public Class ToolStripButtonEx
    Inherits ToolStripButton
End Class

''' <summary>
''' Implements a developed ToolStripDropDownMenu component.
''' </summary>
Public Class ToolStripDropDownMenuEx
    Inherits ToolStripDropDownMenu

#Region "OnOpening Overridden"

    'do not open the dropdown menud if the ownew is disabled
    Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The base runs first so Opening handlers are raised, and the owner check then
        ' overrides any Cancel they left False. This needs OwnerItem to be set, as the
        ' CreateDefaultDropDown overrides here do.
        MyBase.OnOpening(e)

        'check the owner is enabled
        If Not Me.OwnerItem.Enabled Then e.Cancel = True
    End Sub

#End Region

#Region "OnItem Click"

    'When clicks on a toolstrip item
    Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
        'do not close the parent dropdown menu if a separator or header is clicked
        If ((Not (TypeOf e.ClickedItem Is ToolStripSeparator)) AndAlso (Not (TypeOf e.ClickedItem Is ToolStripMenuHeader))) Then MyBase.OnItemClicked(e)
    End Sub

#End Region

End Class

''' <summary>
''' Implements a developed ToolStripDropDownButton component.
''' </summary>
Public Class ToolStripDropDownButtonEx
    Inherits ToolStripDropDownButton

#Region "Dropdown Menu"

    'if we use a default context menu strip (to override)
    Protected Overrides Function CreateDefaultDropDown() As ToolStripDropDown
        ' OwnerItem lets the drop-down cancel opening while this button is disabled.
        Dim dropDown As New ToolStripDropDownMenuEx With {.OwnerItem = Me}
        Return dropDown
    End Function

#End Region

End Class

''' <summary>
''' Implements a developed ToolStripSeparator component.
''' </summary>
<ToolStripItemDesignerAvailability( _
  ToolStripItemDesignerAvailability.All)> _
Public Class ToolStripSeparatorEx
    Inherits ToolStripSeparator
End Class

''' <summary>
''' Implements a developed ToolStripSplitButton component.
''' </summary>
Public Class ToolStripSplitButtonEx
    Inherits ToolStripSplitButton

#Region "Dropdown Menu"

    'if we use a default context menu strip (to override)
    Protected Overrides Function CreateDefaultDropDown() As ToolStripDropDown
        ' OwnerItem lets the drop-down cancel opening while this button is disabled.
        Dim dropDown As New ToolStripDropDownMenuEx With {.OwnerItem = Me}
        Return dropDown
    End Function

#End Region

End Class

''' <summary>
'''  Implements a ToolStripMenuItem as a bold title inside a ToolStripDropDownMenu.
''' </summary>
<ToolStripItemDesignerAvailability( _
  ToolStripItemDesignerAvailability.MenuStrip Or _
  ToolStripItemDesignerAvailability.ContextMenuStrip)> _
Public Class ToolStripMenuHeader
    Inherits ToolStripMenuItem

#Region "Disable Clicks"

    ''' <summary>
    ''' Returning False keeps the header from being highlighted or chosen by mouse or keyboard.
    ''' </summary>
    Public Overrides ReadOnly Property CanSelect() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Color"

    'cannot set as override - it's a protected property
    Protected Overridable ReadOnly Property DefaultBackColor() As Color
        Get
            ' Nothing for a Color is Color.Empty. This is returned when there is no parent or
            ' its renderer is not professional.
            Dim result As Color = Nothing
            If ((Not (Me.Parent) Is Nothing) AndAlso TypeOf Me.Parent.Renderer Is ToolStripProfessionalRenderer) Then
                Dim menuSelectedColor As Color = (CType(Me.Parent.Renderer, ToolStripProfessionalRenderer)).ColorTable.MenuItemSelected
                ' Blends each channel halfway toward 255. For example, R = 200 gives 227.5,
                ' which CType rounds to 228.
                Return Color.FromArgb(CType((menuSelectedColor.R + (0.5 * (255 - menuSelectedColor.R))), Integer), CType((menuSelectedColor.G + (0.5 * (255 - menuSelectedColor.G))), Integer), CType((menuSelectedColor.B + (0.5 * (255 - menuSelectedColor.B))), Integer))
            End If
            Return result
        End Get
    End Property

#End Region

#Region "Always Bold"

    Protected Overrides ReadOnly Property DefaultDisplayStyle() As ToolStripItemDisplayStyle
        Get
            Return ToolStripItemDisplayStyle.Text
        End Get
    End Property

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)

        ' Assigning Font raises this method again. The Bold check is what ends that second
        ' pass.
        If (Me.Font.Bold = False) Then Me.Font = UI.Fonts.MakeBold(Me.Font)

        MyBase.OnFontChanged(e)
    End Sub

    Protected Overrides Sub OnOwnerFontChanged(ByVal e As EventArgs)

        ' The header follows the owner's font but always in bold, so its own font setting is
        ' replaced.
        If (Not (Me.Owner) Is Nothing) Then Me.Font = UI.Fonts.MakeBold(Me.Owner.Font)

        MyBase.OnOwnerFontChanged(e)
    End Sub

    Protected Overrides Sub OnOwnerChanged(ByVal e As EventArgs)

        If (Not (Me.Owner) Is Nothing) Then Me.Font = UI.Fonts.MakeBold(Me.Owner.Font)

        MyBase.OnOwnerChanged(e)
    End Sub

#End Region

#Region "On Paint"

    ''' <summary>
    ''' Paints only the background and text, with no image, check or shortcut. Without a parent
    ''' renderer nothing is drawn.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim renderer As ToolStripRenderer = Nothing

        If (Not (Me.GetCurrentParent) Is Nothing) Then renderer = Me.GetCurrentParent.Renderer

        If (Not (renderer) Is Nothing) Then
            renderer.DrawMenuItemBackground(New ToolStripItemRenderEventArgs(e.Graphics, Me))

            Const textMargin As Integer = 7 'explicit textMargin
            Dim textSize As Size = TextRenderer.MeasureText(Me.Text, Me.Font)
            ' Text starts 7 px from the left and is centred vertically by integer division.
            ' For example, height 22 and text 15 give y = 3.
            Dim bounds As Rectangle = New Rectangle(textMargin, (Me.Height - textSize.Height) \ 2, textSize.Width, textSize.Height)

            renderer.DrawItemText(New ToolStripItemTextRenderEventArgs(e.Graphics, Me, Me.Text, bounds, Me.ForeColor, Me.Font, TextFormatFlags.Default))
        End If
    End Sub

#End Region

#Region "Constructors"

    'build a default tool strip menu header
    Public Sub New(ByVal text As String)
        MyBase.New(text)
        ' A newly built item has no Parent yet, so this assigns Color.Empty and the inherited
        ' back colour stays in effect.
        Me.BackColor = DefaultBackColor
        If (Me.Font.Bold = False) Then Me.Font = UI.Fonts.MakeBold(Me.Font)
    End Sub

    ''' <summary>
    ''' Implements a default ToolStripMenuHeader component as a bold title inside a ContextMenuStrip.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BackColor = DefaultBackColor
        If (Me.Font.Bold = False) Then Me.Font = UI.Fonts.MakeBold(Me.Font)
    End Sub

#End Region

End Class
