Option Explicit On
Option Strict On

Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.IO

Imports SHDocVw

Namespace AutoComplete
    Partial Public Class SmartAutoComplete

        Partial Private Class FirefoxHTMLElement
            Implements IHTMLElement

            ''' <summary>
            ''' Starts at -1 and keeps that value until a caller assigns a custom field index
            ''' through the property below.
            ''' </summary>
            Private _CustomFieldIndex As Integer = -1

            ''' <summary>
            ''' Plain pass-through to m_ControlFunction, which the constructor sets to
            ''' ControlFunction.None, so a fresh element reports None until something assigns a
            ''' function.
            ''' </summary>
            Public Property ControlFunction As ControlFunction Implements IHTMLElement.ControlFunction
                Get
                    Return m_ControlFunction
                End Get
                Set(ByVal value As ControlFunction)
                    m_ControlFunction = value
                End Set
            End Property

            Public Property CustomFieldIndex As Integer Implements IHTMLElement.CustomFieldIndex
                Get
                    Return _CustomFieldIndex
                End Get
                Set(ByVal value As Integer)
                    _CustomFieldIndex = value
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets an index which uniquely identifies a given multi-part
            ''' group at this point in time.
            ''' </summary>
            Public Property MultiPartGroupId As Integer Implements IHTMLElement.MultiPartGroupId
                Get
                    ' Stored only on this wrapper and never sent to the page. The constructor
                    ' starts it at -1, so a new element reports -1 until it is placed in a group.
                    Return m_MultiPartGroupId
                End Get
                Set(value As Integer)
                    m_MultiPartGroupId = value
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets the index of the field within a given multi-part group.
            ''' </summary>
            Public Property MultiPartIndex As Integer Implements IHTMLElement.MultiPartIndex
                Get
                    ' Like MultiPartGroupId, this is held only in the wrapper, unlike the
                    ' page-backed properties further down.
                    Return m_MultiPartIndex
                End Get
                Set(value As Integer)
                    m_MultiPartIndex = value
                End Set
            End Property

            Public ReadOnly Property All As IHTMLElementCollection Implements IHTMLElement.All
                Get
                    ' Nothing is cached here: every access sends a new .all.toMasterIndex query
                    ' and passes the reply string to a new FirefoxHTMLElementCollection. Two reads
                    ' therefore give two separate collections, which differs from
                    ' FirefoxHTMLDocument.All, which keeps the first one.
                    Return New FirefoxHTMLElementCollection(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".all.toMasterIndex"))
                End Get
            End Property

            Public ReadOnly Property Children As IHTMLElementCollection Implements IHTMLElement.Children
                Get
                    ' Same uncached pattern as All, with the .children suffix; each read costs one
                    ' evaluation and yields a new collection.
                    Return New FirefoxHTMLElementCollection(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".children.toMasterIndex"))
                End Get
            End Property

            Public ReadOnly Property Document As IHTMLDocument Implements IHTMLElement.Document
                Get
                    Try
                        ' Cached documents are checked first, so an element reached from a known
                        ' document gets back that same document instance, with its cached All,
                        ' instead of a fresh wrapper. Membership is decided by each document's
                        ' All.Contains.
                        For Each Doc In FirefoxInterface.DocumentsCache.Values
                            If Doc.All.Contains(Me) Then
                                Return Doc
                            End If
                        Next

                        ' Only when no cached document holds this element is the page asked for
                        ' the owning document's master index. An empty reply means there is no
                        ' document, and Nothing is returned.
                        Dim DocumentMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".document.toMasterIndex")
                        If String.IsNullOrEmpty(DocumentMasterIndex) Then
                            Return Nothing
                        End If
                        ' Constructing the document adds it to DocumentsCache when its master
                        ' index is not there yet, so the next call can find it in the loop above.
                        ' Any exception, including a non-numeric reply rejected by CInt, ends in
                        ' Nothing.
                        Return New FirefoxHTMLDocument(CInt(DocumentMasterIndex))
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return Nothing
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End Get
            End Property

            Public Function GetAttribute(ByVal attributeName As String) As String Implements IHTMLElement.GetAttribute
                Try
                    ' The attribute name is escaped before it is placed inside the .attribute(...)
                    ' call. A failed evaluation returns String.Empty instead of throwing.
                    Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".attribute(" & FirefoxInterface.EscapeString(attributeName) & ")")
                Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                    Return String.Empty
                End Try
            End Function

            Public ReadOnly Property IdAttribute As String Implements IHTMLElement.IdAttribute
                Get
                    Try
                        ' Like the other string readers in this class, this catches only
                        ' FirefoxJavaScriptEvalException and turns it into String.Empty. Any other
                        ' exception reaches the caller.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".id")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
            End Property

            Public Property InnerHTML As String Implements IHTMLElement.InnerHTML
                Get
                    Try
                        ' Read-only in practice: the getter queries .innerHTML on each call, and
                        ' the setter sends nothing to the page.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".innerHTML")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)

                End Set
            End Property

            Public Property InnerText As String Implements IHTMLElement.InnerText
                Get
                    Try
                        ' Each read queries the page again, with no caching, so the text reflects
                        ' the page at the moment of the call.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".innerText")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)

                End Set
            End Property

            Public ReadOnly Property IsInputElement As Boolean Implements IHTMLElement.IsInputElement
                Get
                    ' TagName is lowercased, so "INPUT" and "input" match alike. Any tag other
                    ' than input, textarea or select falls past the Select, and the property
                    ' returns the Boolean default, False. This includes the empty string that
                    ' TagName gives after a failed evaluation.
                    Dim theType As String = Me.TagName.ToLowerInvariant()
                    Select Case theType
                        Case "input"
                            ' Input types are read through GetAttribute and lowercased. For
                            ' example, type "Submit" becomes "submit" and gives False. Any type
                            ' outside the listed button, choice, file and hidden types gives True,
                            ' including text, password, or an empty value.
                            Select Case Me.GetAttribute("type").ToLowerInvariant()
                                Case "button", "checkbox", "file", "hidden", "image", "radio", "reset", "submit"
                                    Return False
                                Case Else
                                    Return True
                            End Select
                        Case "textarea"
                            Return True
                        Case "select"
                            Return True
                    End Select
                End Get
            End Property

            Public ReadOnly Property IsInSelection As Boolean Implements IHTMLElement.IsInSelection
                Get
                    Try
                        ' The reply goes through CBool, so it must be text CBool accepts, such as
                        ' "True" or "False". Any exception, including a failed conversion, makes
                        ' the property report True.
                        Return CBool(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".isInSelection"))
                    Catch ex As Exception
                        Return True
                    End Try
                End Get
            End Property

            Public ReadOnly Property Label As IHTMLLabelElement Implements IHTMLElement.Label
                Get
                    Try
                        ' An empty reply means the element has no label and gives Nothing.
                        ' Otherwise the reply becomes the master index of a new
                        ' FirefoxHTMLLabelElement. Every exception, from evaluation or from CInt,
                        ' also yields Nothing.
                        Dim labelMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".label.toMasterIndex")
                        If String.IsNullOrEmpty(labelMasterIndex) Then
                            Return Nothing
                        End If

                        Return New FirefoxHTMLLabelElement(CInt(labelMasterIndex))
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End Get
            End Property


            Public ReadOnly Property NameAttribute As String Implements IHTMLElement.NameAttribute
                Get
                    Try
                        ' Reads .name with the same failure rule as IdAttribute: evaluation errors
                        ' become String.Empty.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".name")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
            End Property

            Public Function NextElement() As IHTMLElement Implements IHTMLElement.NextElement
                ' The position comes from SourceIndex and is used as an index into the owning
                ' document's All collection, so this depends on SourceIndex matching positions in
                ' that collection. With Or, both tests run, so Document is looked up even when the
                ' index is negative, and it is looked up again for the fetch.
                Dim m_MasterIndex As Integer = Me.SourceIndex
                ' For example, SourceIndex 5 in a document of 10 elements returns All(6), while
                ' SourceIndex 9, the last element, or any negative value returns Nothing.
                If m_MasterIndex < 0 Or m_MasterIndex = Me.Document.All.Length - 1 Then
                    Return Nothing
                Else
                    Return Me.Document.All(m_MasterIndex + 1)
                End If
            End Function

            Public Property OuterHTML As String Implements IHTMLElement.OuterHTML
                Get
                    Try
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".outerHTML")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)

                End Set
            End Property

            Public ReadOnly Property Parent As IHTMLElement Implements IHTMLElement.Parent
                Get
                    Try
                        ' Each read builds a new wrapper from the reply, so parents must be
                        ' compared with Equals, which matches on master index, rather than by
                        ' reference. Only evaluation failures are caught here.
                        Dim parentMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & ".parent.toMasterIndex")
                        If String.IsNullOrEmpty(parentMasterIndex) Then
                            Return Nothing
                        End If
                        Return New FirefoxHTMLElement(CInt(parentMasterIndex))
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return Nothing
                    End Try
                End Get
            End Property

            Public Function PreviousElement() As IHTMLElement Implements IHTMLElement.PreviousElement
                ' Any SourceIndex below 1 gives Nothing. This covers the first element (0) and the
                ' 0 that SourceIndex returns after a failed evaluation. Otherwise the entry just
                ' before this one in Document.All is returned; for example, SourceIndex 3 gives
                ' All(2).
                Dim m_MasterIndex As Integer = Me.SourceIndex
                If m_MasterIndex < 1 Then
                    Return Nothing
                Else
                    Return Me.Document.All(m_MasterIndex - 1)
                End If
            End Function

            Public Sub SetAttribute(ByVal attributeName As String, ByVal attributeValue As String) Implements IHTMLElement.SetAttribute
                Try
                    ' Uses the same .attribute(...) member as GetAttribute, but with two escaped
                    ' arguments joined by ChrW(3), which separates the name from the value. The
                    ' reply is ignored and evaluation failures are swallowed, so the caller gets
                    ' no result either way.
                    FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".attribute(" & FirefoxInterface.EscapeString(attributeName) & ChrW(3) & FirefoxInterface.EscapeString(attributeValue) & ")")
                Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                    ' Do nothing
                End Try
            End Sub

            ''' <summary>
            ''' -1 marks that no source index has been fetched yet. The first successful reply is
            ''' stored and reused for the life of this wrapper, so later reordering of the page is
            ''' not reflected.
            ''' </summary>
            Private m_SourceIndex_Cached As Integer = -1
            Public ReadOnly Property SourceIndex As Integer Implements IHTMLElement.SourceIndex
                Get
                    If m_SourceIndex_Cached = -1 Then
                        Try
                            ' A reply that is not numeric makes CInt throw, and only evaluation
                            ' failures are caught below. If the page itself answers -1, that value
                            ' matches the "not fetched" marker, so it is queried again on every
                            ' read.
                            Dim tmpSourceIndex As Integer = CInt(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".sourceIndex"))
                            m_SourceIndex_Cached = tmpSourceIndex
                            Return tmpSourceIndex
                        Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                            ' The 0 returned on an evaluation failure is not cached, so the next
                            ' read tries the page again.
                            Return 0
                        End Try
                    Else
                        Return m_SourceIndex_Cached
                    End If
                End Get
            End Property

            Public ReadOnly Property TagName As String Implements IHTMLElement.TagName
                Get
                    Try
                        ' An empty cached value triggers a query, so a tag name that comes back
                        ' empty is fetched again on every read, while a non-empty one is kept for
                        ' the wrapper's lifetime. IsInputElement relies on this value.
                        If String.IsNullOrEmpty(m_TagName_Cached) Then
                            Dim tmpTagNameCached As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".tagName")
                            m_TagName_Cached = tmpTagNameCached
                            Return tmpTagNameCached
                        Else
                            Return m_TagName_Cached
                        End If
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
            End Property

            Public ReadOnly Property TextBefore As String Implements IHTMLElement.TextBefore
                Get
                    Try
                        ' Returns whatever the page's .textBefore member yields, as a plain string
                        ' with no caching.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".textBefore")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
            End Property


            Public Property Title As String Implements IHTMLElement.Title
                Get
                    Try
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".title")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)
                    Try
                        ' The .title(...) form with an escaped argument writes the value, while
                        ' the bare .title reads it. Write failures are dropped without any signal
                        ' to the caller.
                        FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".title(" & FirefoxInterface.EscapeString(value) & ")")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        ' Do nothing
                    End Try
                End Set
            End Property

            Public Property ValueAttribute As String Implements IHTMLElement.ValueAttribute
                Get
                    Try
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".value")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)
                    Try
                        ' Same read/write pairing as Title: .value reads and .value(...) writes
                        ' the escaped text. An evaluation failure leaves the caller unaware that
                        ' nothing was written.
                        FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".value(" & FirefoxInterface.EscapeString(value) & ")")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        ' Do nothing
                    End Try
                End Set
            End Property


            Public Overloads Function Equals(ByVal element As IHTMLElement) As Boolean Implements IHTMLElement.Equals
                ' Two wrappers are equal exactly when both are FirefoxHTMLElement and share a
                ' master index, so separate wrappers built for the same page object compare equal.
                ' Any other IHTMLElement type, or Nothing, compares unequal.
                Return TypeOf element Is FirefoxHTMLElement AndAlso Me.m_MasterIndex = CType(element, FirefoxHTMLElement).m_MasterIndex
            End Function

            ''' <summary>
            ''' Creates an HTML element - ez.
            ''' </summary>
            Public Sub New(ByVal masterIndex As Integer)
                ' Only the master index comes from the caller. The cached tag name and source
                ' index are filled lazily on their first read.
                m_MasterIndex = masterIndex
                m_ControlFunction = ControlFunction.None
                m_MultiPartGroupId = -1
            End Sub
        End Class

        Private Class FirefoxHTMLLabelElement
            Implements IHTMLLabelElement

            Private m_MasterIndex As Integer ' maps the javascript object

            Public Property AccessKey As String Implements IHTMLLabelElement.AccessKey
                Get
                    Try
                        ' Label members follow the element pattern: each expression is built from
                        ' this label's master index, and evaluation failures become String.Empty
                        ' on reads or are ignored on writes.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".accessKey")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)
                    Try
                        ' The accessKey(...) call form carries the escaped new value to the page,
                        ' and the reply is discarded.
                        FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".accessKey(" & FirefoxInterface.EscapeString(value) & ")")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        ' Nothing!
                    End Try
                End Set
            End Property

            Public Property HtmlFor As String Implements IHTMLLabelElement.HtmlFor
                Get
                    Try
                        ' Queried fresh on every read; the setter sends nothing to the page.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".htmlFor")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)

                End Set
            End Property

            Public Property InnerText As String Implements IHTMLLabelElement.InnerText
                Get
                    Try
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".innerText")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)

                End Set
            End Property

            Public Overloads Function Equals(ByVal label As FirefoxHTMLLabelElement) As Boolean
                ' Compares master indices only. label must not be Nothing, because its field is
                ' read directly.
                Return Me.m_MasterIndex = label.m_MasterIndex
            End Function

            ''' <summary>
            ''' Creates an HTML label element - ez.
            ''' </summary>
            Public Sub New(ByVal masterIndex As Integer)
                m_MasterIndex = masterIndex
            End Sub
        End Class


        Private Class FirefoxHTMLDocument
            Implements IHTMLDocument

            Private m_MasterIndex As Integer ' maps the javascript object

            ''' <summary>
            ''' Filled on the first read of All and then reused, so one document instance always
            ''' hands back the same collection object. The Contains check in
            ''' FirefoxHTMLElement.Document works against this stored collection. The query at 411
            ''' is outside any Try, so a failure there propagates and leaves nothing cached.
            ''' </summary>
            Private m_All_Cached As IHTMLElementCollection
            Public ReadOnly Property All As IHTMLElementCollection Implements IHTMLDocument.All
                Get
                    If m_All_Cached Is Nothing Then
                        Dim newObject As New FirefoxHTMLElementCollection(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".all.toMasterIndex"))
                        m_All_Cached = newObject
                        Return newObject
                    Else
                        Return m_All_Cached
                    End If
                End Get
            End Property

            Public ReadOnly Property Frames As IHTMLFramesCollection Implements IHTMLDocument.Frames
                Get
                    Try
                        ' Integer.TryParse is used here instead of CInt, so a non-numeric reply
                        ' does not throw.
                        Dim framesMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".frames.toMasterIndex")
                        If String.IsNullOrEmpty(framesMasterIndex) Then
                            ' An empty reply, a reply TryParse rejects, and an evaluation failure
                            ' all produce a frames collection built with -1 instead of Nothing, so
                            ' on these paths callers always receive a collection object.
                            Return New FirefoxHTMLFramesCollection(-1)
                        End If

                        Dim framesMasterIndexInt As Integer
                        If Integer.TryParse(framesMasterIndex, framesMasterIndexInt) Then
                            Return New FirefoxHTMLFramesCollection(framesMasterIndexInt)
                        Else
                            Return New FirefoxHTMLFramesCollection(-1)
                        End If
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return New FirefoxHTMLFramesCollection(-1)
                    End Try
                End Get
            End Property

            Public ReadOnly Property HasSelection As Boolean Implements IHTMLDocument.HasSelection
                Get
                    Try
                        ' Any exception, including a reply CBool cannot convert, is reported as
                        ' False.
                        Return CBool(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".hasSelection"))
                    Catch ex As Exception
                        Return False
                    End Try
                End Get
            End Property

            <Obsolete> _
            Public ReadOnly Property ReadyState As String Implements IHTMLDocument.ReadyState
                Get
                    Try
                        ' A failed evaluation returns the literal "unknown" instead of an empty
                        ' string, unlike the other readers here.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".readyState")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return "unknown"
                    End Try
                End Get
            End Property

            Public Property Title As String Implements IHTMLDocument.Title
                Get
                    Try
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".title")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)
                    Try
                        FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".title(" & FirefoxInterface.EscapeString(value) & ")")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        ' Nothing!
                    End Try
                End Set
            End Property

            Public Property Url As String Implements IHTMLDocument.Url
                Get
                    Try
                        ' The member name is upper-case URL both for the read and for the
                        ' .URL(...) write form below.
                        Return FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".URL")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return String.Empty
                    End Try
                End Get
                Set(ByVal value As String)
                    Try
                        FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(m_MasterIndex) & ".URL(" & FirefoxInterface.EscapeString(value) & ")")
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        ' Nothing!
                    End Try
                End Set
            End Property


            Public Sub New(ByVal masterIndex As Integer)
                ' Registration happens at construction, before All is ever read. Only the first
                ' document built for a master index is kept in DocumentsCache; later instances for
                ' the same index are not registered, so FirefoxHTMLElement.Document keeps finding
                ' the first one.
                m_MasterIndex = masterIndex
                If Not FirefoxInterface.DocumentsCache.ContainsKey(masterIndex) Then
                    FirefoxInterface.DocumentsCache.Add(masterIndex, Me)
                End If
            End Sub
        End Class

        Partial Private Class FirefoxHTMLElementCollection
            Implements IHTMLElementCollection

            ''' <summary>
            ''' Holds the wrapped elements in order. Item, Length, IndexOf, Tags and the enumerator
            ''' all read this one list.
            ''' </summary>
            Private m_Elements As List(Of FirefoxHTMLElement)

            Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As IHTMLElement Implements IHTMLElementCollection.Item
                Get
                    Try
                        ' An out-of-range index is rethrown as ArgumentOutOfRangeException naming
                        ' "index", with the original message. Any other failure is wrapped in a
                        ' plain Exception that keeps the original as its InnerException.
                        Return m_Elements.Item(index)
                    Catch ex As ArgumentOutOfRangeException
                        Throw New ArgumentOutOfRangeException("index", ex.Message)
                    Catch ex As Exception
                        Throw New Exception(ex.Message, ex)
                    End Try
                End Get

            End Property

            Public Function IndexOf(ByVal element As FirefoxHTMLElement) As Integer
                ' Matching uses FirefoxHTMLElement.Equals, so a different wrapper for the same
                ' master index is still found. The first match's list position is returned, and -1
                ' means no member has that master index.
                For Each e As FirefoxHTMLElement In m_Elements
                    If e.Equals(element) Then Return m_Elements.IndexOf(e)
                Next

                Return -1
            End Function

            Public ReadOnly Property Length As Integer Implements IHTMLElementCollection.Length
                Get
                    ' Counts the wrapped list, so this is the bound that Item and NextElement work
                    ' against.
                    Return m_Elements.Count
                End Get
            End Property

            Public Overloads ReadOnly Property Tags(ByVal tagName As String) As IHTMLElementCollection Implements IHTMLElementCollection.Tags
                Get
                    ' An upper bound of Count - 1 makes an array of exactly Count slots, and an
                    ' empty collection gives a zero-length array because the bound is -1.
                    Dim masterIndices(m_Elements.Count - 1) As Integer
                    Try
                        For i As Integer = 0 To m_Elements.Count - 1
                            masterIndices(i) = m_Elements(i).MasterIndex
                        Next

                        ' All member master indices go to the page in one expression, filtered by
                        ' the escaped tag name. For example, members with master indices 4 and 7
                        ' are sent as {4, 7}. The reply string becomes a new collection.
                        Dim result As New FirefoxHTMLElementCollection(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(masterIndices) & ".tags(" & FirefoxInterface.EscapeString(tagName) & ").toMasterIndex"))
                        Return result
                    Catch ex As Exception
                        ' Any failure, while gathering indices or while evaluating, yields a
                        ' collection built from String.Empty instead of an exception.
                        Return New FirefoxHTMLElementCollection(String.Empty)
                    Finally
                        masterIndices = Nothing
                    End Try
                End Get
            End Property

            Public Function GetEnumerator() As System.Collections.IEnumerator Implements IHTMLElementCollection.GetEnumerator
                ' Enumeration is delegated to FirefoxHTMLElementCollectionEnumerator over
                ' m_Elements, so it walks the members in list order.
                Return New FirefoxHTMLElementCollectionEnumerator(m_Elements)
            End Function
        End Class

    End Class
End Namespace
