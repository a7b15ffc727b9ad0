' Adapts two browser document models to the program's own IHTMLDocument, IHTMLElement,
' IHTMLElementCollection, IHTMLFramesCollection and IHTMLLabelElement interfaces, so auto-complete
' code can walk form fields and frames without knowing which browser hosts the page. The Internet
' Explorer classes wrap live mshtml COM objects and build a fresh wrapper on each navigation
' property read, so equality is decided by comparing the wrapped COM references rather than the
' wrappers themselves. The Firefox classes hold only integer master indices and, on every access,
' build a JavaScript expression string that they pass to FirefoxInterface.WriteString, with -1
' marking a missing target. The enumerators of both families start before the first item at -1, so
' MoveNext must be called before Current, and Reset returns them to that position. Many lookups
' catch errors and fall back to String.Empty, Nothing, 0 or False instead of throwing.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Web
Imports mshtml
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports sw = System.Web
Imports sd = System.Diagnostics
Imports System.Collections.ObjectModel

#Region "Partial smart auto complete"

Namespace AutoComplete
Partial Public Class SmartAutoComplete

#Region "HTML Document Adapter classes"

    Partial Private Class FirefoxHTMLElementCollection
        Implements IHTMLElementCollection
        ''' <summary>
        ''' Membership is by element equality, not by reference to the wrapper: the collection is
        ''' enumerated and each item is compared with FirefoxHTMLElement.Equals. Any element of
        ''' another type, including an Internet Explorer wrapper, is never contained, so this
        ''' returns False without enumerating.
        ''' </summary>
        Public Function Contains(element As IHTMLElement) As Boolean Implements IHTMLElementCollection.Contains
            If TypeOf element Is FirefoxHTMLElement Then
                For Each el As FirefoxHTMLElement In Me
                    If el.Equals(element) Then
                        Return True
                    End If
                Next
                Return False
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Two collections are equal only when they have the same length and the elements at each
        ''' position compare equal, so the same elements in a different order are not equal. Two
        ''' empty collections are equal because the loop never runs.
        ''' </summary>
        Public Overloads Function Equals(ByVal collection As FirefoxHTMLElementCollection) As Boolean
            If Length = collection.Length Then
                For index As Integer = 0 To Length - 1 Step 1
                    If Not Me.Item(index).Equals(collection(index)) Then
                        Return False
                    End If
                Next
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' The list is kept as given rather than copied.
        ''' </summary>
        Public Sub New(ByVal collection As List(Of FirefoxHTMLElement))
            m_Elements = collection
        End Sub
        ''' <summary>
        ''' Builds the collection from a comma-separated list of master indices, such as "3,7,x".
        ''' Each part is converted with CInt, and a part that fails to convert is skipped by the
        ''' empty Catch, so that input yields two elements, for indices 3 and 7. An empty input
        ''' string splits into one empty part, which fails conversion and leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal masterIndices As String)
            Dim masterValues As String() = masterIndices.Split(New Char() {","c})
            m_Elements = New List(Of FirefoxHTMLElement)
            For Each value As String In masterValues
                Try
                    Me.m_Elements.Add(New FirefoxHTMLElement(CInt(value)))
                Catch ex As Exception
                    'do nothing
                End Try
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Walks a List(Of FirefoxHTMLElement) by position, following the IEnumerator contract.
    ''' </summary>
    Private Class FirefoxHTMLElementCollectionEnumerator
        Implements IEnumerator
        Private m_Collection As List(Of FirefoxHTMLElement)
        ''' <summary>
        ''' -1 places the enumerator before the first element, so the first MoveNext moves it to 0.
        ''' </summary>
        Private index As Integer = -1
        ''' <summary>
        ''' Reading Current before the first MoveNext, or after MoveNext has returned False, indexes
        ''' outside the list. The resulting ArgumentOutOfRangeException is rethrown as
        ''' InvalidOperationException, which is what the IEnumerator contract expects.
        ''' </summary>
        Public ReadOnly Property Current As Object Implements IEnumerator.Current
            Get
                Try
                    Return Me.m_Collection(Me.index)
                Catch ex As ArgumentOutOfRangeException
                    Throw New InvalidOperationException(ex.Message, ex)
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The index is advanced even when the end has been passed, so repeated calls keep
        ''' returning False. The list count is read on each call, so items added to or removed from
        ''' the shared list during enumeration change where it stops.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Me.index += 1
            Return index < Me.m_Collection.Count
        End Function
        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            index = -1
        End Sub
        Public Sub New(ByVal collection As List(Of FirefoxHTMLElement))
            m_Collection = collection
        End Sub
    End Class
    ''' <summary>
    ''' Frames of a Firefox document, addressed only through the master index of the frames object.
    ''' No frame data is cached here; each read asks FirefoxInterface again.
    ''' </summary>
    Private Class FirefoxHTMLFramesCollection
        Implements IHTMLFramesCollection
        Private m_MasterIndex As Integer
        ''' <summary>
        ''' The expression is WriteFromMasterIndex(masterIndex) followed by
        ''' "[index].document.toMasterIndex". For master index 5 and index 2, it asks for the master
        ''' index of the third frame's document. An empty reply, a reply that does not parse as an
        ''' integer, or a FirefoxJavaScriptEvalException yields Nothing instead of a document.
        ''' </summary>
        Public ReadOnly Property Item(index As Int32) As IHTMLDocument
            Get
                ' -1 means there is no frames object to query, so any index is out of range.
                If Me.m_MasterIndex = -1 Then
                    Throw New ArgumentOutOfRangeException("index")
                End If
                Try
                    Dim frameMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & "[" & index.ToString() & "].document.toMasterIndex")
                    If String.IsNullOrEmpty(frameMasterIndex) Then
                        Return Nothing
                    Else
                        Dim intFrameIndex As Integer
                        If Int32.TryParse(frameMasterIndex, intFrameIndex) Then
                            Return New FirefoxHTMLDocument(intFrameIndex)
                        Else
                            Return Nothing
                        End If
                    End If
                Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The frame count comes from evaluating ".length" on the frames object. A missing frames
        ''' object (-1) or an evaluation error both report 0 frames. A reply that CInt cannot
        ''' convert is not caught here.
        ''' </summary>
        Public ReadOnly Property Length As Int32 Implements IHTMLFramesCollection.Length
            Get
                If Me.m_MasterIndex = -1 Then
                    Return 0
                Else
                    Try
                        Return CInt(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & ".length"))
                    Catch ex As FirefoxInterface.FirefoxJavaScriptEvalException
                        Return 0
                    End Try
                End If
            End Get
        End Property
        ''' <summary>
        ''' The enumerator receives only the master index, so it queries FirefoxInterface on its own
        ''' rather than going through Item.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New FirefoxHTMLFramesCollectionEnumerator(Me.m_MasterIndex)
        End Function
        ''' <summary>
        ''' Two frame collections are equal when they point at the same master index, even when they
        ''' are separate wrapper instances.
        ''' </summary>
        Public Overloads Function Equals(ByVal collection As FirefoxHTMLFramesCollection) As Boolean
            Return Me.m_MasterIndex = collection.m_MasterIndex
        End Function
        Public Sub New(ByVal masterIndex As Integer)
            Me.m_MasterIndex = masterIndex
        End Sub
    End Class
    ''' <summary>
    ''' Enumerates Firefox frames by re-reading the frame count from FirefoxInterface on every
    ''' MoveNext and Current, so frames added or removed during enumeration are reflected at once.
    ''' </summary>
    Private Class FirefoxHTMLFramesCollectionEnumerator
        Implements IEnumerator
        Private m_MasterIndex As Int32
        Private index As Integer = -1
        ''' <summary>
        ''' Current repeats the Item lookup for the current index, after checking that index against
        ''' a freshly read length. Because every exception inside the Try is caught and wrapped,
        ''' including the InvalidOperationException thrown there for an index past the end, callers
        ''' only ever see InvalidOperationException. An unparsable length makes Current return
        ''' Nothing rather than throw.
        ''' </summary>
        Public ReadOnly Property Current As Object Implements IEnumerator.Current
            Get
                If Me.m_MasterIndex = -1 Then
                    Throw New InvalidOperationException
                End If
                Try
                    Dim lng As Integer
                    If Int32.TryParse(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & ".length"), lng) Then
                        If Me.index < lng Then
                            Dim frameMasterIndex As String = FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & "[" & Me.index.ToString() & "].document.toMasterIndex")
                            If String.IsNullOrEmpty(frameMasterIndex) Then
                                Return Nothing
                            Else
                                Dim intFrameIndex As Integer
                                If Int32.TryParse(frameMasterIndex, intFrameIndex) Then
                                    Return New FirefoxHTMLDocument(intFrameIndex)
                                Else
                                    Return Nothing
                                End If
                            End If
                        Else
                            Throw New InvalidOperationException
                        End If
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Throw New InvalidOperationException(ex.Message, ex)
                End Try
            End Get
        End Property
        ''' <summary>
        ''' With a master index of -1, enumeration ends immediately. Otherwise the index is advanced
        ''' and compared with the current length; if the length reply cannot be parsed as an
        ''' integer, enumeration stops.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            If Me.m_MasterIndex = -1 Then
                Return False
            Else
                Me.index += 1
                Dim lng As Integer
                If Int32.TryParse(FirefoxInterface.WriteString(FirefoxInterface.WriteFromMasterIndex(Me.m_MasterIndex) & ".length"), lng) Then
                    Return Me.index < lng
                Else
                    Return False
                End If
            End If
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            Me.index = -1
        End Sub
        Public Sub New(ByVal masterIndex As Integer)
            Me.m_MasterIndex = masterIndex
        End Sub
    End Class
    ''' <summary>
    ''' Wraps one mshtml element and adds the auto-complete bookkeeping fields that the page model
    ''' does not have. Navigation members such as Parent, Document, All and Children return new
    ''' wrappers on every call, so callers must compare elements with Equals rather than with Is.
    ''' </summary>
    Private Class InternetExplorerHTMLElement
        Implements IHTMLElement

        Private m_Element As mshtml.IHTMLElement
        Private m_ControlFunction As ControlFunction

        Public Property ControlFunction() As ControlFunction Implements IHTMLElement.ControlFunction
            Get
                Return m_ControlFunction
            End Get
            Set(ByVal value As ControlFunction)
                m_ControlFunction = value
            End Set
        End Property

        ''' <summary>
        ''' -1 is the default before any custom field has been assigned.
        ''' </summary>
        Private _CustomFieldIndex As Integer = -1
        Public Property CustomFieldIndex() As Integer Implements IHTMLElement.CustomFieldIndex
            Get
                Return _CustomFieldIndex
            End Get
            Set(ByVal value As Integer)
                _CustomFieldIndex = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor sets the group id to -1, while MultiPartIndex stays at 0.
        ''' </summary>
        Private m_MultiPartGroupId As Integer
        Private m_MultiPartIndex As Integer

        Public Property MultiPartGroupId() As Integer Implements IHTMLElement.MultiPartGroupId
            Get
                Return m_MultiPartGroupId
            End Get
            Set(ByVal value As Integer)
                m_MultiPartGroupId = value
            End Set
        End Property

        Public Property MultiPartIndex() As Integer Implements IHTMLElement.MultiPartIndex
            Get
                Return m_MultiPartIndex
            End Get
            Set(ByVal value As Integer)
                m_MultiPartIndex = value
            End Set
        End Property

        Public ReadOnly Property All As IHTMLElementCollection Implements IHTMLElement.All
            Get
                Return New InternetExplorerHTMLElementCollection(CType(m_Element.all, mshtml.IHTMLElementCollection))
            End Get
        End Property
        Public ReadOnly Property Children As IHTMLElementCollection Implements IHTMLElement.Children
            Get
                Return New InternetExplorerHTMLElementCollection(CType(m_Element.children, mshtml.IHTMLElementCollection))
            End Get
        End Property
        Public ReadOnly Property Document As IHTMLDocument Implements IHTMLElement.Document
            Get
                Return New InternetExplorerHTMLDocument(CType(m_Element.document, IHTMLDocument2))
            End Get
        End Property
        ''' <summary>
        ''' getAttribute is called twice, once to test for Nothing and once to read the value. A
        ''' missing attribute and any COM error both give String.Empty, so callers cannot tell an
        ''' absent attribute from an empty one. A non-string value is converted by CType.
        ''' </summary>
        Public Function GetAttribute(attributeName As String) As String Implements IHTMLElement.GetAttribute
            Try
                If m_Element.getAttribute(attributeName) Is Nothing Then
                    Return String.Empty
                Else
                    Return CType(m_Element.getAttribute(attributeName), String)
                End If
            Catch ex As Exception
                'can raise invalidargument
                'Errormanagement
                Return String.Empty
            End Try
        End Function
        ''' <summary>
        ''' Same pattern as GetAttribute, applied to "id". IsInSelection, Label and TextBefore all
        ''' rely on it returning String.Empty rather than Nothing.
        ''' </summary>
        Public ReadOnly Property IdAttribute As String Implements IHTMLElement.IdAttribute
            Get
                Try
                    If m_Element.getAttribute("id") Is Nothing Then
                        Return String.Empty
                    Else
                        Return CType(m_Element.getAttribute("id"), String)
                    End If
                Catch ex As Exception
                    'can raise invalidargument
                    'Errormanagement
                    Return String.Empty
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Nothing and an empty string both come back as String.Empty, and read errors are
        ''' swallowed. The setter, however, lets errors through.
        ''' </summary>
        Public Property InnerHTML As String Implements IHTMLElement.InnerHTML
            Get
                Try
                    If String.IsNullOrEmpty(m_Element.innerHTML) Then
                        Return String.Empty
                    Else
                        Return m_Element.innerHTML
                    End If
                Catch ex As Exception
                    'Errormanagement
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                m_Element.innerHTML = value
            End Set
        End Property
        Public Property InnerText As String Implements IHTMLElement.InnerText
            Get
                Try
                    If String.IsNullOrEmpty(m_Element.innerText) Then
                        Return String.Empty
                    Else
                        Return m_Element.innerText
                    End If
                Catch ex As Exception
                    'Errormanagement
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                m_Element.innerText = value
            End Set
        End Property
        ''' <summary>
        ''' Decides whether the element accepts typed or chosen input. For example, &lt;input
        ''' type="password"&gt; and an input with no type attribute both return True, because
        ''' GetAttribute gives "" and falls to Case Else. A checkbox, hidden or submit input returns
        ''' False, as does any tag other than input, textarea or select. The tag and type
        ''' comparisons ignore case.
        ''' </summary>
        Public ReadOnly Property IsInputElement As Boolean Implements IHTMLElement.IsInputElement
            Get
                Select Case TagName.ToLowerInvariant
                    Case "input"
                        Select Case GetAttribute("type").ToLowerInvariant
                            Case "button", "checkbox", "file", "hidden", "image", "radio", "reset", "submit"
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
        ''' Only a text selection can contain the element. Its HTML is lowercased and stripped of
        ''' double and single quotes, so id="Email" becomes id=email and can be matched against
        ''' "id=" plus the lowercased IdAttribute. For tag INPUT with id Email, a selection of
        ''' &lt;INPUT id="Email" type=text&gt; becomes &lt;input id=email type=text&gt;. The search
        ''' finds "&lt;input", then finds "id=email" before the next "&gt;", and returns True.
        ''' </summary>
        Public ReadOnly Property IsInSelection As Boolean Implements IHTMLElement.IsInSelection
            Get
                Try
                    Dim sel As IHTMLSelectionObject = CType(m_Element.document, mshtml.IHTMLDocument2).selection
                    Select Case sel.type.ToLowerInvariant
                        Case "text"
                            Dim selectionHTML As String = CType(sel.createRange(), IHTMLTxtRange).htmlText
                            selectionHTML = selectionHTML.ToLowerInvariant
                            If selectionHTML.Contains(ControlChars.Quote) Then
                                selectionHTML = selectionHTML.Replace(ControlChars.Quote, String.Empty)
                            End If
                            If selectionHTML.Contains("'"c) Then
                                selectionHTML = selectionHTML.Replace("'"c, String.Empty)
                            End If
                            Dim idx As Integer = 0
                            Dim lookFor As String = "<" & TagName.ToLowerInvariant
                            ' Each occurrence of "<tag" is tested in turn. An id or name match
                            ' counts only if it lies before the ">" that closes that same start
                            ' tag, so a match that belongs to a later element is rejected. Moving
                            ' idx forward by one then resumes the search after this occurrence.
                            While idx < selectionHTML.Length
                                idx = selectionHTML.IndexOf(lookFor, idx)
                                If idx = -1 Then
                                    Return False
                                Else
                                    Dim idxId As Integer = -1
                                    If Not String.IsNullOrEmpty(IdAttribute) Then
                                        idxId = selectionHTML.IndexOf("id=" & IdAttribute.ToLowerInvariant, idx)
                                    End If
                                    Dim idxName As Integer = -1
                                    If Not String.IsNullOrEmpty(NameAttribute) Then
                                        idxName = selectionHTML.IndexOf("name=" & NameAttribute.ToLowerInvariant, idx)
                                    End If
                                    Dim idxEnd As Integer = selectionHTML.IndexOf(">"c, idx)
                                    If idxId > -1 AndAlso idxId < idxEnd Then
                                        Return True
                                    ElseIf idxName > -1 AndAlso idxName < idxEnd Then
                                        Return True
                                    End If
                                End If
                                idx += 1
                            End While
                            Return False
                        ' A control selection or an empty selection never counts as containing
                        ' this element, and a selection type that is not recognised is treated the
                        ' same way.
                        Case "control", "none"
                            Return False
                        Case Else
                            Return False
                    End Select
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Searches every label in the owning document for the first one whose htmlFor equals this
        ''' element's id, using exact, case-sensitive string equality. An element without an id has
        ''' no label, and an error while scanning also gives Nothing.
        ''' </summary>
        Public ReadOnly Property Label As IHTMLLabelElement Implements IHTMLElement.Label
            Get
                If Not String.IsNullOrEmpty(IdAttribute) Then
                    Try
                        Dim lab As mshtml.IHTMLLabelElement
                        For Each lab In CType(CType(m_Element.document, IHTMLDocument2).all.tags("label"), mshtml.IHTMLElementCollection)
                            If Not String.IsNullOrEmpty(lab.htmlFor) Then
                                If lab.htmlFor = IdAttribute Then
                                    Return New InternetExplorerHTMLLabelElement(lab)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End If
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property NameAttribute As String Implements IHTMLElement.NameAttribute
            Get
                Try
                    If m_Element.getAttribute("name") Is Nothing Then
                        Return String.Empty
                    Else
                        Return CType(m_Element.getAttribute("name"), String)
                    End If
                Catch ex As Exception
                    'can raise invalidargument
                    'Errormanagement
                    Return String.Empty
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Uses the element's sourceIndex as its position in the document's All collection, so
        ''' "next" means next in document source order, not next sibling. The last element returns
        ''' Nothing. Each call builds new document and collection wrappers.
        ''' </summary>
        Public Function NextElement() As IHTMLElement Implements IHTMLElement.NextElement
            If SourceIndex < Document.All.Length - 1 Then
                Return Document.All(SourceIndex + 1)
            Else
                Return Nothing
            End If
        End Function
        Public Property OuterHTML As String Implements IHTMLElement.OuterHTML
            Get
                Try
                    If String.IsNullOrEmpty(m_Element.outerHTML) Then
                        Return String.Empty
                    Else
                        Return m_Element.outerHTML
                    End If
                Catch ex As Exception
                    'Errormanagement
                    Return String.Empty
                End Try
            End Get
            Set(value As String)
                m_Element.outerHTML = value
            End Set
        End Property
        ''' <summary>
        ''' The parent is wrapped afresh on every read, and the root element returns Nothing.
        ''' </summary>
        Public ReadOnly Property Parent As IHTMLElement Implements IHTMLElement.Parent
            Get
                If m_Element.parentElement Is Nothing Then
                    Return Nothing
                Else
                    Return New InternetExplorerHTMLElement(m_Element.parentElement)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the element just before this one in document source order, read from
        ''' Document.All by sourceIndex. Only a sourceIndex greater than 1 gets a predecessor;
        ''' otherwise the result is Nothing.
        ''' </summary>
        Public Function PreviousElement() As IHTMLElement Implements IHTMLElement.PreviousElement
            If SourceIndex > 1 Then
                Return Document.All(SourceIndex - 1)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Setting an attribute fails silently; any COM error is swallowed.
        ''' </summary>
        Public Sub SetAttribute(attributeName As String, attributeValue As String) Implements IHTMLElement.SetAttribute
            Try
                m_Element.setAttribute(attributeName, attributeValue)
            Catch ex As Exception
                'Errormanagement
            End Try
        End Sub
        Public ReadOnly Property SourceIndex As Integer Implements IHTMLElement.SourceIndex
            Get
                Return m_Element.sourceIndex
            End Get
        End Property
        Public ReadOnly Property TagName As String Implements IHTMLElement.TagName
            Get
                Return m_Element.tagName
            End Get
        End Property
        ''' <summary>
        ''' Finds the caption text that appears before a field, in two stages. First it looks inside
        ''' the parent's innerHTML for the text between the last "&gt;" before this element's
        ''' outerHTML and the element itself. For parent HTML &lt;b&gt;x&lt;/b&gt; Name: &lt;input
        ''' ...&gt;, that text is " Name: ", which becomes "Name:". If that fails, it walks
        ''' backwards through elements in source order.
        ''' </summary>
        Public ReadOnly Property TextBefore As String Implements IHTMLElement.TextBefore
            Get
                Dim parentElement As IHTMLElement = Me.Parent()
                If Not parentElement Is Nothing Then
                    Dim idx As Integer = parentElement.InnerHTML.IndexOf(Me.OuterHTML, StringComparison.OrdinalIgnoreCase)
                    If idx > -1 Then
                        ' LastIndexOf with start idx and count idx scans backwards from the
                        ' element's position toward the start of the parent's HTML. When no ">" is
                        ' found, the whole prefix before the element is used instead.
                        Dim idxStart As Integer = parentElement.InnerHTML.LastIndexOf(">"c, idx, idx)
                        Dim fullText As String
                        If idxStart > -1 Then
                            fullText = parentElement.InnerHTML.Substring(idxStart + 1, idx - idxStart - 1)
                        Else
                            fullText = parentElement.InnerHTML.Substring(0, idx)
                        End If
                        ' Entities are decoded before trimming, so "&amp;" counts as the single
                        ' character "&".
                        fullText = System.Web.HttpUtility.HtmlDecode(fullText).Trim
                        ' After trimming, the text must be longer than one character to count as a
                        ' caption, so a lone ":" or "*" is ignored and the search goes on to the
                        ' previous elements.
                        If fullText.Length > 1 Then
                            Return fullText
                        End If
                    End If
                End If
                ' The backward walk stops with String.Empty as soon as it reaches another input
                ' element or an option, so the caption of an earlier field is never borrowed.
                Dim prevElement As IHTMLElement = Me.PreviousElement()
                While Not prevElement Is Nothing
                    Dim fullText As String
                    If prevElement.IsInputElement OrElse prevElement.TagName.ToLowerInvariant = "option" Then
                        Return String.Empty
                    Else
                        ' For the parent itself, InnerText would include this field's own
                        ' surrounding text. Only the parent's HTML up to its first "<" is taken,
                        ' which is the text before its first child, and it is then decoded. Any
                        ' other previous element contributes its whole InnerText.
                        If parentElement Is Nothing OrElse Not prevElement.Equals(parentElement) Then
                            fullText = prevElement.InnerText()
                        Else
                            fullText = prevElement.InnerHTML.Substring(0, prevElement.InnerHTML.IndexOf("<"c))
                            fullText = System.Web.HttpUtility.HtmlDecode(fullText)
                        End If
                    End If
                    fullText = fullText.Trim
                    If fullText.Length > 1 Then
                        Return fullText
                    Else
                        prevElement = prevElement.PreviousElement()
                    End If
                End While
                Return String.Empty
            End Get
        End Property
        Public Property Title As String Implements IHTMLElement.Title
            Get
                If String.IsNullOrEmpty(m_Element.title) Then
                    Return String.Empty
                Else
                    Return m_Element.title
                End If
            End Get
            Set(value As String)
                m_Element.title = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike GetAttribute, a missing value is not turned into String.Empty here. CType of
        ''' Nothing to String yields Nothing, and only exceptions give String.Empty.
        ''' </summary>
        Public Property ValueAttribute As String Implements IHTMLElement.ValueAttribute
            Get
                Try
                    Return CType(m_Element.getAttribute("value"), String)
                Catch ex As Exception
                    'Errormanagement 
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                m_Element.setAttribute("value", value)
            End Set
        End Property
        ''' <summary>
        ''' Two wrappers are equal when they wrap the very same mshtml element object. This is what
        ''' lets TextBefore and the collection Contains methods recognise an element even though
        ''' each navigation call produces a new wrapper. Wrappers of any other type are never equal.
        ''' </summary>
        Public Overloads Function Equals(element As IHTMLElement) As Boolean Implements IHTMLElement.Equals
            If TypeOf element Is InternetExplorerHTMLElement Then
                Dim e As InternetExplorerHTMLElement = DirectCast(element, InternetExplorerHTMLElement)
                If m_Element Is e.m_Element Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Each new wrapper starts with no control function and no multipart group (-1). Those
        ''' values are per wrapper, so they are lost when the same element is wrapped again through
        ''' Parent, Document.All and similar members.
        ''' </summary>
        Public Sub New(element As mshtml.IHTMLElement)
            m_Element = element
            m_ControlFunction = ControlFunction.None

            m_MultiPartGroupId = -1
        End Sub
    End Class
    ''' <summary>
    ''' Thin pass-through around an mshtml label. InnerText is reached by casting the label to
    ''' mshtml.IHTMLElement, since the label interface itself does not expose it.
    ''' </summary>
    Private Class InternetExplorerHTMLLabelElement
        Implements IHTMLLabelElement
        Private m_Label As mshtml.IHTMLLabelElement
        Public Property AccessKey As String Implements IHTMLLabelElement.AccessKey
            Get
                Return m_Label.accessKey
            End Get
            Set(value As String)
                m_Label.accessKey = value
            End Set
        End Property
        Public Property HtmlFor As String Implements IHTMLLabelElement.HtmlFor
            Get
                Return m_Label.htmlFor
            End Get
            Set(value As String)
                m_Label.htmlFor = value
            End Set
        End Property
        Public Property InnerText As String Implements IHTMLLabelElement.InnerText
            Get
                Return CType(Me.m_Label, mshtml.IHTMLElement).innerText
            End Get
            Set(value As String)
                CType(Me.m_Label, mshtml.IHTMLElement).innerText = value
            End Set
        End Property
        ''' <summary>
        ''' Labels are equal only when they wrap the same mshtml label object.
        ''' </summary>
        Public Overloads Function Equals(ByVal label As InternetExplorerHTMLLabelElement) As Boolean
            If Me.m_Label Is label.m_Label Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Sub New(ByVal label As mshtml.IHTMLLabelElement)
            Me.m_Label = label
        End Sub
    End Class
    ''' <summary>
    ''' Wraps an mshtml IHTMLDocument2. All and Frames return new wrapper collections on every read.
    ''' </summary>
    Private Class InternetExplorerHTMLDocument
        Implements IHTMLDocument
        Private m_Document As IHTMLDocument2
        Public ReadOnly Property All As IHTMLElementCollection Implements IHTMLDocument.All
            Get
                Return New InternetExplorerHTMLElementCollection(Me.m_Document.all)
            End Get
        End Property
        Public ReadOnly Property Frames As IHTMLFramesCollection Implements IHTMLDocument.Frames
            Get
                Return New InternetExplorerHTMLFramesCollection(Me.m_Document.frames)
            End Get
        End Property
        ''' <summary>
        ''' Any selection type other than "none", compared without regard to case, counts as a
        ''' selection, including a control selection. Errors reading the selection count as no
        ''' selection.
        ''' </summary>
        Public ReadOnly Property HasSelection As Boolean Implements IHTMLDocument.HasSelection
            Get
                Try
                    Return Not Me.m_Document.selection.type.ToLowerInvariant = "none"
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' readyState comes back as Object, and any non-string value is reported as "unknown"
        ''' instead of being converted.
        ''' </summary>
        Public ReadOnly Property ReadyState As String Implements IHTMLDocument.ReadyState
            Get
                Dim re As Object = Me.m_Document.readyState
                If TypeOf re Is String Then
                    Return CStr(re)
                Else
                    Return "unknown"
                End If
            End Get
        End Property
        Public Property Title As String Implements IHTMLDocument.Title
            Get
                Return m_Document.title
            End Get
            Set(value As String)
                m_Document.title = value
            End Set
        End Property
        Public Property Url As String Implements IHTMLDocument.Url
            Get
                Return m_Document.url
            End Get
            Set(value As String)
                m_Document.url = value
            End Set
        End Property
        ''' <summary>
        ''' Documents are equal only when they wrap the same mshtml document object.
        ''' </summary>
        Public Overloads Function Equals(ByVal document As InternetExplorerHTMLDocument) As Boolean
            If Me.m_Document Is document.m_Document Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Sub New(ByVal document As IHTMLDocument2)
            Me.m_Document = document
        End Sub
    End Class
    ''' <summary>
    ''' Wraps an mshtml element collection and wraps each item on demand, so indexing the same
    ''' position twice gives two wrappers that are equal under Equals but are not the same object.
    ''' </summary>
    Private Class InternetExplorerHTMLElementCollection
        Implements IHTMLElementCollection
        Private m_Elements As mshtml.IHTMLElementCollection
        ''' <summary>
        ''' The index is passed straight to mshtml item; no range check or error handling is done
        ''' here.
        ''' </summary>
        Default Public ReadOnly Property Item(index As Int32) As IHTMLElement Implements IHTMLElementCollection.Item
            Get
                Return New InternetExplorerHTMLElement(CType(m_Elements.item(index), mshtml.IHTMLElement))
            End Get
        End Property
        Public ReadOnly Property Length As Int32 Implements IHTMLElementCollection.Length
            Get
                Return m_Elements.length
            End Get
        End Property
        ''' <summary>
        ''' The result is a filtered mshtml collection of elements with the given tag name, wrapped
        ''' the same way.
        ''' </summary>
        Public ReadOnly Property Tags(tagName As String) As IHTMLElementCollection Implements IHTMLElementCollection.Tags
            Get
                Return New InternetExplorerHTMLElementCollection(CType(m_Elements.tags(tagName), mshtml.IHTMLElementCollection))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New InternetExplorerHTMLElementCollectionEnumerator(Me.m_Elements)
        End Function
        ''' <summary>
        ''' Membership uses the element's own Equals against each wrapped item, which compares the
        ''' underlying COM element references. An element that is not an Internet Explorer wrapper
        ''' is never contained. This is a linear scan of the whole collection.
        ''' </summary>
        Public Function Contains(element As IHTMLElement) As Boolean Implements IHTMLElementCollection.Contains
            If TypeOf element Is InternetExplorerHTMLElement Then
                For Each el As InternetExplorerHTMLElement In Me
                    If element.Equals(el) Then
                        Return True
                    End If
                Next
                Return False
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Collections are equal only when they wrap the same mshtml collection object, not when
        ''' they merely hold the same elements.
        ''' </summary>
        Public Overloads Function Equals(ByVal collection As InternetExplorerHTMLElementCollection) As Boolean
            If Me.m_Elements Is collection.m_Elements Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Sub New(ByVal collection As mshtml.IHTMLElementCollection)
            Me.m_Elements = collection
        End Sub
    End Class
    ''' <summary>
    ''' Enumerates an mshtml element collection by integer position, wrapping each item as it is
    ''' read.
    ''' </summary>
    Private Class InternetExplorerHTMLElementCollectionEnumerator
        Implements IEnumerator
        Private m_Collection As mshtml.IHTMLElementCollection
        Private index As Integer = -1
        ''' <summary>
        ''' Each read of Current creates a new wrapper for the item at the current index. Only an
        ''' ArgumentOutOfRangeException is converted into InvalidOperationException; other errors
        ''' pass through unchanged.
        ''' </summary>
        Public ReadOnly Property Current As Object Implements IEnumerator.Current
            Get
                Try
                    Return New InternetExplorerHTMLElement(CType(m_Collection.item(index), mshtml.IHTMLElement))
                Catch ex As ArgumentOutOfRangeException
                    Throw New InvalidOperationException(ex.Message, ex)
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The collection length is read again on every call, so a live collection that grows or
        ''' shrinks changes where enumeration ends.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Me.index += 1
            Return Me.index < Me.m_Collection.length
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub
        Public Sub New(ByVal collection As mshtml.IHTMLElementCollection)
            Me.m_Collection = collection
        End Sub
    End Class
    ''' <summary>
    ''' Wraps the frames of an Internet Explorer document. Each indexed read returns the document of
    ''' that frame's window, or Nothing when it cannot be reached.
    ''' </summary>
    Private Class InternetExplorerHTMLFramesCollection
        Implements IHTMLFramesCollection
        Private m_Frames As mshtml.IHTMLFramesCollection2
        ''' <summary>
        ''' Reading a frame window's document directly throws UnauthorizedAccessException when the
        ''' access is refused, as for a frame from another domain. In that case the window is
        ''' queried as a service provider for its browser object, using the service and interface
        ''' ids named in the code, and that browser's Document is wrapped instead. Any other
        ''' failure, in either path, yields Nothing.
        ''' </summary>
        Public ReadOnly Property Item(index As Int32) As IHTMLDocument
            Get
                Try
                    Return New InternetExplorerHTMLDocument(CType(Me.m_Frames.item(CObj(index)), IHTMLWindow2).document)
                Catch ex As UnauthorizedAccessException
                    Try
                        Dim webBrowserAppServiceId As New System.Guid("0002DF05-0000-0000-C000-000000000046")
                        Dim webBrowser2InterfaceId As New System.Guid("D30C1661-CDAF-11D0-8A3E-00C04FC9E26E")
                        Dim serviceProvider As IServiceProvider = CType(CType(Me.m_Frames.item(CObj(index)), IHTMLWindow2), IServiceProvider)
                        Dim browserObject As Object = Nothing
                        serviceProvider.QueryService(webBrowserAppServiceId, webBrowser2InterfaceId, browserObject)
                        Dim browser As SHDocVw.WebBrowser = CType(browserObject, SHDocVw.WebBrowser)
                        Return New InternetExplorerHTMLDocument(CType(browser.Document, IHTMLDocument2))
                    Catch iex As Exception
                        Return Nothing
                    End Try
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The count is taken straight from mshtml without error handling.
        ''' </summary>
        Public ReadOnly Property Length As Int32 Implements IHTMLFramesCollection.Length
            Get
                Return Me.m_Frames.length
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New InternetExplorerHTMLFramesCollectionEnumerator(Me.m_Frames)
        End Function
        ''' <summary>
        ''' Frame collections are equal only when they wrap the same mshtml frames object.
        ''' </summary>
        Public Overloads Function Equals(ByVal collection As InternetExplorerHTMLFramesCollection) As Boolean
            If Me.m_Frames Is collection.m_Frames Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Sub New(ByVal collection As mshtml.IHTMLFramesCollection2)
            Me.m_Frames = collection
        End Sub
    End Class
    Partial Private Class InternetExplorerHTMLFramesCollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Holds the frames collection handed over by
        ''' InternetExplorerHTMLFramesCollection.GetEnumerator.
        ''' </summary>
        Private m_Collection As mshtml.IHTMLFramesCollection2
    End Class

#End Region

End Class
End Namespace

#End Region
