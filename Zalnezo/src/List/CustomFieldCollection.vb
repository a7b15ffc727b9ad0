' Stores custom fields as CustomFieldSecure entries and converts between them and plain
' CustomField pairs. Every read or write needs either a Users.User or a RecordKeyIVCache, and each
' operation has one overload for each, with the same steps. Writes go through
' SecureData.ModifyData. Adding or changing a field stamps DateLastModified on the owning record
' when it is a Password or Identity, and on no other record type. Clear disposes the stored
' SecureData before emptying the list.
Imports Zalnezo.Marshal
Imports System.Collections

Namespace List

#Region " CustomFieldCollection "
	Public Class CustomFieldCollection
		Inherits CollectionBase
        ''' <summary>
        ''' The getter builds a new CustomField from both parts, read through UnsecureToString with
        ''' the user. Editing that copy changes nothing stored, so changes must go back through the
        ''' setter. An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from
        ''' CollectionBase.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer, ByVal user As Users.User) As CustomField
            Get
                Dim secure As CustomFieldSecure = CType(Me.List(index), CustomFieldSecure)
                Return New CustomField(secure.Descriptor.UnsecureToString(user), secure.Value.UnsecureToString(user))
            End Get
            Set(ByVal Value As CustomField)
                ' The setter changes the stored SecureData objects in place rather than replacing
                ' the entry, so their Record link is kept. The descriptor is written before the
                ' value.
                Dim secure As CustomFieldSecure = CType(Me.List(index), CustomFieldSecure)
                secure.Descriptor.ModifyData(user, Value.Descriptor)
                secure.Value.ModifyData(user, Value.Value)
                ' The owning record is taken from the descriptor only. The stamp is a Windows file
                ' time from DateTime.Now.ToFileTime: an Int64 count of 100-nanosecond ticks since
                ' 1601 UTC.
                If Not secure.Descriptor.Record Is Nothing Then
                    If TypeOf (secure.Descriptor.Record) Is ListItem.Password Then
                        CType(secure.Descriptor.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                    ElseIf TypeOf (secure.Descriptor.Record) Is ListItem.Identity Then
                        CType(secure.Descriptor.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                    End If
                End If
                secure = Nothing
            End Set
        End Property

        ''' <summary>
        ''' Same steps as the user overload, but both parts are read and written with a
        ''' RecordKeyIVCache instead of a user.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer, ByVal cache As Marshal.Security.RecordKeyIVCache) As CustomField
            Get
                Dim secure As CustomFieldSecure = CType(Me.List(index), CustomFieldSecure)
                Return New CustomField(secure.Descriptor.UnsecureToString(cache), secure.Value.UnsecureToString(cache))
            End Get
            Set(ByVal Value As CustomField)
                Dim secure As CustomFieldSecure = CType(Me.List(index), CustomFieldSecure)
                secure.Descriptor.ModifyData(cache, Value.Descriptor)
                secure.Value.ModifyData(cache, Value.Value)
                If Not secure.Descriptor.Record Is Nothing Then
                    If TypeOf (secure.Descriptor.Record) Is ListItem.Password Then
                        CType(secure.Descriptor.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                    ElseIf TypeOf (secure.Descriptor.Record) Is ListItem.Identity Then
                        CType(secure.Descriptor.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                    End If
                End If
                secure = Nothing
            End Set
        End Property

        ''' <summary>
        ''' Adds a Custom Field to the adjacent record implicitly.
        ''' </summary>
        ''' <param name="descriptor">The Custom Field Descriptor.</param>
        ''' <param name="value">The Custom Field Value.</param>
        ''' <returns>The index of the added Custom Field.</returns>
        Public Function Add(ByVal descriptor As String, ByVal value As String, ByVal user As Users.User, ByVal record As ListItem.Record) As Integer
            ' Both parts are bound to the same record. When record is Nothing, or is neither a
            ' Password nor an Identity, no date is stamped. The date is set before the entry is
            ' appended, and the result is the index IList.Add reports, which is Count - 1 after
            ' the add.
            Dim c As New CustomFieldSecure(New SecureData(user, record, descriptor), New SecureData(user, record, value))
            If Not record Is Nothing Then
                If TypeOf (record) Is ListItem.Password Then
                    CType(record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (record) Is ListItem.Identity Then
                    CType(record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            Return Me.List.Add(c)
        End Function
        ''' <summary>
        ''' Cache counterpart of the Add above, with the same record and date handling.
        ''' </summary>
        Public Function Add(ByVal descriptor As String, ByVal value As String, ByVal cache As Marshal.Security.RecordKeyIVCache, ByVal record As ListItem.Record) As Integer
            Dim c As New CustomFieldSecure(New SecureData(cache, record, descriptor), New SecureData(cache, record, value))
            If Not record Is Nothing Then
                If TypeOf (record) Is ListItem.Password Then
                    CType(record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (record) Is ListItem.Identity Then
                    CType(record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            Return Me.List.Add(c)
        End Function

        ''' <summary>
        ''' Stores the given SecureData as they are, with no conversion and no date stamp. Clear
        ''' will later dispose them along with the other entries.
        ''' </summary>
        Public Function AddSecure(ByVal descriptor As SecureData, ByVal value As SecureData) As Integer
            Return Me.List.Add(New CustomFieldSecure(descriptor, value))
		End Function
        ''' <summary>
        ''' Adds each field in array order through Add, so indices follow the array and the record's
        ''' date is stamped once per field. An empty array adds nothing and stamps nothing.
        ''' </summary>
        Public Sub AddRange(ByVal fields() As CustomField, ByVal user As Users.User, ByVal record As ListItem.Record)
            Dim cf As CustomField
            For Each cf In fields
                Add(cf.Descriptor, cf.Value, user, record)
            Next
        End Sub
        Public Sub AddRange(ByVal fields() As CustomField, ByVal cache As Marshal.Security.RecordKeyIVCache, ByVal record As ListItem.Record)
            Dim cf As CustomField
            For Each cf In fields
                Add(cf.Descriptor, cf.Value, cache, record)
            Next
        End Sub

		''' <summary>
		''' Shadows hides CollectionBase.Clear rather than overriding it, so this disposal runs only
		''' when Clear is called through a CustomFieldCollection reference. Each entry is disposed
		''' before the list is emptied.
		''' </summary>
		Public Shadows Sub Clear()
			Dim v As CustomFieldSecure
			For Each v In Me.List
				v.Dispose()
			Next
			List.Clear()
		End Sub

        ''' <summary>
        ''' Returns plain copies in list order. An empty collection gives an empty array, not
        ''' Nothing.
        ''' </summary>
        Public Function GetAllCustomFields(ByVal user As Users.User) As CustomField()
            Dim result As New List(Of CustomField)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(New CustomField(v.Descriptor.UnsecureToString(user), v.Value.UnsecureToString(user)))
            Next
            Return result.ToArray
        End Function
        Public Function GetAllCustomFields(ByVal cache As Marshal.Security.RecordKeyIVCache) As CustomField()
            Dim result As New List(Of CustomField)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(New CustomField(v.Descriptor.UnsecureToString(cache), v.Value.UnsecureToString(cache)))
            Next
            Return result.ToArray
        End Function
        ''' <summary>
        ''' Reads only the descriptors. Index i here matches index i of GetAllCustomFieldValues,
        ''' because both walk the list in the same order.
        ''' </summary>
        Public Function GetAllCustomFieldDescriptors(ByVal user As Users.User) As String()
            Dim result As New List(Of String)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(v.Descriptor.UnsecureToString(user))
            Next
            Return result.ToArray
        End Function
        Public Function GetAllCustomFieldDescriptors(ByVal cache As Marshal.Security.RecordKeyIVCache) As String()
            Dim result As New List(Of String)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(v.Descriptor.UnsecureToString(cache))
            Next
            Return result.ToArray
        End Function
        Public Function GetAllCustomFieldValues(ByVal user As Users.User) As String()
            Dim result As New List(Of String)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(v.Value.UnsecureToString(user))
            Next
            Return result.ToArray
        End Function
        Public Function GetAllCustomFieldValues(ByVal cache As Marshal.Security.RecordKeyIVCache) As String()
            Dim result As New List(Of String)
            Dim v As CustomFieldSecure
            For Each v In Me.List
                result.Add(v.Value.UnsecureToString(cache))
            Next
            Return result.ToArray
        End Function

        ''' <summary>
        ''' Returns the stored entry itself, not a copy, so changes made to its SecureData affect
        ''' the collection without stamping a date.
        ''' </summary>
        Public Function GetCustomFieldSecure(ByVal index As Integer) As CustomFieldSecure
			Return CType(Me.List(index), CustomFieldSecure)
		End Function
		''' <summary>
		''' Removes the entry without disposing its SecureData and without stamping a date.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer)
			Me.List.RemoveAt(index)
		End Sub
		''' <summary>
		''' Sets the descriptor for the Custom Field at the specified index.
		''' </summary>
		''' <param name="index">The index of the Custom Field for which to change the descriptor.</param>
		''' <param name="descriptor">The new Custom Field descriptor.</param>
		Public Sub SetCustomFieldDescriptor(ByVal index As Integer, ByVal descriptor As String, ByVal user As Users.User)
            ' Changes only the descriptor part. The record that gets stamped is the one the
            ' descriptor's own SecureData points to.
            Dim obj As SecureData = CType(Me.List(index), CustomFieldSecure).Descriptor
            obj.ModifyData(user, descriptor)
            If Not obj.Record Is Nothing Then
                If TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (obj.Record) Is ListItem.Identity Then
                    CType(obj.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            obj = Nothing
        End Sub
        Public Sub SetCustomFieldDescriptor(ByVal index As Integer, ByVal descriptor As String, ByVal cache As Marshal.Security.RecordKeyIVCache)
            Dim obj As SecureData = CType(Me.List(index), CustomFieldSecure).Descriptor
            obj.ModifyData(cache, descriptor)
            If Not obj.Record Is Nothing Then
                If TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (obj.Record) Is ListItem.Identity Then
                    CType(obj.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            obj = Nothing
        End Sub
        ''' <summary>
        ''' Sets the value for the Custom Field at the specified index.
        ''' </summary>
        ''' <param name="index">The index of the Custom Field for which to change the value.</param>
        ''' <param name="value">The new Custom Field value.</param>
        Public Sub SetCustomFieldValue(ByVal index As Integer, ByVal value As String, ByVal user As Users.User)
            ' Value counterpart of SetCustomFieldDescriptor. The record is taken from the value's
            ' own SecureData, which Add binds to the same record as the descriptor.
            Dim obj As SecureData = CType(Me.List(index), CustomFieldSecure).Value
            obj.ModifyData(user, value)
            If Not obj.Record Is Nothing Then
                If TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (obj.Record) Is ListItem.Identity Then
                    CType(obj.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            obj = Nothing
        End Sub
        Public Sub SetCustomFieldValue(ByVal index As Integer, ByVal value As String, ByVal cache As Marshal.Security.RecordKeyIVCache)
            Dim obj As SecureData = CType(Me.List(index), CustomFieldSecure).Value
            obj.ModifyData(cache, value)
            If Not obj.Record Is Nothing Then
                If TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                ElseIf TypeOf (obj.Record) Is ListItem.Identity Then
                    CType(obj.Record, ListItem.Identity).DateLastModified = DateTime.Now.ToFileTime
                End If
            End If
            obj = Nothing
        End Sub
    End Class
#End Region

End Namespace
