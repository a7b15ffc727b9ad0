' Evaluates the script lines the vault sends, against the page, and words the answers the way the
' vault reads them.
'
' A script is a chain of members joined by "." (a "." inside an argument comes escaped as
' Chr(2) & "."), starting at document, window, activeWindow, clear, isValidWindow or
' fromMasterIndex(i;j;...). A member may take one argument in parentheses; Chr(3) separates a
' name from a value. "[n]" indexes a collection. toMasterIndex hands out the number under which
' the object is kept in the master table (an element list gives its elements' numbers joined by
' ","), and fromMasterIndex takes such numbers back. "clear" empties the table.
' Chrome wraps a script run inside a frame as "{framePath}[script]".
'
' Answers: the value as text; "::null::" for null or an empty string (the vault reads both as
' String.Empty); "::error::" and a message where a page script would throw.

Imports System.Globalization
Imports System.Text

Namespace BrowserHelper

    Public Class ScriptException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The page's window; in Firefox, activeWindow.content.</summary>
    Public Class PageWindow
        Public Property Document As PageDocument
    End Class

    ''' <summary>The frames of a window or document. The served page holds no frame documents.</summary>
    Public Class FrameList
        Public ReadOnly Property Windows As New List(Of PageWindow)
    End Class

    ''' <summary>Firefox's browser window (activeWindow): the page sits in its content.</summary>
    Public Class BrowserWindow
        Public Property Content As PageWindow
    End Class

    Public Class ScriptEngine

        Public Const NullAnswer As String = "::null::"
        Public Const ErrorAnswer As String = "::error::"
        Public Const BrowserWindowUri As String = "chrome://browser/content/browser.xul"
        Public Const CredentialDialogUri As String = "chrome://global/content/commonDialog.xul"

        Private ReadOnly _window As PageWindow
        Private ReadOnly _browser As BrowserWindow
        Private ReadOnly _credentialDialog As Boolean
        Private ReadOnly _masters As New List(Of Object)
        Private ReadOnly _masterIndex As New Dictionary(Of Object, Integer)

        Public ReadOnly Property Document As PageDocument

        ''' <param name="credentialDialog">Play Firefox's credential prompt instead of a page.</param>
        Public Sub New(document As PageDocument, credentialDialog As Boolean)
            Me.Document = document
            _window = New PageWindow With {.Document = document}
            _browser = New BrowserWindow With {.Content = _window}
            _credentialDialog = credentialDialog
        End Sub

        ''' <summary>One request in, one answer out.</summary>
        Public Function Answer(request As String) As String
            Try
                Return Format(Run(request))
            Catch ex As ScriptException
                Return ErrorAnswer & ex.Message
            End Try
        End Function

        Private Function Run(request As String) As Object
            Dim script = request
            Dim scope As PageWindow = _window
            If script.StartsWith("{", StringComparison.Ordinal) Then
                Dim close = script.IndexOf("}[", StringComparison.Ordinal)
                If close < 0 OrElse Not script.EndsWith("]", StringComparison.Ordinal) Then
                    Throw New ScriptException("SyntaxError: malformed frame context")
                End If
                scope = ResolveFrame(script.Substring(1, close - 1))
                script = script.Substring(close + 2, script.Length - close - 3)
            End If

            Dim segments = SplitMembers(script)
            Dim first = segments(0)
            Dim value As Object
            Select Case first.Name
                Case "clear"
                    If segments.Count > 1 OrElse first.HasArgument Then Throw Unsupported(script)
                    _masters.Clear()
                    _masterIndex.Clear()
                    Return Nothing
                Case "isValidWindow"
                    ' The served page is always a page the helper can script.
                    If segments.Count > 1 OrElse first.HasArgument Then Throw Unsupported(script)
                    Return True
                Case "document" : value = scope.Document
                Case "window" : value = scope
                Case "activeWindow" : value = _browser
                Case "fromMasterIndex"
                    If Not first.HasArgument Then Throw Unsupported(script)
                    value = FromMasterIndex(first.Argument)
                Case Else
                    Throw New ScriptException("ReferenceError: " & first.Name & " is not defined")
            End Select
            If first.HasArgument AndAlso first.Name <> "fromMasterIndex" Then Throw Unsupported(first.Name & "()")
            value = ApplyIndexes(value, first)

            For s = 1 To segments.Count - 1
                value = Member(value, segments(s))
                value = ApplyIndexes(value, segments(s))
            Next
            Return value
        End Function

        ' "frames[0].frames[1]": a path of frame windows from the top window.
        Private Function ResolveFrame(path As String) As PageWindow
            Dim w = _window
            If path.Length = 0 Then Return w
            For Each part In path.Split("."c)
                Dim n As Integer
                If Not part.StartsWith("frames[", StringComparison.Ordinal) OrElse Not part.EndsWith("]", StringComparison.Ordinal) OrElse
                   Not Integer.TryParse(part.Substring(7, part.Length - 8), NumberStyles.None, CultureInfo.InvariantCulture, n) Then
                    Throw New ScriptException("SyntaxError: bad frame path " & path)
                End If
                Dim frames = FramesOf(w.Document)
                If n >= frames.Windows.Count Then Throw New ScriptException("TypeError: " & path & " is undefined")
                w = frames.Windows(n)
            Next
            Return w
        End Function

        Private Function FramesOf(doc As PageDocument) As FrameList
            ' The page model has no frame documents, so every frame list is empty.
            Return New FrameList
        End Function

        ' ---- master table ----

        Private Function ToMasterIndex(value As Object) As Object
            If value Is Nothing Then Return Nothing
            If TypeOf value Is List(Of PageElement) Then
                Return String.Join(",", DirectCast(value, List(Of PageElement)).Select(Function(e) Register(e).ToString(CultureInfo.InvariantCulture)))
            End If
            If TypeOf value Is String OrElse TypeOf value Is Boolean OrElse TypeOf value Is Integer Then
                Throw New ScriptException("TypeError: a value is not an object")
            End If
            Return Register(value).ToString(CultureInfo.InvariantCulture)
        End Function

        Private Function Register(o As Object) As Integer
            Dim index As Integer
            If _masterIndex.TryGetValue(o, index) Then Return index
            index = _masters.Count
            _masters.Add(o)
            _masterIndex.Add(o, index)
            Return index
        End Function

        Private Function FromMasterIndex(argument As String) As Object
            Dim found As New List(Of Object)
            For Each part In argument.Split(";"c)
                Dim n As Integer
                If Not Integer.TryParse(part, NumberStyles.None, CultureInfo.InvariantCulture, n) Then
                    Throw New ScriptException("SyntaxError: bad master index '" & part & "'")
                End If
                If n >= _masters.Count Then Throw New ScriptException("TypeError: master index " & part & " is undefined")
                found.Add(_masters(n))
            Next
            If found.Count = 1 Then Return found(0)
            If found.All(Function(o) TypeOf o Is PageElement) Then Return found.Cast(Of PageElement)().ToList()
            Throw New ScriptException("TypeError: master indexes " & argument & " are not all elements")
        End Function

        ' ---- members ----

        Private Function Member(target As Object, m As Segment) As Object
            If m.Name = "toMasterIndex" AndAlso Not m.HasArgument Then Return ToMasterIndex(target)
            If target Is Nothing Then Throw New ScriptException("TypeError: cannot read '" & m.Name & "' of null")

            If TypeOf target Is PageElement Then Return ElementMember(DirectCast(target, PageElement), m)
            If TypeOf target Is PageDocument Then Return DocumentMember(DirectCast(target, PageDocument), m)
            If TypeOf target Is List(Of PageElement) Then
                Dim list = DirectCast(target, List(Of PageElement))
                Select Case Key(m)
                    Case "length" : Return list.Count
                    Case "tags()"
                        Return list.Where(Function(e) String.Equals(e.Tag, m.Argument, StringComparison.OrdinalIgnoreCase)).ToList()
                End Select
            ElseIf TypeOf target Is PageWindow Then
                Dim w = DirectCast(target, PageWindow)
                Select Case Key(m)
                    Case "document" : Return w.Document
                    Case "length" : Return FramesOf(w.Document).Windows.Count
                    Case "frames" : Return FramesOf(w.Document)
                End Select
            ElseIf TypeOf target Is FrameList Then
                If Key(m) = "length" Then Return DirectCast(target, FrameList).Windows.Count
            ElseIf TypeOf target Is BrowserWindow Then
                Select Case Key(m)
                    Case "documentURI" : Return If(_credentialDialog, CredentialDialogUri, BrowserWindowUri)
                    Case "content" : Return DirectCast(target, BrowserWindow).Content
                    Case "fillCredentials()"
                        If _credentialDialog Then Return FillCredentials(m)
                End Select
            End If
            Throw Unsupported(m.Name & If(m.HasArgument, "()", String.Empty))
        End Function

        Private Function ElementMember(e As PageElement, m As Segment) As Object
            Select Case Key(m)
                Case "all" : Return e.Descendants()
                Case "children" : Return e.ChildElements()
                Case "document" : Return Document
                Case "parent" : Return If(e.Parent Is Document.Root, Nothing, e.Parent)
                Case "label" : Return LabelOf(e)
                Case "attribute()"
                    Dim sep = m.Argument.IndexOf(ChrW(3))
                    If sep < 0 Then Return e.GetAttribute(m.Argument)
                    e.SetAttribute(m.Argument.Substring(0, sep), m.Argument.Substring(sep + 1))
                    Return Nothing
                Case "id" : Return If(e.GetAttribute("id"), String.Empty)
                Case "name" : Return If(e.GetAttribute("name"), String.Empty)
                Case "innerHTML" : Return e.InnerHtml()
                Case "outerHTML" : Return e.OuterHtml()
                Case "innerText" : Return e.InnerText()
                Case "textBefore" : Return TextBefore(e)
                Case "tagName" : Return e.Tag.ToUpperInvariant()
                Case "title" : Return If(e.GetAttribute("title"), String.Empty)
                Case "title()"
                    e.SetAttribute("title", m.Argument)
                    Return Nothing
                Case "value" : Return e.CurrentValue()
                Case "value()"
                    If Not e.SetValue(m.Argument) Then Throw Unsupported("value() on " & e.Tag)
                    Return Nothing
                Case "sourceIndex" : Return Document.SourceIndex(e)
                Case "isInSelection" : Return False ' the served page has no selection
                Case "accessKey" : Return If(e.GetAttribute("accesskey"), String.Empty)
                Case "accessKey()"
                    e.SetAttribute("accesskey", m.Argument)
                    Return Nothing
                Case "htmlFor"
                    If e.Tag <> "label" Then Return Nothing
                    Return If(e.GetAttribute("for"), String.Empty)
            End Select
            Throw Unsupported(m.Name & If(m.HasArgument, "()", String.Empty))
        End Function

        Private Function DocumentMember(d As PageDocument, m As Segment) As Object
            Select Case Key(m)
                Case "all" : Return d.All()
                Case "frames" : Return FramesOf(d)
                Case "hasSelection" : Return False
                ' A browser's document.readyState reports "loading" or "interactive" while the
                ' page is still being parsed, but this stub always answers "complete" and never
                ' changes it.
                Case "readyState" : Return "complete"
                Case "title" : Return d.Title
                Case "title()"
                    d.Title = m.Argument
                    Return Nothing
                Case "URL" : Return d.Url
                Case "URL()"
                    d.Url = m.Argument
                    Return Nothing
            End Select
            Throw Unsupported(m.Name & If(m.HasArgument, "()", String.Empty))
        End Function

        Private Function ApplyIndexes(value As Object, m As Segment) As Object
            For Each n In m.Indexes
                If TypeOf value Is FrameList Then
                    Dim frames = DirectCast(value, FrameList).Windows
                    If n >= frames.Count Then Return Nothing
                    value = frames(n)
                ElseIf TypeOf value Is List(Of PageElement) Then
                    Dim list = DirectCast(value, List(Of PageElement))
                    If n >= list.Count Then Return Nothing
                    value = list(n)
                ElseIf value Is Nothing Then
                    Throw New ScriptException("TypeError: cannot index null")
                Else
                    Throw Unsupported("[" & n.ToString(CultureInfo.InvariantCulture) & "]")
                End If
            Next
            Return value
        End Function

        ' The label that names a control: a label whose "for" is the control's id, else the label
        ' around it.
        Private Function LabelOf(e As PageElement) As PageElement
            Dim id = e.GetAttribute("id")
            If Not String.IsNullOrEmpty(id) Then
                For Each l In Document.All()
                    If l.Tag = "label" AndAlso l.GetAttribute("for") = id Then Return l
                Next
            End If
            Dim p = e.Parent
            While p IsNot Nothing
                If p.Tag = "label" AndAlso p.GetAttribute("for") Is Nothing Then Return p
                p = p.Parent
            End While
            Return Nothing
        End Function

        ''' <summary>
        ''' The text a reader sees just before the element: first the text between the previous tag
        ''' and the element inside its parent; if that is a character or less, the text of earlier
        ''' elements, stopping with nothing at another control or an option.
        ''' </summary>
        Private Function TextBefore(e As PageElement) As String
            Dim parent = e.Parent
            If parent IsNot Nothing Then
                Dim b As New StringBuilder
                Dim i = parent.Children.IndexOf(e) - 1
                While i >= 0 AndAlso TypeOf parent.Children(i) Is PageText
                    b.Insert(0, DirectCast(parent.Children(i), PageText).Text)
                    i -= 1
                End While
                Dim near = b.ToString().Trim()
                If near.Length > 1 Then Return near
            End If

            Dim all = Document.All()
            For index = Document.SourceIndex(e) - 1 To 1 Step -1
                Dim prev = all(index)
                If IsInputElement(prev) OrElse prev.Tag = "option" Then Return String.Empty
                Dim text As String
                If prev Is parent Then
                    Dim b As New StringBuilder
                    For Each n In prev.Children
                        If TypeOf n IsNot PageText Then Exit For
                        b.Append(DirectCast(n, PageText).Text)
                    Next
                    text = b.ToString()
                Else
                    text = prev.InnerText()
                End If
                text = text.Trim()
                If text.Length > 1 Then Return text
            Next
            Return String.Empty
        End Function

        Private Shared Function IsInputElement(e As PageElement) As Boolean
            Select Case e.Tag
                Case "input"
                    Select Case e.InputType
                        Case "button", "checkbox", "file", "hidden", "image", "radio", "reset", "submit"
                            Return False
                    End Select
                    Return True
                Case "textarea", "select"
                    Return True
            End Select
            Return False
        End Function

        ' Firefox's credential prompt takes a user name and a password, which the helper puts in
        ' the page's first text field and first password field.
        Private Function FillCredentials(m As Segment) As Object
            Dim sep = m.Argument.IndexOf(ChrW(3))
            If sep < 0 Then Throw New ScriptException("TypeError: fillCredentials needs a user name and a password")
            Dim user = Document.Controls().FirstOrDefault(Function(c) c.Tag = "input" AndAlso (c.InputType = "text" OrElse c.InputType = "email"))
            Dim pass = Document.Controls().FirstOrDefault(Function(c) c.Tag = "input" AndAlso c.InputType = "password")
            If user Is Nothing OrElse pass Is Nothing Then Throw New ScriptException("TypeError: the prompt has no credential fields")
            user.SetValue(m.Argument.Substring(0, sep))
            pass.SetValue(m.Argument.Substring(sep + 1))
            Return Nothing
        End Function

        ' ---- words ----

        Private Shared Function Format(value As Object) As String
            If value Is Nothing Then Return NullAnswer
            If TypeOf value Is String Then
                Dim s = DirectCast(value, String)
                Return If(s.Length = 0, NullAnswer, s)
            End If
            If TypeOf value Is Boolean Then Return If(DirectCast(value, Boolean), "true", "false")
            If TypeOf value Is Integer Then Return DirectCast(value, Integer).ToString(CultureInfo.InvariantCulture)
            Throw New ScriptException("TypeError: the result is an object; ask for its toMasterIndex")
        End Function

        Private Shared Function Unsupported(what As String) As ScriptException
            Return New ScriptException("TypeError: " & what & " is not supported here")
        End Function

        Private Shared Function Key(m As Segment) As String
            Return If(m.HasArgument, m.Name & "()", m.Name)
        End Function

        ' ---- splitting ----

        Private Class Segment
            Public Name As String
            Public HasArgument As Boolean
            Public Argument As String
            Public ReadOnly Indexes As New List(Of Integer)
        End Class

        ' Splits at each "." not escaped by a Chr(2) before it, then reads each piece as
        ' name, optional "(argument)", optional "[n]"s. The argument runs to the piece's last ")".
        Private Shared Function SplitMembers(script As String) As List(Of Segment)
            Dim pieces As New List(Of String)
            Dim b As New StringBuilder
            For i = 0 To script.Length - 1
                Dim c = script(i)
                If c = "."c Then
                    If b.Length > 0 AndAlso b(b.Length - 1) = ChrW(2) Then
                        b(b.Length - 1) = "."c
                        Continue For
                    End If
                    pieces.Add(b.ToString())
                    b.Clear()
                Else
                    b.Append(c)
                End If
            Next
            pieces.Add(b.ToString())

            Dim result As New List(Of Segment)
            For Each piece In pieces
                Dim seg As New Segment
                Dim p = 0
                While p < piece.Length AndAlso (Char.IsLetterOrDigit(piece(p)) OrElse piece(p) = "_"c OrElse piece(p) = "$"c)
                    p += 1
                End While
                seg.Name = piece.Substring(0, p)
                If seg.Name.Length = 0 Then Throw New ScriptException("SyntaxError: unexpected '" & piece & "'")
                Dim rest = piece.Substring(p)
                If rest.StartsWith("(", StringComparison.Ordinal) Then
                    Dim close = rest.LastIndexOf(")"c)
                    If close < 0 Then Throw New ScriptException("SyntaxError: missing ) in '" & piece & "'")
                    seg.HasArgument = True
                    seg.Argument = rest.Substring(1, close - 1)
                    rest = rest.Substring(close + 1)
                End If
                While rest.Length > 0
                    Dim close = rest.IndexOf("]"c)
                    Dim n As Integer
                    If Not rest.StartsWith("[", StringComparison.Ordinal) OrElse close < 0 OrElse
                       Not Integer.TryParse(rest.Substring(1, close - 1), NumberStyles.None, CultureInfo.InvariantCulture, n) Then
                        Throw New ScriptException("SyntaxError: unexpected '" & rest & "'")
                    End If
                    seg.Indexes.Add(n)
                    rest = rest.Substring(close + 1)
                End While
                result.Add(seg)
            Next
            Return result
        End Function

    End Class

End Namespace
