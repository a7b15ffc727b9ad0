Namespace List

#Region " ListItem "
	''' <summary>
	''' Base of everything a vault holds: groups and the records inside them. Every item knows the
	''' vault file it belongs to, the group that holds it (Nothing for a file's root group or an item
	''' not yet added) and its icon, which is either an index into the master image list or, when
	''' ImageIndex is -1, an image of its own.
	''' </summary>
	Partial Public MustInherit Class ListItem

		Private m_File As File.VaultFile
		Private m_Parent As Group
		Private m_Image As Image
		Private m_ImageIndex As Integer
		Private m_Print As Boolean

		Protected Sub New(ByVal file As File.VaultFile)
			m_File = file
		End Sub

		''' <summary>
		''' The vault file that holds this item. It is reassigned when an item is moved to a group
		''' of another file, so that logging and the Modified flag go to the right file.
		''' </summary>
		Public Property File() As File.VaultFile
			Get
				Return m_File
			End Get
			Set(ByVal value As File.VaultFile)
				m_File = value
			End Set
		End Property

		''' <summary>
		''' Set by ListItemCollection when the item is added to a group and cleared when it is
		''' removed.
		''' </summary>
		Public Property Parent() As Group
			Get
				Return m_Parent
			End Get
			Set(ByVal value As Group)
				m_Parent = value
			End Set
		End Property

		''' <summary>
		''' Where the item sits: the descriptions of the groups above it, from the file's root
		''' group down to its parent, separated by a backslash. Empty for an item in no group.
		''' </summary>
		Public ReadOnly Property Path() As String
			Get
				Dim result As String = String.Empty
				Dim group As Group = m_Parent
				While group IsNot Nothing
					If result.Length = 0 Then
						result = group.Description
					Else
						result = group.Description & "" & result
					End If
					group = group.Parent
				End While
				Return result
			End Get
		End Property

		''' <summary>
		''' The item's own icon. It is only used, and only saved, when ImageIndex is -1.
		''' </summary>
		Public Property Image() As Image
			Get
				Return m_Image
			End Get
			Set(ByVal value As Image)
				m_Image = value
			End Set
		End Property

		''' <summary>
		''' Index into the master image list, or -1 when Image holds the item's own icon.
		''' </summary>
		Public Property ImageIndex() As Integer
			Get
				Return m_ImageIndex
			End Get
			Set(ByVal value As Integer)
				m_ImageIndex = value
			End Set
		End Property

		''' <summary>
		''' Marks the item for printing when only selected items are printed. It is not saved.
		''' </summary>
		Public Property Print() As Boolean
			Get
				Return m_Print
			End Get
			Set(ByVal value As Boolean)
				m_Print = value
			End Set
		End Property

	End Class
#End Region

End Namespace
