Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel

Imports Zalnezo.List

''' <summary>
''' A ComboBox that displays a drop-down list consisting of Group (folder) items organised into 
''' a hierarchy rather than a flat list.
''' </summary>
Public Class GroupHierarchyComboBox
    Inherits ComboBox

#Region "Custom Properties"

    Private m_IndentDepth As Integer = 19

    <Category("Appearance")> _
    <Browsable(True)> _
    <Description("Gets or sets the distance in pixels a child item is indented from its parent.")> _
    <DefaultValue(19)> _
    Public Property IndentDepth() As Integer
        Get
            Return m_IndentDepth
        End Get
        Set(ByVal value As Integer)
            m_IndentDepth = value
            Invalidate()
        End Set
    End Property

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.DrawMode = DrawMode.OwnerDrawFixed

        ' OwnerDrawFixed routes painting through OnDrawItem, and DropDownList stops free-text
        ' entry that would not be a Group.
        Me.DropDownStyle = ComboBoxStyle.DropDownList

        ' Iterate over each Group and add the Group and all its children to the box.
        '
        RefreshGroups()

    End Sub

    ' Refresh all the Groups in ComboBox
    Public Sub RefreshGroups()
        Dim rootGroups As New List(Of Zalnezo.List.ListItem.Group)
        ' Refresh rebuilds from scratch, so the current selection is lost.
        Me.Items.Clear()

        ' 1. Iterate over files, adding their root folders to array
        For Each vaultFile As Zalnezo.File.VaultFile In Zalnezo.File.Files
            rootGroups.Add(vaultFile.Items)
        Next vaultFile

        ' Sorting needs both Sorted and a comparer. With Sorted on but no GroupSorter, files keep
        ' their own order.
        If Sorted AndAlso Not GroupSorter Is Nothing Then
            rootGroups.Sort(GroupSorter)
        End If

        ' 2. Add the root folders to the ComboBox 
        Me.Items.AddRange(rootGroups.ToArray)

        ' 3. Iterate over each root folder, adding its children
        For Each GroupParent As Zalnezo.List.ListItem.Group In rootGroups
            RefreshGroupsIterateChildren(GroupParent)
        Next GroupParent
    End Sub

    ' Helper function for RefreshGroups that recurses over children groups
    Private Sub RefreshGroupsIterateChildren(ByVal groupParent As Zalnezo.List.ListItem.Group)
        Dim i As Integer
        Dim groupChildren As New List(Of Zalnezo.List.ListItem.Group)
        ' Looked up on every call, so it stays correct after earlier recursion has inserted rows
        ' above this parent.
        Dim intParentInsertIndex As Integer = Me.Items.IndexOf(groupParent)
        i = 0

        ' Get the parent's children
        '
        For Each oitem As Zalnezo.List.ListItem In groupParent.Items
            If TypeOf oitem Is Zalnezo.List.ListItem.Group Then
                groupChildren.Add(CType(oitem, Zalnezo.List.ListItem.Group))
            End If
        Next oitem

        If Sorted AndAlso Not GroupSorter Is Nothing Then
            groupChildren.Sort(GroupSorter)
        End If

        ' Add the parent's children into the combo-box
        '
        For Each oItemAdd As Zalnezo.List.ListItem.Group In groupChildren
            ' Placing children at parent + 1 + i keeps them in sorted order directly under the
            ' parent. Because recursion runs only after all siblings are inserted, each child's
            ' subtree later pushes its following siblings down, which gives a depth-first listing.
            Me.Items.Insert(intParentInsertIndex + 1 + i, oItemAdd)
            i = i + 1
        Next oItemAdd

        ' Iterate over the children recursively to do their children
        '
        For Each oItemAdd As Zalnezo.List.ListItem.Group In groupChildren
            RefreshGroupsIterateChildren(oItemAdd)
        Next oItemAdd
    End Sub

    ''' <summary>
    ''' Gets or sets if the Group items should be sorted in a tree. Defaults to False.
    ''' </summary>
    ''' <value>True if the items are sorted using GroupSorter; Otherwise, False. The default
    ''' is False.</value>
    <Browsable(True)> _
    Public Overloads Property Sorted() As Boolean
        Get
            Return m_Sorted
        End Get
        Set(ByVal value As Boolean)
            m_Sorted = value
            ' This shadows ComboBox.Sorted, so the base alphabetical sort is never used. It
            ' rebuilds even when the value is unchanged.
            RefreshGroups()
        End Set
    End Property
    Private m_Sorted As Boolean

    ''' <summary>
    ''' Gets or sets the Comparer used to sort the tree in the combo box. 
    ''' </summary>
    ''' <value>The Comparer object to use if Sort is set to True.</value>
    <Browsable(False)> _
    Public Property GroupSorter() As System.Collections.Generic.IComparer(Of Zalnezo.List.ListItem.Group)
        Get
            Return m_GroupSorter
        End Get
        Set(ByVal value As System.Collections.Generic.IComparer(Of Zalnezo.List.ListItem.Group))
            m_GroupSorter = value
            If Sorted Then
                RefreshGroups()
            Else
                ' Turning Sorted on runs its setter, which refreshes, so either branch rebuilds
                ' the list exactly once.
                Sorted = True
            End If
        End Set
    End Property
    Private m_GroupSorter As IComparer(Of Zalnezo.List.ListItem.Group)

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        Dim intIndent As Integer
        ' The index is -1 when there is no item to paint, for example with an empty list.
        If e.Index = -1 Then
            Return
        End If

        If TypeOf Me.Items(e.Index) Is Zalnezo.List.ListItem.Group Then

            e.DrawBackground()

            Dim group As Zalnezo.List.ListItem.Group = CType(Me.Items(e.Index), Zalnezo.List.ListItem.Group)
            Dim groupParent As Zalnezo.List.ListItem.Group = group.Parent

            ' Calculate indent. In the edit portion, just display the item alone.
            ' In the drop-down list, indent the item by the depth of its parents.
            '
            If (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then
                intIndent = 3

            Else
                ' The indent is IndentDepth times the ancestor count. A grandchild at the default
                ' of 19 is indented 38 pixels, and a root folder is not indented.
                Do While Not groupParent Is Nothing
                    intIndent = intIndent + Me.IndentDepth
                    groupParent = groupParent.Parent
                Loop
            End If

            Dim imgListItem As Image = Nothing

            ' If Image property is set, use it instead of the image list 
            '
            If group.ImageIndex = -1 Then
                imgListItem = group.Image
            Else
                ' An index outside the image list is swallowed, and the item is drawn without an
                ' icon.
                Try
                    imgListItem = Icons.MasterImageList.Images.Item(group.ImageIndex)

                Catch
                    ' Do nothing
                End Try
            End If

            ' Draw image
            '
            If Not imgListItem Is Nothing Then
                If (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
                    ' This centres the icon vertically. A 20-pixel row with a 16-pixel icon starts
                    ' at Y + 2.
                    ControlPaint.DrawImageDisabled(e.Graphics, imgListItem, intIndent + 1, e.Bounds.Y + (e.Bounds.Height - imgListItem.Height) \ 2, BackColor)
                Else
                    e.Graphics.DrawImage(imgListItem, New Rectangle(intIndent + 1, e.Bounds.Y + (e.Bounds.Height - imgListItem.Height) \ 2, imgListItem.Width, imgListItem.Height))
                End If
            End If

            Dim b As SolidBrush

            ' Determine text color. Selected items ignore disabled state.
            '
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                b = New SolidBrush(System.Drawing.SystemColors.HighlightText)

            ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
                b = New SolidBrush(SystemColors.GrayText)

            Else
                b = New SolidBrush(Me.ForeColor)

            End If

            ' The text starts a fixed 19 pixels past the indent to leave room for the icon,
            ' whatever IndentDepth is.
            e.Graphics.DrawString(Items(e.Index).ToString, Me.Font, b, New RectangleF(intIndent + 19, e.Bounds.Y, e.Bounds.Width - intIndent - 19, e.Bounds.Height))
            e.DrawFocusRectangle()
            b.Dispose()

        Else
            ' Non-Group items fall back to the default drawing.
            MyBase.OnDrawItem(e)

        End If
    End Sub

End Class
