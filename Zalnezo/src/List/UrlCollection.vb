' Stores a record's URLs as SecureData in the base list, with a domain hash for each in the
' parallel UrlDomainHashes list. Index i of one list belongs with index i of the other, and every
' add, remove and clear changes both. Hashes come from GetUrlDomainHash on the plain URL, so they
' can be read without a user or cache. Adding or changing a URL stamps DateLastModified only when
' the record is a Password.
Imports Zalnezo.Marshal
Imports System.Collections
Imports System.Collections.Generic

Namespace List

#Region " UrlCollection "
	Public Class UrlCollection
		Inherits CollectionBase

        ''' <summary>
        ''' Must keep the same length and order as the base list.
        ''' </summary>
        Private UrlDomainHashes As New List(Of String)
        Default Public Property Item(ByVal index As Integer, ByVal user As Users.User) As String
            Get
                Return CType(Me.List(index), SecureData).UnsecureToString(user)
            End Get
            Set(ByVal Value As String)
                ' The stored SecureData is changed in place, then the hash at the same index is
                ' recomputed from the new plain value.
                Dim obj As SecureData = CType(Me.List(index), SecureData)
                obj.ModifyData(user, Value)

                If Not obj.Record Is Nothing AndAlso TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                End If
                obj = Nothing

                UrlDomainHashes.Item(index) = AutoComplete.SmartAutoComplete.GlobalPassword.GetUrlDomainHash(Value)
            End Set
        End Property
        Default Public Property Item(ByVal index As Integer, ByVal cache As Marshal.Security.RecordKeyIVCache) As String
            Get
                Return CType(Me.List(index), SecureData).UnsecureToString(cache)
            End Get
            Set(ByVal Value As String)
                Dim obj As SecureData = CType(Me.List(index), SecureData)
                obj.ModifyData(cache, Value)

                If Not obj.Record Is Nothing AndAlso TypeOf (obj.Record) Is ListItem.Password Then
                    CType(obj.Record, ListItem.Password).DateLastModified = DateTime.Now.ToFileTime
                End If
                obj = Nothing

                UrlDomainHashes.Item(index) = AutoComplete.SmartAutoComplete.GlobalPassword.GetUrlDomainHash(Value)
            End Set
        End Property

        Public Function Add(ByVal url As String, ByVal user As Users.User, ByVal password As ListItem.Password) As Integer
            ' Assigning to the function name sets the result, the index the URL received. The hash
            ' is appended afterwards, so both lists grow by one together.
            Add = Me.List.Add(New SecureData(user, password, url))
            If Not password Is Nothing Then password.DateLastModified = Date.Now.ToFileTime

			UrlDomainHashes.Add(AutoComplete.SmartAutoComplete.GlobalPassword.GetUrlDomainHash(url))
        End Function
        Public Function Add(ByVal url As String, ByVal cache As Marshal.Security.RecordKeyIVCache, ByVal password As ListItem.Password) As Integer
            Add = Me.List.Add(New SecureData(cache, password, url))
            If Not password Is Nothing Then password.DateLastModified = Date.Now.ToFileTime

			UrlDomainHashes.Add(AutoComplete.SmartAutoComplete.GlobalPassword.GetUrlDomainHash(url))
		End Function

		''' <summary>
		''' Stores an already-encrypted URL as is. An empty hash is stored at the same index and no date is stamped.
		''' </summary>
		Public Function AddSecure(ByVal url As SecureData) As Integer
			AddSecure = Me.List.Add(url)
			UrlDomainHashes.Add(String.Empty)
		End Function
        ''' <summary>
        ''' Stores a precomputed hash as given, without computing or checking it, and stamps no
        ''' date.
        ''' </summary>
        Public Function AddSecure(ByVal url As SecureData, ByVal hash As String) As Integer
            AddSecure = Me.List.Add(url)
            UrlDomainHashes.Add(hash)
        End Function

        ''' <summary>
        ''' Each URL goes through Add, giving one entry and one hash per element, and the date is
        ''' stamped once per URL.
        ''' </summary>
        Public Sub AddRange(ByVal urls() As String, ByVal user As Users.User, ByVal password As ListItem.Password)
            Dim url As String
            For Each url In urls
                Add(url, user, password)
            Next
        End Sub
        Public Sub AddRange(ByVal urls() As String, ByVal cache As Marshal.Security.RecordKeyIVCache, ByVal password As ListItem.Password)
            Dim url As String
            For Each url In urls
                Add(url, cache, password)
            Next
        End Sub

        ''' <summary>
        ''' Disposes every SecureData before emptying both lists. Because of Shadows, this runs only
        ''' when called through a UrlCollection reference.
        ''' </summary>
        Public Shadows Sub Clear()
			Dim v As SecureData
			For Each v In Me.List
				v.Dispose()
			Next
			List.Clear()
			UrlDomainHashes.Clear()
		End Sub

        ''' <summary>
        ''' Entries added by AddSecure without a hash show up here as empty strings.
        ''' </summary>
        Public Function GetAllUrlDomainHashes() As String()
            Return UrlDomainHashes.ToArray
        End Function
        Public Function GetAllUrls(ByVal user As Users.User) As String()
            Dim result As New List(Of String)
            Dim v As SecureData
            For Each v In Me.List
                result.Add(v.UnsecureToString(user))
            Next
            Return result.ToArray
        End Function
        Public Function GetAllUrls(ByVal cache As Marshal.Security.RecordKeyIVCache) As String()
            Dim result As New List(Of String)
            Dim v As SecureData
            For Each v In Me.List
                result.Add(v.UnsecureToString(cache))
            Next
            Return result.ToArray
        End Function

        Public Function GetUrlSecure(ByVal index As Integer) As SecureData
            Return CType(Me.List(index), SecureData)
        End Function
        ''' <summary>
        ''' Later entries shift down by one in both lists together. A bad index throws from the base
        ''' list before the hashes are touched.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer)
            Me.List.RemoveAt(index)
            UrlDomainHashes.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' Lets a caller set a hash later, for example for an entry that AddSecure stored with an
        ''' empty string.
        ''' </summary>
        Public Property UrlDomainHash(ByVal index As Integer) As String
            Get
                Return UrlDomainHashes.Item(index)
            End Get
            Set(ByVal value As String)
                UrlDomainHashes.Item(index) = value
            End Set
        End Property
    End Class
#End Region

End Namespace
