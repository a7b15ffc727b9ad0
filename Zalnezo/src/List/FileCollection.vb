' Keeps embedded files as SecureData keyed by file name. Add reads a file from disk into memory,
' picks a name not already used, stores the bytes and can stamp the Password's DateLastModified.
' Save writes the plain bytes back to a path, and Remove disposes the entry and can stamp the
' date. Each of these checks the user's access first and throws AccessDeniedException when it is
' refused.
Imports Zalnezo.Marshal
Imports System.Collections
Imports System.IO

Namespace List


#Region " FileCollection "
    Public Class FileCollection
        Inherits DictionaryBase
        ''' <summary>
        ''' DictionaryBase keeps a Hashtable with the default comparer, so lookups here need the
        ''' exact case, while Add's duplicate check ignores case.
        ''' </summary>
        Default Public Property Item(ByVal key As String) As Marshal.SecureData
            Get
                Return CType(Dictionary(key), SecureData)
            End Get
            Set(ByVal Value As Marshal.SecureData)
                Dictionary(key) = Value
            End Set
        End Property
        Public ReadOnly Property Keys() As ICollection
            Get
                Return Dictionary.Keys
            End Get
        End Property
        Public Function Contains(ByVal key As String) As Boolean
            Return Dictionary.Contains(key)
        End Function
        ''' <summary>
        ''' Saves an embedded file to a disk location specified by the user.
        ''' </summary>
        Public Sub Save(ByRef user As Users.User, ByVal key As String, ByVal path As String)
            If Not CType(Dictionary(key), SecureData).Record(user) Then Throw New AccessDeniedException

            Dim fs As FileStream = Nothing
			Dim s() As Byte = Nothing
			Try
				s = CType(Dictionary(key), SecureData).UnsecureToByteArray(user)
				' FileMode.Create replaces any existing file at path. The stream is closed in
				' Finally whether the write succeeds or fails.
				fs = New FileStream(path, FileMode.Create)
				fs.Write(s, 0, s.Length)
			Catch ex As Exception
				' Any failure is thrown again as a plain Exception that carries only the original
				' message.
				Throw New Exception(ex.Message)
			Finally
				If Not s Is Nothing Then
					Array.Clear(s, 0, s.Length)
					s = Nothing
				End If
				If Not fs Is Nothing Then _
					fs.Close()
			End Try
		End Sub
        Public Sub Add(ByVal key As String, ByVal value As Marshal.SecureData)
			Dictionary.Add(key, value)
		End Sub
        ''' <summary>
        ''' Adds a file to the file collection, encrypting the contents of the file with the record's key and initialization vector.
        ''' </summary>
        Public Function Add(ByRef user As Users.User, ByRef password As ListItem.Password, ByVal path As String, Optional ByVal updateDateModification As Boolean = True) As String
            If Not password.Item(user) Then Throw New AccessDeniedException

			Dim s() As Byte = Nothing
			Dim fileName As String
            Dim iFile As Integer = 0, iCopyNum As Integer = 0
            Dim entry As DictionaryEntry
            Dim isDuplicate As Boolean

			Dim fs As FileStream = Nothing
			Try
				fs = New FileStream(path, FileMode.Open)
                ' Sizes the buffer to the whole file. A zero-length file gives an empty array, and
                ' the read loop below ends at once.
                ReDim s(fs.Length - 1)

                Do
                    ' Read may return fewer bytes than asked for, so it repeats until the offset
                    ' reaches the file length.
                    iFile += fs.Read(s, iFile, CInt(fs.Length) - iFile)
                Loop While iFile <> fs.Length

                ' Example: when report.txt is already stored in any letter case, the next names
                ' tried are "report - 1.txt", then "report - 2.txt", and so on until no key
                ' matches under the invariant culture, ignoring case.
                Do
                    If iCopyNum = 0 Then
                        fileName = System.IO.Path.GetFileName(path)
                    Else
                        fileName = System.IO.Path.GetFileNameWithoutExtension(path) & " - " & iCopyNum.ToString & System.IO.Path.GetExtension(path)
                    End If

                    isDuplicate = False
                    For Each entry In Dictionary
                        If String.Compare(CType(entry.Key, String), fileName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                            isDuplicate = True
                            Exit For
                        End If
                    Next
                    iCopyNum += 1
                Loop While isDuplicate

                Dictionary.Add(fileName, New SecureData(user, password, s))
                If updateDateModification Then password.DateLastModified = Date.Now.ToFileTime
                Return fileName

            Catch ex As Exception
				Throw New Exception(ex.Message)
			Finally
				If Not fs Is Nothing Then fs.Close()
				' The local plain copy is zeroed whether the add succeeded or failed.
				If Not s Is Nothing Then
					Array.Clear(s, 0, s.Length)
					s = Nothing
				End If
			End Try
		End Function

		Public Sub Remove(ByRef user As Users.User, ByVal key As String, Optional ByVal updateDateModification As Boolean = True)
			' The record is captured before the entry is removed, so its date can still be stamped
			' afterwards.
			Dim record As ListItem.Password = CType(CType(Dictionary(key), SecureData).Record, ListItem.Password)
			If Not CType(Dictionary(key), SecureData).Record(user) Then Throw New AccessDeniedException
			CType(Dictionary(key), SecureData).Dispose()
			Dictionary.Remove(key)
            If updateDateModification Then record.DateLastModified = DateTime.Now.ToFileTime
        End Sub
    End Class
#End Region


End Namespace
