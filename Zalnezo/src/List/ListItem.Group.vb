Namespace List

	Partial Public MustInherit Class ListItem

#Region " Group "
		''' <summary>
		''' A folder of groups and records. Its description is kept in plain text, and every vault
		''' file has one as its root (File.VaultFile.Items).
		''' </summary>
		Public Class Group
			Inherits ListItem

			Private m_Description As String
			Private m_Expanded As Boolean
			Private ReadOnly m_Items As ListItemCollection

			Public Sub New(ByVal file As File.VaultFile)
				MyBase.New(file)
				m_Items = New ListItemCollection(Me)
			End Sub

			Public Property Description() As String
				Get
					Return m_Description
				End Get
				Set(ByVal value As String)
					m_Description = value
				End Set
			End Property

			''' <summary>
			''' Whether the group's node is shown expanded in the tree.
			''' </summary>
			Public Property Expanded() As Boolean
				Get
					Return m_Expanded
				End Get
				Set(ByVal value As Boolean)
					m_Expanded = value
				End Set
			End Property

			''' <summary>
			''' The group's children. Adding an item here makes this group its Parent.
			''' </summary>
			Public ReadOnly Property Items() As ListItemCollection
				Get
					Return m_Items
				End Get
			End Property

			''' <summary>
			''' Counts the records of the given type in this group and all groups below it, whoever
			''' has access to them. Any type other than Password or Identity counts nothing.
			''' </summary>
			Public Function CountRecordsAllUsers(ByVal type As ListItemType) As Integer
				Dim count As Integer = 0
				For Each item As ListItem In m_Items
					If TypeOf item Is Group Then
						count += CType(item, Group).CountRecordsAllUsers(type)
					ElseIf TypeOf item Is Password Then
						If type = ListItemType.Password Then count += 1
					ElseIf TypeOf item Is Identity Then
						If type = ListItemType.Identity Then count += 1
					End If
				Next
				Return count
			End Function

			''' <summary>
			''' The description, so that a group can be shown directly in lists and combo boxes.
			''' </summary>
			Public Overrides Function ToString() As String
				Return m_Description
			End Function

		End Class
#End Region

	End Class

End Namespace
