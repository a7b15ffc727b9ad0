' Searches the records of every vault file in File.Files and returns those that match.
' InstantSearch does a quick, case-insensitive word-prefix match on record descriptions only.
' Search also filters by record type, can look through every decrypted field, can match case or
' whole words, and can filter by a created or modified date. Both searches walk each file's group
' tree recursively and collect matching records into one list, which becomes m_SearchResults.
' SearchAsync bundles its arguments into a SearchParams and runs Search on a background thread,
' which raises SearchProgressChanged and SearchCompleted; SearchAsyncCancel stops that thread.
Imports Zalnezo.List
Imports Zalnezo.List.ListItem
Imports Zalnezo.Marshal.Security

Namespace Search
    ''' <summary>
    ''' Holds the state of at most one search at a time: the in-progress flag, the last result array
    ''' and the background thread. Search and SearchAsync both lock on Users.CurrentUser, so a full
    ''' search and the start of an async search cannot overlap.
    ''' </summary>
    Public Class SearchProvider

#Region "Structures"

        ''' <summary>
        ''' Carries the eight Search arguments as one boxed value, because Thread.Start passes a
        ''' single Object to Search(Object), which unpacks it again.
        ''' </summary>
        Public Structure SearchParams

            Public Query As String
            Public RecordType As RecordType
            Public SearchAllFields As Boolean
            Public DateType As DateType
            Public DateComparison As DateComparison
            Public DateRef As DateTime
            Public MatchCase As Boolean
            Public MatchWholeWord As Boolean

            Public Sub New(ByVal query As String, _
                           ByVal recordType As RecordType, _
                           ByVal searchAllFields As Boolean, _
                           ByVal dateType As DateType, _
                           ByVal dateComparison As DateComparison, _
                           ByVal dateRef As DateTime, _
                           ByVal matchCase As Boolean, _
                           ByVal matchWholeWord As Boolean)
                Me.Query = query
                Me.RecordType = recordType
                Me.SearchAllFields = searchAllFields
                Me.DateType = dateType
                Me.DateComparison = dateComparison
                Me.DateRef = dateRef
                Me.MatchCase = matchCase
                Me.MatchWholeWord = matchWholeWord
            End Sub

        End Structure

#End Region

#Region "Private constants"

        ''' <summary>
        ''' A match counts as a whole word only when it is bounded by the string's ends or by one of
        ''' these characters; any other punctuation, such as a period or slash, counts as part of
        ''' the word.
        ''' </summary>
        Private Shared ReadOnly WordSeparatorChars As Char() = {" "c, "-"c, ","c}

#End Region

#Region "Private variables"

        ''' <summary>
        ''' Set True before a search starts and reset on success, failure or abort; SearchAsync
        ''' reads it to refuse a second concurrent search.
        ''' </summary>
        Private m_SearchInProgress As Boolean
        ''' <summary>
        ''' Nothing after Clear, throughout a running Search, and after a failed or aborted one;
        ''' otherwise it is the array from the last completed search.
        ''' </summary>
        Private m_SearchResults As Record()

#End Region

#Region "Properties"

        Public ReadOnly Property SearchInProgress() As Boolean
            Get
                Return Me.m_SearchInProgress
            End Get
        End Property

        Public ReadOnly Property SearchResults() As Record()
            Get
                Return Me.m_SearchResults
            End Get
        End Property

#End Region

#Region "Public methods"

        ''' <summary>
        ''' Drops the previous results so that SearchResults reads Nothing until the next search
        ''' finishes.
        ''' </summary>
        Public Sub [Clear]()
            m_SearchResults = Nothing
        End Sub

        ''' <summary>
        ''' Runs synchronously on the caller's thread without the lock, the in-progress flag or any
        ''' events, and replaces SearchResults with its own result.
        ''' </summary>
        Public Function InstantSearch(ByVal query As String) As Record()
            [Clear]()
            Dim results As New Generic.List(Of Record)
            For Each fileItem As File.VaultFile In File.Files
                InstantSearchIterateChildren(query, fileItem.Items, results)
            Next
            Me.m_SearchResults = results.ToArray
            Return Me.m_SearchResults
        End Function

        ''' <summary>
        ''' Recurses into nested groups depth-first, so results keep tree order; results is a shared
        ''' list that every level appends to.
        ''' </summary>
        Private Sub InstantSearchIterateChildren(ByVal query As String, _
                                                 ByVal groupParent As Group, _
                                                 ByRef results As Generic.List(Of Record))
            For Each item As ListItem In groupParent.Items
                If TypeOf item Is Record Then
                    Dim record As Record = CType(item, Record)
                    ' Records for which the default property indexed by the current user is False
                    ' are skipped entirely.
                    If record(Users.CurrentUser) Then
                        Dim tmp As String = String.Empty
                        ' Only Password and Identity descriptions are searched; any other Record
                        ' type leaves tmp empty and is never matched.
                        If TypeOf record Is Password Then
                            tmp = CType(record, Password).DescriptionCached(Users.CurrentUser)
                        ElseIf TypeOf record Is Identity Then
                            tmp = CType(record, Identity).DescriptionCached(Users.CurrentUser)
                        End If
                        If Not String.IsNullOrEmpty(tmp) Then
                            Dim index As Integer = 0
                            ' Finds a match at the start of the description or just after a
                            ' separator. Example: query "ma" in "Gmail" is found at 1, 'G' is not
                            ' a separator, so the search resumes at 2, finds nothing and gets -1;
                            ' in "Home mail" it is found at 5 after a space, so the record is
                            ' added.
                            Do
                                ' Always ignores case under the current culture; there is no
                                ' whole-word check on the end of the match, so a prefix of a word
                                ' is enough.
                                index = tmp.IndexOf(query, index, StringComparison.CurrentCultureIgnoreCase)
                                If index = -1 Then Exit Do
                                If index = 0 Then
                                    ' Match at beginning
                                    results.Add(item)
                                    ' Stops after the first hit so that a record is added at most
                                    ' once.
                                    Exit Do
                                ElseIf index > 0 Then
                                    ' Match at index > 0: make sure preceding character is a word separator
                                    If WordSeparatorChars.Contains(tmp(index - 1)) Then
                                        ' Success
                                        results.Add(item)
                                        Exit Do
                                    Else
                                        ' Failed: continue [Do] to search for next substring location
                                        index += 1
                                    End If
                                End If
                            Loop While index < tmp.Length
                        End If
                    End If
                ElseIf TypeOf item Is Group Then
                    ' Nested groups are searched with the same query and list, so matches from
                    ' every depth end up in one flat result.
                    InstantSearchIterateChildren(query, CType(item, Group), results)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Runs synchronously on whatever thread calls it. The result array is both returned and
        ''' stored in SearchResults. It returns Nothing on abort or error, and in those cases
        ''' SearchCompleted reports the cancellation or the exception instead of throwing it.
        ''' </summary>
        Public Function Search(ByVal query As String, _
                                   ByVal recordType As RecordType, _
                                   ByVal searchAllFields As Boolean, _
                                   ByVal dateType As DateType, _
                                   ByVal dateComparison As DateComparison, _
                                   ByVal dateRef As DateTime, _
                                   ByVal matchCase As Boolean, _
                                   ByVal matchWholeWord As Boolean) As Record()
            ' Takes the same lock as SearchAsync, so a thread started by SearchAsync waits here
            ' until SearchAsync has released the lock.
            SyncLock Users.CurrentUser
                Me.m_SearchInProgress = True
                Try
                    ' Clearing first means any exit through the Catch blocks leaves SearchResults
                    ' as Nothing, not as stale results.
                    [Clear]()
                    Dim results As New Generic.List(Of Record)
                    ' Counting the accessible records up front gives the denominator for progress
                    ' reporting before any record is examined.
                    Dim cRecordsTotal As Integer = 0
                    For Each fileItem As File.VaultFile In File.Files
                        cRecordsTotal += fileItem.CountUserRecordAccess(Users.CurrentUser)
                    Next
                    ' Passed ByRef through every recursion level so that the progress counter
                    ' keeps rising across all files and groups.
                    Dim cRecordsProcessed As Integer = 0
                    For Each fileItem As File.VaultFile In File.Files
                        SearchIterateChildren(query, recordType, searchAllFields, dateType,
                                              dateComparison, dateRef, matchCase, matchWholeWord,
                                              fileItem.Items, cRecordsTotal, cRecordsProcessed, results)
                    Next
                    ' The flag is cleared before SearchCompleted is raised, so a handler may start
                    ' a new search.
                    Me.m_SearchResults = results.ToArray()
                    Me.m_SearchInProgress = False
                    OnSearchCompleted()
                    Return Me.m_SearchResults
                Catch ex As Threading.ThreadAbortException
                    ' Reached when SearchAsyncCancel aborts the thread; the completion event
                    ' reports Cancelled = True with no error.
                    Me.m_SearchInProgress = False
                    OnSearchCompleted(True)
                    Return Nothing
                Catch ex As Exception
                    ' Other failures, including the wrapped ones from SearchIterateChildren, go to
                    ' handlers as the Error of the completion event rather than being rethrown.
                    Me.m_SearchInProgress = False
                    OnSearchCompleted(ex)
                    Return Nothing
                End Try
            End SyncLock
        End Function

        ''' <summary>
        ''' Matches the single-Object signature that Thread needs, so SearchAsync can start it with
        ''' a boxed SearchParams.
        ''' </summary>
        Public Function Search(ByVal [params] As Object) As Record()
            If TypeOf [params] Is SearchParams Then
                Dim searchParams As SearchParams = CType([params], SearchParams)
                Return Search(searchParams.Query, _
                              searchParams.RecordType, _
                              searchParams.SearchAllFields, _
                              searchParams.DateType, _
                              searchParams.DateComparison, _
                              searchParams.DateRef, _
                              searchParams.MatchCase, _
                              searchParams.MatchWholeWord)
            Else
                ' Anything other than a SearchParams returns Nothing without touching any state or
                ' raising any event.
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Does the full matching for one group and recurses into subgroups. For each accessible
        ''' record it gathers field text, tests it against the query, applies the date filter, adds
        ''' the record if it passes, and then reports progress.
        ''' </summary>
        Private Sub SearchIterateChildren(ByVal query As String, _
                                          ByVal recordType As RecordType, _
                                          ByVal searchAllFields As Boolean, _
                                          ByVal dateType As DateType, _
                                          ByVal dateComparison As DateComparison, _
                                          ByVal dateRef As DateTime, _
                                          ByVal matchCase As Boolean, _
                                          ByVal matchWholeWord As Boolean, _
                                          ByVal groupParent As Group, _
                                          ByVal cRecordsTotal As Integer, _
                                          ByRef cRecordsProcessed As Integer, _
                                          ByRef results As Generic.List(Of Record))
            ' The catches wrap the whole loop, so a failure on one record ends the walk of this
            ' group and propagates upward.
            Try
                For Each item As ListItem In groupParent.Items
#Region "Record matching"
                    If TypeOf item Is Record Then
                        Dim record As Record = CType(item, Record)
                        ' Only records that pass this check are examined and counted toward
                        ' progress.
                        If record(Users.CurrentUser) Then
                            ' Holds the plain-text strings to search for this record. It stays
                            ' empty when the query is empty or the record type is filtered out,
                            ' and an empty list means no text match.
                            Dim data As New Generic.List(Of String)
                            Dim found As Boolean = False
#Region "Data gathering"
                            ' The record type filter is applied while gathering data, so a
                            ' filtered-out type contributes no strings and cannot match a
                            ' non-empty query.
                            If TypeOf record Is Password Then
                                If recordType.Type = RecordType.RecordTypes.All OrElse _
                                   recordType.Type = RecordType.RecordTypes.PasswordOnly Then
                                    ' With an empty query there is nothing to look for, so no
                                    ' fields are decrypted; the empty-query region below decides
                                    ' the match instead.
                                    If Not String.IsNullOrEmpty(query) Then
                                        ' Query not empty - gather data
                                        Dim pRecord As Password = CType(record, Password)
                                        data.Add(pRecord.DescriptionCached(Users.CurrentUser))
                                        ' Without searchAllFields only the cached description is
                                        ' searched; with it, every non-empty field of the record
                                        ' is added as a separate string.
                                        If searchAllFields Then
                                            With pRecord
                                                ' Passes one cache to every field accessor for this
                                                ' record and disposes it in Finally even if a field
                                                ' read throws.
                                                Dim cache As New RecordKeyIVCache(pRecord, Users.CurrentUser)
                                                Try
                                                    Dim tmpField As String
                                                    tmpField = .Username(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Email(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Password(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    For Each url As String In .Urls.GetAllUrls(cache)
                                                        If Not String.IsNullOrEmpty(url) Then data.Add(url)
                                                    Next
                                                    ' A custom field is searched only when both its
                                                    ' descriptor and its value are non-empty, and then
                                                    ' both are added as separate strings.
                                                    For Each cf As CustomField In .CustomFields.GetAllCustomFields(cache)
                                                        If Not String.IsNullOrEmpty(cf.Descriptor) AndAlso Not String.IsNullOrEmpty(cf.Value) Then
                                                            data.Add(cf.Descriptor)
                                                            data.Add(cf.Value)
                                                        End If
                                                    Next
                                                    tmpField = .Comments(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                Finally
                                                    ' Runs even when a field accessor throws, before the
                                                    ' exception leaves this method.
                                                    cache.Dispose()
                                                End Try
                                            End With
                                        End If
                                    End If
                                End If
                            ElseIf TypeOf record Is Identity Then
                                If recordType.Type = RecordType.RecordTypes.All OrElse _
                                   recordType.Type = RecordType.RecordTypes.IdentityOnly Then
                                    If Not String.IsNullOrEmpty(query) Then
                                        ' Query not empty - gather data
                                        Dim iRecord As Identity = CType(record, Identity)
                                        data.Add(iRecord.DescriptionCached(Users.CurrentUser))
                                        If searchAllFields Then
                                            With iRecord
                                                ' Same pattern as for passwords: one cache serves
                                                ' every Identity field, and only non-empty values
                                                ' are added.
                                                Dim cache As New RecordKeyIVCache(iRecord, Users.CurrentUser)
                                                Try
                                                    Dim tmpField As String
                                                    tmpField = .NameTitle(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .NameFirst(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .NameMiddle(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .NameLast(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .NameSuffix(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .CompanyName(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TaxId(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Gender(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TelephoneHome(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TelephoneWork(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TelephoneMobile(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TelephoneFax(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .TelephonePager(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Email1(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Email2(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Email3(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailing1(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailing2(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailingCity(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailingState(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailingPostal(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressMailingCountry(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBilling1(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBilling2(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBillingCity(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBillingState(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBillingPostal(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .AddressBillingCountry(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom1Descriptor(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom1(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom2Descriptor(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom2(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom3Descriptor(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom3(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom4Descriptor(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Custom4(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                    tmpField = .Comments(cache)
                                                    If Not String.IsNullOrEmpty(tmpField) Then data.Add(tmpField)
                                                Finally
                                                    cache.Dispose()
                                                End Try
                                            End With
                                        End If
                                    End If
                                End If
                            End If
#End Region
#Region "Empty query match"
                            ' An empty query matches every Password or Identity allowed by the
                            ' type filter, so the date filter alone decides. Example: an empty
                            ' query with LessThan lists every allowed record dated before the
                            ' reference day.
                            If String.IsNullOrEmpty(query) Then
                                If TypeOf record Is Password Then
                                    If recordType.Type = RecordType.RecordTypes.All OrElse _
                                       recordType.Type = RecordType.RecordTypes.PasswordOnly Then
                                        ' Sufficient match
                                        found = True
                                    End If
                                ElseIf TypeOf record Is Identity Then
                                    If recordType.Type = RecordType.RecordTypes.All OrElse _
                                       recordType.Type = RecordType.RecordTypes.IdentityOnly Then
                                        ' Sufficient match
                                        found = True
                                    End If
                                End If
#End Region
#Region "Query-data matching"
                            Else
                                ' Each gathered string is tried in turn, and the first string that
                                ' matches ends the loop for this record.
                                For Each s As String In data
                                    Dim index As Integer = 0
                                    ' Repeats IndexOf from index + 1 after each rejected hit.
                                    ' Example: whole-word query "red" in "tired red" is first
                                    ' found at 2, where the preceding 'i' fails; the next search
                                    ' from 3 finds 6, which ends the string and follows a space,
                                    ' so found becomes True.
                                    Do
                                        ' matchCase decides between ordinal-by-culture exact case
                                        ' and the culture's case-insensitive comparison; both use
                                        ' the current culture's rules.
                                        If matchCase Then
                                            index = s.IndexOf(query, index, StringComparison.CurrentCulture)
                                        Else
                                            index = s.IndexOf(query, index, StringComparison.CurrentCultureIgnoreCase)
                                        End If
                                        ' -1 means no further occurrence in this string, so the
                                        ' next gathered string is tried.
                                        If index = -1 Then Exit Do
                                        If index > -1 Then
                                            ' Match found - evaluate whether it matches whole words?
                                            If matchWholeWord Then
                                                ' Match as whole word(s)
                                                If index = 0 Then
                                                    ' String found at beginning of data string
                                                    If s.Length = query.Length Then
                                                        ' Data string = query - match
                                                        found = True
                                                    Else
                                                        ' Data string contains query - check for word break by
                                                        ' checking the immediately-succeeding char
                                                        If WordSeparatorChars.Contains(s(query.Length)) Then
                                                            ' Match as whole word
                                                            found = True
                                                        End If
                                                    End If
                                                Else
                                                    ' String found in the middle of data string
                                                    If index + query.Length = s.Length Then
                                                        ' String found at the end of data string
                                                        ' check for word break by checking the preceding char
                                                        If WordSeparatorChars.Contains(s(index - 1)) Then
                                                            ' Match as whole word
                                                            found = True
                                                        End If
                                                    Else
                                                        ' String found in the middle of data string
                                                        ' check for word break by checking the preceding char
                                                        ' and the succeeding char
                                                        If WordSeparatorChars.Contains(s(index - 1)) AndAlso _
                                                           WordSeparatorChars.Contains(s(index + query.Length)) Then
                                                            ' Match as whole word
                                                            found = True
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Doesn't need to match whole words
                                                found = True
                                            End If
                                        End If
                                        ' Stops at the first hit that passes the whole-word rule;
                                        ' later occurrences in the same string are not needed.
                                        If found = True Then
                                            Exit Do
                                        End If
                                        ' Steps past the rejected hit so that IndexOf cannot
                                        ' return the same position again.
                                        index += 1
                                    Loop While index < s.Length
                                    If found = True Then
                                        Exit For
                                    End If
                                Next
#End Region
                            End If
#Region "Date filtering"
                            ' A record that matched the text is kept only if it also passes the
                            ' date condition; Any skips the check entirely.
                            If found = True Then
                                ' Data matches the query - check for date condition criteria
                                If dateComparison.Type <> DateComparison.DateComparisons.Any Then
                                    ' Only perform date filtering if compare by something other than "Any" was selected
                                    found = False
                                    ' Always assigned here, because found can only be True for a
                                    ' Password or Identity, and DateTypes has just two values.
                                    Dim recDate As DateTime
                                    If TypeOf record Is Password Then
                                        Select Case dateType.Type
                                            Case DateType.DateTypes.Created
                                                ' The stored value is read as a Windows file time
                                                ' and converted to local time.
                                                recDate = DateTime.FromFileTime(CType(record, Password).DateCreated)
                                            Case DateType.DateTypes.Modified
                                                recDate = DateTime.FromFileTime(CType(record, Password).DateLastModified)
                                        End Select
                                    ElseIf TypeOf record Is Identity Then
                                        Select Case dateType.Type
                                            Case DateType.DateTypes.Created
                                                recDate = DateTime.FromFileTime(CType(record, Identity).DateCreated)
                                            Case DateType.DateTypes.Modified
                                                recDate = DateTime.FromFileTime(CType(record, Identity).DateLastModified)
                                        End Select
                                    End If
                                    ' Only the calendar day is compared, because .Date drops the
                                    ' time of day. A record changed in the afternoon equals a
                                    ' reference taken that morning, and LessThan means strictly an
                                    ' earlier day.
                                    Select Case dateComparison.Type
                                        Case DateComparison.DateComparisons.Equals
                                            If recDate.Date.Equals(dateRef.Date) Then
                                                found = True
                                            End If
                                        Case DateComparison.DateComparisons.LessThan
                                            If recDate.Date.CompareTo(dateRef.Date) < 0 Then
                                                found = True
                                            End If
                                        Case DateComparison.DateComparisons.GreaterThan
                                            If recDate.Date.CompareTo(dateRef.Date) > 0 Then
                                                found = True
                                            End If
                                    End Select
                                End If
                            End If
#End Region
                            ' Add to results if all criteria were met
                            If found = True Then results.Add(item)
#Region "OnSearchProgressChanged event"
                            ' Counts every record that passed the access check, whether it matched
                            ' or not, so that progress keeps pace with cRecordsTotal.
                            cRecordsProcessed += 1
                            ' Both operands are Integers, but / gives a Double, so 3 of 12 records
                            ' reports 0.25.
                            OnSearchProgressChanged(cRecordsProcessed / cRecordsTotal)
#End Region
                        End If
                    ElseIf TypeOf item Is Group Then
                        ' Passes cRecordsProcessed and results ByRef down, so the subgroup's
                        ' counts and matches are added to the caller's.
                        SearchIterateChildren(query, recordType, searchAllFields, dateType, dateComparison, dateRef, _
                                              matchCase, matchWholeWord, CType(item, Group), _
                                              cRecordsTotal, cRecordsProcessed, results)
                    End If
#End Region
                Next
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                ' Wraps with the same message and the original as InnerException; each recursion
                ' level it passes through wraps it again. A ThreadAbortException, caught just
                ' above, is re-raised by the runtime at the end of that catch block, so it still
                ' reaches Search.
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

#End Region

#Region "Public events"

        ''' <summary>
        ''' Raised once per Search call, with Cancelled True on abort, Error set on failure, and
        ''' neither on success. It runs on the thread that ran Search, which is the background
        ''' thread for SearchAsync.
        ''' </summary>
        Public Event SearchCompleted(ByVal sender As Object, _
                                     ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        ''' <summary>
        ''' Used both for normal completion (cancelled False) and for abort (cancelled True), with
        ''' no error and no user state.
        ''' </summary>
        Protected Sub OnSearchCompleted(Optional ByVal cancelled As Boolean = False)
            RaiseEvent SearchCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(Nothing, cancelled, Nothing))
        End Sub

        ''' <summary>
        ''' Reports a failed search; Cancelled is always False here.
        ''' </summary>
        Protected Sub OnSearchCompleted(ByVal ex As Exception)
            RaiseEvent SearchCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(ex, False, Nothing))
        End Sub

        ''' <summary>
        ''' Carries the fraction of records processed, from just above 0 up to 1 when cRecordsTotal
        ''' matches the number of records visited.
        ''' </summary>
        Public Event SearchProgressChanged(ByVal progress As Double)

        Protected Sub OnSearchProgressChanged(ByVal progress As Double)
            RaiseEvent SearchProgressChanged(progress)
        End Sub

#End Region

#Region "Asynchronous search support"

        ''' <summary>
        ''' The most recent background search thread; it is kept so that SearchAsyncCancel can abort
        ''' it.
        ''' </summary>
        Private SearchThread As System.Threading.Thread

        ''' <summary>
        ''' Starts Search on a new background thread and returns at once. Results arrive through
        ''' SearchResults and the SearchCompleted event, not as a return value.
        ''' </summary>
        Public Sub SearchAsync(ByVal query As String, _
                               ByVal recordType As RecordType, _
                               ByVal searchAllFields As Boolean, _
                               ByVal dateType As DateType, _
                               ByVal dateComparison As DateComparison, _
                               ByVal dateRef As DateTime, _
                               ByVal matchCase As Boolean, _
                               ByVal matchWholeWord As Boolean)
            ' Holding this lock while starting the thread makes the new thread's Search block
            ' until this method returns.
            SyncLock Users.CurrentUser
                ' Refuses to start a second search while one is running, with a localized message
                ' from the frmFind string resources.
                If Me.SearchInProgress Then
                    Dim rm As New Resources.ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
                    Throw New InvalidOperationException(rm.GetString("SearchInProgressMessage"))
                End If
                Try
                    ' Set before the thread starts so that a second call arriving straight after
                    ' sees a search in progress.
                    Me.m_SearchInProgress = True
                    Dim searchParams As New SearchParams(query, recordType, searchAllFields, _
                                                         dateType, dateComparison, dateRef, _
                                                         matchCase, matchWholeWord)
                    ' Binds to the Search(Object) overload, whose return value is discarded when
                    ' it runs as the thread's entry point.
                    SearchThread = New System.Threading.Thread(AddressOf Search)
                    With SearchThread
                        ' A background thread does not keep the process alive if the application
                        ' exits during a search.
                        .IsBackground = True
                        .Name = "SearchThread"
                        ' The SearchParams structure is boxed into the single Object argument,
                        ' which Search(Object) checks with TypeOf.
                        .Start(searchParams)
                    End With
                Catch ex As Exception
                    ' If the thread could not be created or started, the flag is reset so that
                    ' later searches are not blocked, and the error is rethrown wrapped.
                    Me.m_SearchInProgress = False
                    Throw New Exception(ex.Message, ex)
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Does nothing if no thread was ever created, or if it has not started or has already
        ''' stopped; otherwise it aborts the thread.
        ''' </summary>
        Public Sub SearchAsyncCancel()
            ' The bitmask test is zero only when neither the Unstarted nor the Stopped flag is set
            ' in ThreadState.
            If Not SearchThread Is Nothing AndAlso _
               (SearchThread.ThreadState And (Threading.ThreadState.Unstarted Or Threading.ThreadState.Stopped)) = 0 Then
                ' The abort surfaces in Search as a ThreadAbortException, which raises
                ' SearchCompleted with Cancelled True.
                SearchThread.Abort()
            End If
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Wraps a RecordTypes value so that it carries a localized display string; Search reads only
    ''' its Type.
    ''' </summary>
    Public Class RecordType

        Public Enum RecordTypes
            All
            PasswordOnly
            IdentityOnly
        End Enum

#Region "Properties"

        Public ReadOnly Property Type() As RecordTypes
            Get
                Return Me.m_Type
            End Get
        End Property

#End Region

        Private m_Type As RecordTypes

        ''' <summary>
        ''' Loads display text from the frmFind.Strings resource on every call, keyed by the enum
        ''' value.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim rm As New Resources.ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
            Select Case Me.Type
                Case RecordTypes.All : Return rm.GetString("RecordTypeAll")
                Case RecordTypes.PasswordOnly : Return rm.GetString("RecordTypePasswordOnly")
                Case RecordTypes.IdentityOnly : Return rm.GetString("RecordTypeIdentityOnly")
                ' Only reachable for a value outside the enum, such as one produced by casting an
                ' integer.
                Case Else : Return String.Empty
            End Select
        End Function

        Public Sub New(ByVal type As RecordTypes)
            Me.m_Type = type
        End Sub

    End Class

    ''' <summary>
    ''' Chooses whether the date filter uses a record's creation time or its last-modified time, and
    ''' gives a localized ToString like RecordType.
    ''' </summary>
    Public Class DateType

        Public Enum DateTypes
            Created
            Modified
        End Enum

#Region "Properties"

        Public ReadOnly Property Type() As DateTypes
            Get
                Return Me.m_Type
            End Get
        End Property

#End Region

        Private m_Type As DateTypes

        Public Overrides Function ToString() As String
            Dim rm As New Resources.ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
            Select Case Me.Type
                Case DateTypes.Created : Return rm.GetString("DateTypeCreated")
                Case DateTypes.Modified : Return rm.GetString("DateTypeModified")
                Case Else : Return String.Empty
            End Select
        End Function

        Public Sub New(ByVal type As DateTypes)
            Me.m_Type = type
        End Sub

    End Class

    ''' <summary>
    ''' Chooses how the record's calendar day is compared with the reference day, and gives a
    ''' localized ToString like the other wrappers.
    ''' </summary>
    Public Class DateComparison

        Public Enum DateComparisons
            ''' <summary>
            ''' Any turns date filtering off entirely, so dateType and dateRef are ignored.
            ''' </summary>
            Any
            Equals
            LessThan
            GreaterThan
        End Enum

#Region "Properties"

        Public ReadOnly Property Type() As DateComparisons
            Get
                Return Me.m_Type
            End Get
        End Property

#End Region

        Private m_Type As DateComparisons

        Public Overrides Function ToString() As String
            Dim rm As New Resources.ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
            Select Case Me.Type
                Case DateComparisons.Any : Return rm.GetString("DateComparisonAny")
                Case DateComparisons.Equals : Return rm.GetString("DateComparisonEquals")
                Case DateComparisons.LessThan : Return rm.GetString("DateComparisonLessThan")
                Case DateComparisons.GreaterThan : Return rm.GetString("DateComparisonGreaterThan")
                Case Else : Return String.Empty
            End Select
        End Function

        Public Sub New(ByVal type As DateComparisons)
            Me.m_Type = type
        End Sub

    End Class

End Namespace
