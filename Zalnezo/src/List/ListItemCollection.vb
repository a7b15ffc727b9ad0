' Holds the child items of one Group and keeps each item's Parent in step with membership: Add and
' Insert set it to that group, and Remove and RemoveAt clear it. Lookups by type and description
' compare ordinally. Password and Identity entries are matched or listed only when Item(user)
' returns True, while groups need no user. ItemsSorted returns a filtered copy ordered by one of
' the UI sort comparers.
Imports System.Collections

Namespace List

#Region " ListItemCollection "
	Public Class ListItemCollection
		Inherits CollectionBase
		Public Sub New(ByVal group As ListItem.Group)
			m_Group = group
		End Sub

		Private m_Group As ListItem.Group
		''' <summary>
		''' The setter replaces the slot directly and leaves Parent unchanged on both the old item
		''' and the new one.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As ListItem
			Get
				Return CType(List(index), ListItem)
			End Get
			Set(ByVal Value As ListItem)
				List(index) = Value
			End Set
		End Property
		''' <summary>
		''' Returns the first match in list order, or Nothing. Groups compare Description; Password
		''' and Identity entries compare DescriptionCached(user) and need a user, so without one
		''' they never match. The ordinal comparison means case must match exactly.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal type As ListItemType, ByVal description As String, Optional ByVal user As Users.User = Nothing) As ListItem
			Get
				Dim entry As ListItem
				For Each entry In Me.List
					Select Case type
						Case ListItemType.Group
							If TypeOf (entry) Is ListItem.Group Then
								If String.Compare(CType(entry, ListItem.Group).Description, description, StringComparison.Ordinal) = 0 Then
									Return entry
								End If
							End If
						Case ListItemType.Password
							If TypeOf (entry) Is ListItem.Password Then
								If Not user Is Nothing AndAlso CType(entry, ListItem.Password).Item(user) AndAlso _
									String.Compare(CType(entry, ListItem.Password).DescriptionCached(user), description, StringComparison.Ordinal) = 0 Then
									Return entry
								End If
							End If
						Case ListItemType.Identity
							If TypeOf (entry) Is ListItem.Identity AndAlso _
								Not user Is Nothing AndAlso _
								CType(entry, ListItem.Identity).Item(user) AndAlso _
								String.Compare(CType(entry, ListItem.Identity).DescriptionCached(user), description, StringComparison.Ordinal) = 0 Then
								Return entry
							End If
					End Select
				Next
				Return Nothing
			End Get
		End Property
		''' <summary>
		''' Works like the single-item lookup but collects every match in list order. An unlisted
		''' type, or no match, gives an empty array.
		''' </summary>
		Public ReadOnly Property Items(ByVal type As ListItemType, ByVal description As String, ByVal user As Users.User) As ListItem()
			Get
				Dim result As New List(Of ListItem)
				Dim entry As ListItem
				Dim groupItem As ListItem.Group
				Dim password As ListItem.Password
				Dim identity As ListItem.Identity
				Select Case type
					Case ListItemType.Group
						For Each entry In Me.List
							If TypeOf (entry) Is ListItem.Group Then
								groupItem = CType(entry, ListItem.Group)

								If String.Compare(groupItem.Description, description, StringComparison.Ordinal) = 0 Then
									result.Add(groupItem)
								End If
							End If
						Next
					Case ListItemType.Password
						For Each entry In Me.List
							If TypeOf (entry) Is ListItem.Password Then
								password = CType(entry, ListItem.Password)

								If password.Item(user) AndAlso _
									String.Compare(password.DescriptionCached(user), description, StringComparison.Ordinal) = 0 Then
									result.Add(password)
								End If
							End If
						Next
					Case ListItemType.Identity
						For Each entry In Me.List
							If TypeOf (entry) Is ListItem.Identity Then
								identity = CType(entry, ListItem.Identity)

								If identity.Item(user) AndAlso _
									String.Compare(identity.DescriptionCached(user), description, StringComparison.Ordinal) = 0 Then
									result.Add(identity)
								End If
							End If
						Next
				End Select
				Return result.ToArray
			End Get
		End Property
		''' <summary>
		''' Groups are always kept. Record entries are kept only when the user passes Item(user),
		''' and anything else is dropped. A sortKey outside the listed cases leaves the stored
		''' order. List.Sort is not stable, so items that compare equal may swap places.
		''' </summary>
		Public ReadOnly Property ItemsSorted(ByVal user As Users.User, ByVal sortKey As UI.Sorting.SortKey) As ListItem()
			Get
				Dim result As New List(Of ListItem)
				Dim entry As ListItem

				For Each entry In Me.List
					If TypeOf (entry) Is ListItem.Group Then
						result.Add(entry)
					ElseIf TypeOf (entry) Is ListItem.Record AndAlso _
						CType(entry, ListItem.Record).Item(user) Then
						result.Add(entry)
					End If
				Next

				Select Case sortKey
					Case UI.Sorting.SortKey.DescriptionAscending
						result.Sort(New UI.Sorting.Comparers.ListItemDescriptionAscendingComparer)
					Case UI.Sorting.SortKey.DescriptionDescending
						result.Sort(New UI.Sorting.Comparers.ListItemDescriptionDescendingComparer)
					Case UI.Sorting.SortKey.DateCreatedAscending
						result.Sort(New UI.Sorting.Comparers.ListItemDateCreatedAscendingComparer)
					Case UI.Sorting.SortKey.DateCreatedDescending
						result.Sort(New UI.Sorting.Comparers.ListItemDateCreatedDescendingComparer)
					Case UI.Sorting.SortKey.DateModifiedAscending
						result.Sort(New UI.Sorting.Comparers.ListItemDateModifiedAscendingComparer)
					Case UI.Sorting.SortKey.DateModifiedDescending
						result.Sort(New UI.Sorting.Comparers.ListItemDateModifiedDescendingComparer)
				End Select

				Return result.ToArray
			End Get
		End Property

		Public Function Contains(ByVal listItem As ListItem) As Boolean
			Return List.Contains(listItem)
		End Function
		Public Function Add(ByVal listItem As ListItem) As Integer
			' Parent is set before the item is appended.
			listItem.Parent = m_Group
			Return List.Add(listItem)
		End Function
		Public Sub Insert(ByVal index As Integer, ByVal listItem As ListItem)
			listItem.Parent = m_Group
			List.Insert(index, listItem)
		End Sub
		Public Sub Remove(ByVal listItem As ListItem)
			' Parent is cleared even when the item is not in the list, since List.Remove then does
			' nothing.
			listItem.Parent = Nothing
			List.Remove(listItem)
		End Sub
		Public Sub RemoveAt(ByVal index As Integer)
			CType(List(index), ListItem).Parent = Nothing
			List.RemoveAt(index)
		End Sub
		Public Function IndexOf(ByVal listItem As ListItem) As Integer
			Return List.IndexOf(listItem)
		End Function
		Public ReadOnly Property SyncRoot() As Object
			Get
				Return List.SyncRoot
			End Get
		End Property
	End Class
#End Region

End Namespace
