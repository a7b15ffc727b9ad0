' Adapts page nodes reached through ChromeInterface to the same IHTMLElement, IHTMLLabelElement,
' IHTMLDocument and collection interfaces that the rest of the autocomplete code uses, so that
' code can walk and fill a page in the same way for each browser. Each wrapper holds only a master
' index and a frame path. Each read builds an expression from ChromeInterface.WriteFromMasterIndex
' plus a member name and passes it to ChromeInterface.WriteString. A document lists its nodes as a
' comma-separated string of master indices, which ChromeHTMLElementCollection turns into element
' wrappers. Element navigation goes back through the owning document's All collection, and a
' closing Firefox section declares the index and cached-state fields of its own element wrapper.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Linq
Imports SHDocVw
Imports mshtml
Imports System.ComponentModel

Namespace AutoComplete
Partial Public Class SmartAutoComplete
#Region "ChromeHTML functions"

    Partial Private Class ChromeHTMLElement
        Implements IHTMLElement

        Private _CustomFieldIndex As Integer = -1
        ''' <summary>
        ''' Minus one means the source index has not been fetched yet; once a real value arrives it
        ''' is kept, so later calls skip the round trip.
        ''' </summary>
        Private _SourceIndex_Cached As Integer = -1

        ''' <summary>
        ''' Passing only the escaped name inside attribute(...) makes this a read; SetAttribute uses
        ''' the same call with a second argument. An evaluation failure gives an empty string, so a
        ''' missing attribute and a failed read look the same to callers.
        ''' </summary>
        Public Function GetAttribute(ByVal attributeName As String) As String Implements IHTMLElement.GetAttribute
            Try
                Return ChromeInterface.WriteString(FramePath, _
                    ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".attribute(" & _
                        ChromeInterface.EscapeString(attributeName) & ")")
            Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Like the other plain getters here, this turns an evaluation failure into an empty string
        ''' rather than raising it to the caller.
        ''' </summary>
        Public ReadOnly Property IdAttribute() As String Implements IHTMLElement.IdAttribute
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".id")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Only the getter reaches the page; assigning a value has no effect.
        ''' </summary>
        Public Property InnerHTML() As String Implements IHTMLElement.InnerHTML
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".innerHTML")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Reads the node's innerText member; the setter is empty, so assignments are dropped.
        ''' </summary>
        Public Property InnerText() As String Implements IHTMLElement.InnerText
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".innerText")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Decides whether the node takes typed text: textarea and select always count, and an
        ''' input counts unless its type is a non-text kind. For example, an input with no type
        ''' attribute gives an empty string from GetAttribute, falls into Case Else, and counts as
        ''' text input, as does type "email". An empty tag name, for instance after a failed read,
        ''' gives False.
        ''' </summary>
        Public ReadOnly Property IsInputElement() As Boolean Implements IHTMLElement.IsInputElement
            Get
                Select Case TagName.ToLowerInvariant
                    Case "input"
                        Select Case Me.GetAttribute("type").ToLowerInvariant
                            Case "button", "checkbox", "file", "hidden", "image", "radio", "reset", "submit"
                                ' Not text input elements.
                                Return False
                            Case Else
                                Return True
                        End Select
                    Case "textarea"
                        Return True
                    Case "select"
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The reply string is converted with CBool, so "true" or "false" in any case works. Any
        ''' exception, including a reply CBool cannot convert, is treated as being in the selection.
        ''' </summary>
        Public ReadOnly Property IsInSelection() As Boolean Implements IHTMLElement.IsInSelection
            Get
                Try
                    Return CBool(ChromeInterface.WriteString(FramePath, _
                                                                      ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".isInSelection"))
                Catch
                    Return True
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The page answers with the label's master index, or with nothing when no label is
        ''' attached. An empty reply gives Nothing, and so does any exception, including a reply
        ''' CInt cannot convert. Otherwise a new label wrapper is built in the same frame.
        ''' </summary>
        Public ReadOnly Property Label() As IHTMLLabelElement Implements IHTMLElement.Label
            Get
                Try
                    Dim labelMasterIndex As String = ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".label.toMasterIndex")

                    If String.IsNullOrEmpty(labelMasterIndex) Then Return Nothing

                    Return New ChromeHTMLLabelElement(CInt(labelMasterIndex), FramePath)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads the node's name member; an evaluation failure gives an empty string.
        ''' </summary>
        Public ReadOnly Property NameAttribute() As String Implements IHTMLElement.NameAttribute
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".name")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Uses the source index as a position in the document's All collection and returns the
        ''' entry just after it. For example, with ten entries, index 4 yields entry 5, while index
        ''' 9 (the last) or any negative index yields Nothing.
        ''' </summary>
        Public Function NextElement() As IHTMLElement Implements IHTMLElement.NextElement
            Dim currentIndex As Integer = Me.SourceIndex()

            ' The upper guard keeps Item from being asked for a position past the end, which would
            ' raise ArgumentOutOfRangeException.
            If currentIndex < 0 OrElse currentIndex = Document.All.Length - 1 Then
                Return Nothing
            End If

            Return DirectCast(Document.All, ChromeHTMLElementCollection).Item(currentIndex + 1)
        End Function

        Public Property OuterHTML() As String Implements IHTMLElement.OuterHTML
            Get
                Throw New NotImplementedException("The property Zalnezo.AutoComplete.SmartAutoComplete.ChromeHTMLElement.OuterHTML is not implemented.")
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Works like Label: the reply is the parent's master index, and an empty reply means there
        ''' is no parent. Only evaluation failures become Nothing here.
        ''' </summary>
        Public ReadOnly Property Parent() As IHTMLElement Implements IHTMLElement.Parent
            Get
                Try
                    Dim parentIndex As String = ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".parent.toMasterIndex")

                    If String.IsNullOrEmpty(parentIndex) Then Return Nothing

                    Return New ChromeHTMLElement(CInt(parentIndex), FramePath)
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Mirrors NextElement, using the entry before the current position. A source index of 0 or
        ''' less returns Nothing, and 0 is also what SourceIndex gives after a failed read.
        ''' </summary>
        Public Function PreviousElement() As IHTMLElement Implements IHTMLElement.PreviousElement
            Dim currentIndex As Integer = Me.SourceIndex()

            If currentIndex < 1 Then
                Return Nothing
            End If

            Return DirectCast(Document.All, ChromeHTMLElementCollection).Item(currentIndex - 1)
        End Function

        ''' <summary>
        ''' Name and value are each escaped and joined by ChrW(3) inside one attribute(...) call;
        ''' the second argument is what makes this a write rather than the one-argument read in
        ''' GetAttribute.
        ''' </summary>
        Public Sub SetAttribute(ByVal attributeName As String, ByVal attributeValue As String) Implements IHTMLElement.SetAttribute
            Try
                ChromeInterface.WriteString(FramePath, _
                    ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".attribute(" & _
                    ChromeInterface.EscapeString(attributeName) & ChrW(3) & ChromeInterface.EscapeString(attributeValue) & ")")
            Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                ' Ignore.
            End Try
        End Sub

        ''' <summary>
        ''' Serves the cached value when present. Otherwise it asks the page and stores the answer.
        ''' A failed evaluation returns 0 without storing it, so the next read asks again.
        ''' </summary>
        Public ReadOnly Property SourceIndex() As Integer Implements IHTMLElement.SourceIndex
            Get
                If _SourceIndex_Cached <> -1 Then
                    Return _SourceIndex_Cached
                Else
                    Try
                        Dim resolvedIndex As Integer = CInt(ChromeInterface.WriteString(FramePath, _
                            ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".sourceIndex"))

                        _SourceIndex_Cached = resolvedIndex

                        Return resolvedIndex
                    Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                        Return 0
                    End Try
                End If
            End Get
        End Property

        ''' <summary>
        ''' Caches the first non-empty tag name. An empty reply is returned but leaves the cache
        ''' empty, so the next read queries again. IsInputElement depends on this value.
        ''' </summary>
        Public ReadOnly Property TagName() As String Implements IHTMLElement.TagName
            Get
                Try
                    If String.IsNullOrEmpty(_TagName_Cached) Then
                        Dim resolvedTagName As String = ChromeInterface.WriteString(FramePath, _
                            ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".tagName")

                        _TagName_Cached = resolvedTagName

                        Return resolvedTagName
                    Else
                        Return _TagName_Cached
                    End If
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads textBefore for the node; an evaluation failure gives an empty string.
        ''' </summary>
        Public ReadOnly Property TextBefore() As String Implements IHTMLElement.TextBefore
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".textBefore")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The setter writes by calling the same member name with the escaped value in parentheses,
        ''' the pattern also used for value and accessKey.
        ''' </summary>
        Public Property Title() As String Implements IHTMLElement.Title
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".title")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".title" & _
                        "(" & ChromeInterface.EscapeString(value) & ")")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    ' Ignore.
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the node's current value. A failed write is dropped silently, so
        ''' callers get no sign that the value did not change.
        ''' </summary>
        Public Property ValueAttribute() As String Implements IHTMLElement.ValueAttribute
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".value")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".value" & _
                        "(" & ChromeInterface.EscapeString(value) & ")")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    ' Ignore.
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Two wrappers are the same element when both master index and frame path match, so
        ''' separately built wrappers for one node compare equal. Any other IHTMLElement
        ''' implementation is never equal. Contains and IndexOf rely on this.
        ''' </summary>
        Public Overloads Function Equals(ByVal element As IHTMLElement) As Boolean Implements IHTMLElement.Equals
            If TypeOf element Is ChromeHTMLElement Then
                If _MasterIndex <> DirectCast(element, ChromeHTMLElement)._MasterIndex Then Return False
                If FramePath <> DirectCast(element, ChromeHTMLElement).FramePath Then Return False
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Starts the wrapper with no control function and no multi-part group. Source index and
        ''' tag name stay unresolved until first read.
        ''' </summary>
        Public Sub New(ByVal masterIndex As Integer, ByVal framePath As String)
            _MasterIndex = masterIndex
            _FramePath = framePath
            _ControlFunction = ControlFunction.None
            _MultiPartGroupId = -1 ' No multi-part group ID.
        End Sub
    End Class

    ''' <summary>
    ''' A read-only view of a label node, addressed the same way as elements, by master index within
    ''' a frame path.
    ''' </summary>
    Private Class ChromeHTMLLabelElement
        Implements IHTMLLabelElement

        Private _MasterIndex As Integer
        Private _FramePath As String

        Public ReadOnly Property FramePath() As String
            Get
                Return _FramePath
            End Get
        End Property

        ''' <summary>
        ''' Reads or writes accessKey. The write passes the escaped value in parentheses, and a
        ''' failed write is ignored.
        ''' </summary>
        Public Property AccessKey() As String Implements IHTMLLabelElement.AccessKey
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".accessKey")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".accessKey" & _
                        "(" & ChromeInterface.EscapeString(value) & ")")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    ' Ignore.
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Reads the label's htmlFor member; the setter is empty and changes nothing.
        ''' </summary>
        Public Property [HtmlFor]() As String Implements IHTMLLabelElement.HtmlFor
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".htmlFor")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Reads the label's innerText member; assignments are dropped.
        ''' </summary>
        Public Property InnerText() As String Implements IHTMLLabelElement.InnerText
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".innerText")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Compares by master index and frame path only, matching the identity rule of the element
        ''' wrapper.
        ''' </summary>
        Public Overloads Function Equals(ByVal label As ChromeHTMLLabelElement) As Boolean
            If _MasterIndex <> label._MasterIndex Then Return False
            If FramePath <> label.FramePath Then Return False
            Return True
        End Function

        Public Sub New(ByVal masterIndex As Integer, ByVal framePath As String)
            _MasterIndex = masterIndex
            _FramePath = framePath
        End Sub
    End Class

    ''' <summary>
    ''' A document wrapper for one frame path. Its All collection is the entry point for element
    ''' lookup and for NextElement and PreviousElement.
    ''' </summary>
    Private Class ChromeHTMLDocument
        Implements IHTMLDocument

        Private _MasterIndex As Integer
        Private _FramePath As String

        ''' <summary>
        ''' Filled on the first read of All and reused afterwards, so the element list is a snapshot
        ''' from that moment.
        ''' </summary>
        Private _All_Cached As IHTMLElementCollection

        Public ReadOnly Property FramePath() As String
            Get
                Return _FramePath
            End Get
        End Property

        ''' <summary>
        ''' The page replies with a comma-separated list of master indices for every node. The
        ''' collection built from it is cached, so later calls make no further round trip.
        ''' </summary>
        Public ReadOnly Property All() As IHTMLElementCollection Implements IHTMLDocument.All
            Get
                If _All_Cached Is Nothing Then
                    Dim coll As New ChromeHTMLElementCollection( _
                        ChromeInterface.WriteString(FramePath, _
                            ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".all.toMasterIndex"), _
                        FramePath)

                    _All_Cached = coll

                    Return coll
                Else
                    Return _All_Cached
                End If
            End Get
        End Property

        ''' <summary>
        ''' Always returns an empty frames collection, so enumerating frames never yields a
        ''' document.
        ''' </summary>
        Public ReadOnly Property Frames() As IHTMLFramesCollection Implements IHTMLDocument.Frames
            Get
                Return New ChromeHTMLFramesCollection
            End Get
        End Property

        ''' <summary>
        ''' The reply is converted with CBool. Any failure, including an unconvertible reply, counts
        ''' as no selection.
        ''' </summary>
        Public ReadOnly Property HasSelection() As Boolean Implements IHTMLDocument.HasSelection
            Get
                Try
                    Return CBool(ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".hasSelection"))
                Catch
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns "unknown" when the evaluation fails, instead of an empty string.
        ''' </summary>
        <Obsolete()> _
        Public ReadOnly Property ReadyState() As String Implements IHTMLDocument.ReadyState
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".readyState")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return "unknown"
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads the title, or writes it by passing the escaped value in parentheses; a failed
        ''' write is ignored.
        ''' </summary>
        Public Property Title() As String Implements IHTMLDocument.Title
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".title")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".title" & _
                        "(" & ChromeInterface.EscapeString(value) & ")")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    ' Ignore.
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Queries the URL member in upper case; the setter is empty and changes nothing.
        ''' </summary>
        Public Property Url() As String Implements IHTMLDocument.Url
            Get
                Try
                    Return ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(_MasterIndex) & ".URL")
                Catch ex As ChromeInterface.ChromeJavaScriptEvalException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Registers this instance in ChromeInterface.DocumentsCache under its frame path. Only the
        ''' first document built for a path is stored, and later ones for the same path are not
        ''' added.
        ''' </summary>
        Public Sub New(ByVal masterIndex As Integer, ByVal framePath As String)
            _MasterIndex = masterIndex
            _FramePath = framePath

            If Not ChromeInterface.DocumentsCache.ContainsKey(framePath) Then
                ChromeInterface.DocumentsCache.Add(framePath, Me)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds element wrappers in the order the page listed their master indices; that order is what
    ''' Item, NextElement and PreviousElement index into.
    ''' </summary>
    Private Class ChromeHTMLElementCollection
        Implements IHTMLElementCollection

        Private _Elements As List(Of ChromeHTMLElement)
        Private _FramePath As String

        Public ReadOnly Property FramePath() As String
            Get
                Return _FramePath
            End Get
        End Property

        ''' <summary>
        ''' Rewraps lookup errors: an out-of-range position becomes ArgumentOutOfRangeException with
        ''' the parameter name "index", and any other error is wrapped in a plain Exception that
        ''' keeps the original as its inner exception.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As IHTMLElement Implements IHTMLElementCollection.Item
            Get
                Try
                    Return _Elements(index)
                Catch ex As ArgumentOutOfRangeException
                    Throw New ArgumentOutOfRangeException("index", ex.Message)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Scans in order and returns the position of the first wrapper equal to the argument, so
        ''' with duplicates the earliest one wins. It returns -1 when none match.
        ''' </summary>
        Public Overloads Function IndexOf(ByVal element As ChromeHTMLElement) As Integer
            For Each el As ChromeHTMLElement In _Elements
                If el.Equals(element) Then
                    Return _Elements.IndexOf(el)
                End If
            Next
            Return -1
        End Function

        Public ReadOnly Property Length() As Integer Implements IHTMLElementCollection.Length
            Get
                Return _Elements.Count
            End Get
        End Property

        ''' <summary>
        ''' Gathers the master indices of every element and sends them in one expression, which
        ''' filters them by tag on the page side. The returned index list becomes a new collection
        ''' in the same frame. Any failure gives an empty collection instead of an exception.
        ''' </summary>
        Public ReadOnly Property Tags(ByVal tagName As String) As IHTMLElementCollection Implements IHTMLElementCollection.Tags
            Get
                ' For an empty collection the upper bound is -1, which declares a zero-length
                ' array, so the loop below does nothing.
                Dim masterIndices(_Elements.Count - 1) As Integer

                Try
                    For index As Integer = 0 To _Elements.Count - 1
                        masterIndices(index) = _Elements(index).MasterIndex
                    Next

                    Dim coll As New ChromeHTMLElementCollection( _
                        ChromeInterface.WriteString(FramePath, _
                        ChromeInterface.WriteFromMasterIndex(masterIndices) & _
                        ".tags(" & ChromeInterface.EscapeString(tagName) & _
                        ").toMasterIndex"), _
                        FramePath)

                    Return coll
                Catch ex As Exception
                    ' Ignore.
                    Return New ChromeHTMLElementCollection(String.Empty, FramePath)
                Finally
                    masterIndices = Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Hands the enumerator this collection's own list, so enumeration sees the same element
        ''' order that Item uses.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New ChromeHTMLElementCollectionEnumerator(_Elements)
        End Function

        ''' <summary>
        ''' Walks the collection with GetEnumerator and uses the wrapper's master-index-and-frame
        ''' equality; a non-Chrome element is never contained.
        ''' </summary>
        Public Overloads Function Contains(ByVal element As IHTMLElement) As Boolean Implements IHTMLElementCollection.Contains
            If TypeOf element Is ChromeHTMLElement Then
                For Each el As ChromeHTMLElement In Me
                    If el.Equals(element) Then Return True
                Next
                Return False
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Two collections are equal when they have the same length and match position by position.
        ''' For example, the same elements in a different order are not equal.
        ''' </summary>
        Public Overloads Function Equals(ByVal collection As ChromeHTMLElementCollection) As Boolean
            If Me.Length = collection.Length Then
                For index As Integer = 0 To Me.Length - 1
                    If Not Me.Item(index).Equals(collection.Item(index)) Then Return False
                Next
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds one wrapper per comma-separated entry. An entry CInt cannot convert is skipped,
        ''' not raised. For example, "3,x,12" gives two elements, and an empty string gives one
        ''' empty entry and so an empty collection.
        ''' </summary>
        Public Sub New(ByVal masterIndices As String, ByVal framePath As String)
            _FramePath = framePath

            Dim indices() As String = masterIndices.Split(","c)

            _Elements = New List(Of ChromeHTMLElement)

            For Each index As String In indices
                Try
                    _Elements.Add(New ChromeHTMLElement(CInt(index), FramePath))
                Catch ex As Exception
                    ' Ignore.
                End Try
            Next

            indices = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Walks the collection's list from position -1. MoveNext moves first and then checks against
    ''' the current count.
    ''' </summary>
    Private Class ChromeHTMLElementCollectionEnumerator
        Implements IEnumerator

        Private _Collection As List(Of ChromeHTMLElement)
        Private index As Integer = -1

        ''' <summary>
        ''' Reading Current before the first MoveNext or after the end hits an out-of-range
        ''' position, and that is reported as InvalidOperationException.
        ''' </summary>
        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Try
                    Return _Collection(index)
                Catch ex As ArgumentOutOfRangeException
                    Throw New InvalidOperationException(ex.Message, ex)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns False once the position reaches the count. For example, with two elements it
        ''' returns True, True, then False.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            index += 1
            Return index < _Collection.Count
        End Function

        ''' <summary>
        ''' Rewinding to -1 lets the same enumerator walk the list again from the start.
        ''' </summary>
        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub

        Public Sub New(ByVal collection As List(Of ChromeHTMLElement))
            _Collection = collection
        End Sub
    End Class

    ''' <summary>
    ''' An always-empty frames collection: Length is 0 and its enumerator yields nothing, so callers
    ''' that loop over frames find none.
    ''' </summary>
    Private Class ChromeHTMLFramesCollection
        Implements IHTMLFramesCollection

        Private _MasterIndex As Integer

        Public ReadOnly Property Item(ByVal index As Integer) As IHTMLDocument
            Get
                ' We'll never be hitting this line, because GetEnumerator will never enumerate elements.
                Throw New ArgumentOutOfRangeException("index")
            End Get
        End Property

        Public ReadOnly Property Length() As Integer Implements IHTMLFramesCollection.Length
            Get
                Return 0
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New ChromeHTMLFramesCollectionEnumerator
        End Function
    End Class

    ''' <summary>
    ''' Its MoveNext always returns False and Current always throws, so any foreach over it finishes
    ''' at once.
    ''' </summary>
    Private Class ChromeHTMLFramesCollectionEnumerator
        Implements IEnumerator

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Throw New InvalidOperationException
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Return False ' A document can not have frames in Chrome.
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            ' Not used.
        End Sub
    End Class

#End Region

#Region "FirefoxHTML functions"

    Partial Private Class FirefoxHTMLElement
        Implements IHTMLElement

        ''' <summary>
        ''' The wrapper's master index, exposed read-only through MasterIndex and assigned only from
        ''' inside the class.
        ''' </summary>
        Private m_MasterIndex As Integer

        Public ReadOnly Property MasterIndex() As Integer
            Get
                Return m_MasterIndex
            End Get
        End Property

        ''' <summary>
        ''' Cached per-element state for the Firefox wrapper: its control function, its multi-part
        ''' group and position, and the tag name once it has been read.
        ''' </summary>
        Private m_ControlFunction As ControlFunction
        Private m_MultiPartGroupId As Integer
        Private m_MultiPartIndex As Integer
        Private m_TagName_Cached As String

    End Class

#End Region

End Class
End Namespace
