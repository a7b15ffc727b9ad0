' The page the stand-in helper serves: a small tolerant HTML parser, the element tree it builds,
' the live values of the form controls, and the two ways of writing the page back out (markup as
' the page would serialise it, and the page with its current field values).

Imports System.Net
Imports System.Text

Namespace BrowserHelper

    Public MustInherit Class PageNode
        Public Property Parent As PageElement
    End Class

    Public Class PageText
        Inherits PageNode

        Public ReadOnly Property Text As String

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class PageElement
        Inherits PageNode

        Private Shared ReadOnly VoidTags As String() =
            {"area", "base", "br", "col", "embed", "hr", "img", "input", "link", "meta", "param", "source", "track", "wbr"}
        Private Shared ReadOnly RawTextTags As String() = {"script", "style", "textarea", "title"}

        ''' <summary>Lower case, as parsed.</summary>
        Public ReadOnly Property Tag As String
        Public ReadOnly Property Attributes As New List(Of KeyValuePair(Of String, String))
        Public ReadOnly Property Children As New List(Of PageNode)

        ' The control's current value, once something other than the markup has set it.
        Private _value As String
        Private _valueSet As Boolean
        ' An option's selectedness, once set.
        Private _selected As Boolean?

        Public Sub New(tag As String)
            Me.Tag = tag
        End Sub

        Public ReadOnly Property IsVoid As Boolean
            Get
                Return Array.IndexOf(VoidTags, Tag) >= 0
            End Get
        End Property

        Public ReadOnly Property IsRawText As Boolean
            Get
                Return Array.IndexOf(RawTextTags, Tag) >= 0
            End Get
        End Property

        Public Function GetAttribute(name As String) As String
            For Each a In Attributes
                If String.Equals(a.Key, name, StringComparison.OrdinalIgnoreCase) Then Return a.Value
            Next
            Return Nothing
        End Function

        Public Sub SetAttribute(name As String, value As String)
            name = name.ToLowerInvariant()
            For i = 0 To Attributes.Count - 1
                If Attributes(i).Key = name Then
                    Attributes(i) = New KeyValuePair(Of String, String)(name, value)
                    AfterSetAttribute(name)
                    Return
                End If
            Next
            Attributes.Add(New KeyValuePair(Of String, String)(name, value))
            AfterSetAttribute(name)
        End Sub

        ' Setting "selected" on an option selects it, and in a single-choice list unselects the
        ' others, as a page does while the list has not been changed by the user.
        Private Sub AfterSetAttribute(name As String)
            If name = "selected" AndAlso Tag = "option" Then
                Dim owner = OwnerSelect()
                If owner IsNot Nothing AndAlso owner.GetAttribute("multiple") Is Nothing Then
                    For Each o In owner.Options()
                        o._selected = False
                    Next
                End If
                _selected = True
            End If
        End Sub

        ''' <summary>Child nodes that are elements.</summary>
        Public Function ChildElements() As List(Of PageElement)
            Return Children.OfType(Of PageElement)().ToList()
        End Function

        ''' <summary>Every element below this one, in document order.</summary>
        Public Function Descendants() As List(Of PageElement)
            Dim result As New List(Of PageElement)
            AddDescendants(result)
            Return result
        End Function

        Private Sub AddDescendants(result As List(Of PageElement))
            For Each child In ChildElements()
                result.Add(child)
                child.AddDescendants(result)
            Next
        End Sub

        Public Function TextContent() As String
            Dim b As New StringBuilder
            AppendText(b)
            Return b.ToString()
        End Function

        Private Sub AppendText(b As StringBuilder)
            For Each n In Children
                If TypeOf n Is PageText Then
                    b.Append(DirectCast(n, PageText).Text)
                Else
                    Dim e = DirectCast(n, PageElement)
                    ' Unlike a browser's textContent, this leaves out the text inside script and
                    ' style elements.
                    If e.Tag <> "script" AndAlso e.Tag <> "style" Then e.AppendText(b)
                End If
            Next
        End Sub

        ''' <summary>The rendered text: white space runs collapse to one space, ends trimmed.</summary>
        Public Function InnerText() As String
            ' Unlike a browser's innerText, there are no line breaks for br or block elements, and
            ' non-breaking spaces, which a browser keeps, collapse too since Char.IsWhiteSpace
            ' counts them.
            Return Collapse(TextContent())
        End Function

        Public Shared Function Collapse(s As String) As String
            Dim b As New StringBuilder
            Dim space = False
            For Each c In s
                If Char.IsWhiteSpace(c) Then
                    space = True
                Else
                    If space AndAlso b.Length > 0 Then b.Append(" "c)
                    space = False
                    b.Append(c)
                End If
            Next
            Return b.ToString()
        End Function

        ' ---- form controls ----

        Public ReadOnly Property InputType As String
            Get
                Dim t = GetAttribute("type")
                Return If(String.IsNullOrEmpty(t), "text", t.ToLowerInvariant())
            End Get
        End Property

        ''' <summary>input, textarea and select: the kinds of element whose value a user edits.</summary>
        Public ReadOnly Property IsFormControl As Boolean
            Get
                Return Tag = "input" OrElse Tag = "textarea" OrElse Tag = "select"
            End Get
        End Property

        Public Function Options() As List(Of PageElement)
            Return Descendants().Where(Function(e) e.Tag = "option").ToList()
        End Function

        Public Function OwnerSelect() As PageElement
            Dim p = Parent
            While p IsNot Nothing
                If p.Tag = "select" Then Return p
                p = p.Parent
            End While
            Return Nothing
        End Function

        Public Function IsSelected() As Boolean
            If _selected.HasValue Then Return _selected.Value
            Return GetAttribute("selected") IsNot Nothing
        End Function

        Public Function SelectedOption() As PageElement
            Dim opts = Options()
            For Each o In opts
                If o.IsSelected() Then Return o
            Next
            ' A browser reads "" from a multiple list with nothing selected and, in a single list,
            ' falls back to the first enabled option; this stub returns the first option in both
            ' cases.
            Return opts.FirstOrDefault()
        End Function

        ''' <summary>
        ''' The value a script reads, or Nothing for elements that have none (a div has no value).
        ''' </summary>
        Public Function CurrentValue() As String
            Select Case Tag
                Case "input"
                    If _valueSet Then Return _value
                    If InputType = "checkbox" OrElse InputType = "radio" Then Return If(GetAttribute("value"), "on")
                    Return If(GetAttribute("value"), String.Empty)
                Case "textarea"
                    If _valueSet Then Return _value
                    Return TextContent()
                Case "select"
                    Dim o = SelectedOption()
                    Return If(o Is Nothing, String.Empty, o.CurrentValue())
                Case "option"
                    Return If(GetAttribute("value"), InnerText())
                Case "button"
                    Return If(GetAttribute("value"), String.Empty)
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>Sets the value as a script would; returns False where there is no value.</summary>
        Public Function SetValue(value As String) As Boolean
            Select Case Tag
                Case "input", "textarea"
                    _value = value
                    _valueSet = True
                    Return True
                Case "select"
                    For Each o In Options()
                        If o.CurrentValue() = value Then
                            o.SetAttribute("selected", "selected")
                            Return True
                        End If
                    Next
                    ' With no match the old selection stays, where a browser unselects all
                    ' options; with a match in a multiple list the others stay selected, where a
                    ' browser leaves only that one.
                    Return True
                Case "option", "button"
                    SetAttribute("value", value)
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ' ---- markup ----

        ''' <summary>Markup of this element; with liveValues, the controls' current values.</summary>
        Public Function OuterHtml(Optional liveValues As Boolean = False) As String
            Dim b As New StringBuilder
            WriteElement(b, liveValues)
            Return b.ToString()
        End Function

        Public Function InnerHtml(Optional liveValues As Boolean = False) As String
            Dim b As New StringBuilder
            WriteChildren(b, liveValues)
            Return b.ToString()
        End Function

        Private Sub WriteElement(b As StringBuilder, liveValues As Boolean)
            Dim attrs = New List(Of KeyValuePair(Of String, String))(Attributes)
            If liveValues Then
                If Tag = "input" AndAlso InputType <> "checkbox" AndAlso InputType <> "radio" Then
                    attrs.RemoveAll(Function(a) a.Key = "value")
                    If CurrentValue() <> String.Empty Then attrs.Add(New KeyValuePair(Of String, String)("value", CurrentValue()))
                ElseIf Tag = "option" Then
                    attrs.RemoveAll(Function(a) a.Key = "selected")
                    Dim owner = OwnerSelect()
                    If IsSelected() OrElse (owner IsNot Nothing AndAlso owner.SelectedOption() Is Me) Then
                        attrs.Add(New KeyValuePair(Of String, String)("selected", "selected"))
                    End If
                End If
            End If
            b.Append("<"c).Append(Tag)
            For Each a In attrs
                b.Append(" "c).Append(a.Key)
                b.Append("=""").Append(Encode(a.Value, True)).Append(""""c)
            Next
            b.Append(">"c)
            If IsVoid Then Return
            If liveValues AndAlso Tag = "textarea" Then
                b.Append(Encode(CurrentValue(), False))
            Else
                WriteChildren(b, liveValues)
            End If
            b.Append("</").Append(Tag).Append(">"c)
        End Sub

        ' Escapes what markup needs escaped and leaves every other character as it is.
        Private Shared Function Encode(s As String, attribute As Boolean) As String
            ' A browser's serialiser also writes U+00A0 as &nbsp;, which this leaves as the
            ' character.
            s = s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
            Return If(attribute, s.Replace("""", "&quot;"), s)
        End Function

        Private Sub WriteChildren(b As StringBuilder, liveValues As Boolean)
            For Each n In Children
                If TypeOf n Is PageText Then
                    Dim t = DirectCast(n, PageText).Text
                    b.Append(If(IsRawText AndAlso Tag <> "textarea" AndAlso Tag <> "title", t, Encode(t, False)))
                Else
                    DirectCast(n, PageElement).WriteElement(b, liveValues)
                End If
            Next
        End Sub

    End Class

    ''' <summary>The document: a root holding the top-level nodes, plus the page's URL.</summary>
    Public Class PageDocument

        Public ReadOnly Property Root As New PageElement("#document")
        Public Property Url As String

        Private _all As List(Of PageElement)

        ''' <summary>Every element of the page in document order; an element's place here is its sourceIndex.</summary>
        Public Function All() As List(Of PageElement)
            ' Built once and kept, unlike a browser's live collections, and lacking the html, head
            ' and body elements a browser adds when the markup leaves them out.
            If _all Is Nothing Then _all = Root.Descendants()
            Return _all
        End Function

        Public Function SourceIndex(e As PageElement) As Integer
            Return All().IndexOf(e)
        End Function

        Public Property Title As String
            Get
                Dim t = All().FirstOrDefault(Function(e) e.Tag = "title")
                Return If(t Is Nothing, String.Empty, PageElement.Collapse(t.TextContent()))
            End Get
            Set(value As String)
                Dim t = All().FirstOrDefault(Function(e) e.Tag = "title")
                ' A browser adds a new title to the head when the page has a head but no title;
                ' here nothing happens.
                If t Is Nothing Then Return
                t.Children.Clear()
                t.Children.Add(New PageText(value) With {.Parent = t})
            End Set
        End Property

        ''' <summary>The form controls, in document order.</summary>
        Public Function Controls() As List(Of PageElement)
            Return All().Where(Function(e) e.IsFormControl).ToList()
        End Function

        ''' <summary>One line per control: its name (or id), type and current value.</summary>
        Public Function FieldReport() As String
            Dim b As New StringBuilder
            For Each c In Controls()
                Dim key = If(c.GetAttribute("name"), If(c.GetAttribute("id"), "(unnamed)"))
                Dim kind = If(c.Tag = "input", c.InputType, c.Tag)
                Dim value = c.CurrentValue()
                If c.Tag = "input" AndAlso (kind = "checkbox" OrElse kind = "radio") Then
                    value = If(c.GetAttribute("checked") IsNot Nothing, "checked", "unchecked")
                End If
                b.Append("field ").Append(key).Append(" [").Append(kind).Append("] = ").Append(value).Append(Chr(10))
            Next
            Return b.ToString()
        End Function

        ''' <summary>The page as markup, each control carrying its current value.</summary>
        Public Function SavedHtml() As String
            Return "<!DOCTYPE html>" & Chr(10) & Root.InnerHtml(liveValues:=True) & Chr(10)
        End Function

        ' ---- parsing ----

        Public Shared Function Parse(html As String) As PageDocument
            Dim doc As New PageDocument
            Dim current As PageElement = doc.Root
            Dim i = 0
            Dim textStart = 0

            While i < html.Length
                ' Only "<" followed by a letter, "/", "!" or "?" starts markup; any other "<" is text.
                If html(i) <> "<"c OrElse i + 1 >= html.Length OrElse
                   Not (Char.IsLetter(html(i + 1)) OrElse "/!?".IndexOf(html(i + 1)) >= 0) Then
                    i += 1
                    Continue While
                End If
                If i > textStart Then AddText(current, html.Substring(textStart, i - textStart))

                ' Comments, the doctype and "<?" sections are dropped, while a browser keeps
                ' comments and "<?" sections as comment nodes and writes them back out.
                If String.CompareOrdinal(html, i, "<!--", 0, 4) = 0 Then
                    Dim e = html.IndexOf("-->", i + 4, StringComparison.Ordinal)
                    i = If(e < 0, html.Length, e + 3)
                ElseIf i + 1 < html.Length AndAlso (html(i + 1) = "!"c OrElse html(i + 1) = "?"c) Then
                    Dim e = html.IndexOf(">"c, i)
                    i = If(e < 0, html.Length, e + 1)
                ElseIf i + 1 < html.Length AndAlso html(i + 1) = "/"c Then
                    Dim e = html.IndexOf(">"c, i)
                    If e < 0 Then e = html.Length - 1
                    Dim name = html.Substring(i + 2, e - i - 2).Trim().ToLowerInvariant()
                    ' Close the nearest open element of that name; a stray end tag is dropped.
                    Dim p = current
                    While p IsNot Nothing AndAlso p IsNot doc.Root AndAlso p.Tag <> name
                        p = p.Parent
                    End While
                    ' A lone "</p>" becomes an empty p and "</br>" a br in a browser; here both
                    ' are dropped.
                    If p IsNot Nothing AndAlso p IsNot doc.Root Then current = p.Parent
                    i = e + 1
                Else
                    Dim selfClosing As Boolean
                    Dim el = ParseStartTag(html, i, selfClosing)
                    current = CloseImplied(current, el.Tag)
                    el.Parent = current
                    current.Children.Add(el)
                    If el.IsRawText AndAlso Not selfClosing Then
                        ' Any "</" plus the name ends the text here, "</scripts" included, whereas
                        ' a browser needs white space, "/" or ">" right after the name.
                        Dim e = html.IndexOf("</" & el.Tag, i, StringComparison.OrdinalIgnoreCase)
                        If e < 0 Then e = html.Length
                        Dim raw = html.Substring(i, e - i)
                        ' A browser drops this leading newline in pre and listing as well.
                        If el.Tag = "textarea" AndAlso raw.StartsWith(Chr(10)) Then raw = raw.Substring(1)
                        If raw.Length > 0 Then
                            Dim text = If(el.Tag = "textarea" OrElse el.Tag = "title", WebUtility.HtmlDecode(raw), raw)
                            el.Children.Add(New PageText(text) With {.Parent = el})
                        End If
                        Dim close = html.IndexOf(">"c, e)
                        i = If(close < 0, html.Length, close + 1)
                    ElseIf Not el.IsVoid AndAlso Not selfClosing Then
                        current = el
                    End If
                End If
                textStart = i
            End While
            If html.Length > textStart Then AddText(current, html.Substring(textStart))
            Return doc
        End Function

        Private Shared Sub AddText(parent As PageElement, raw As String)
            parent.Children.Add(New PageText(WebUtility.HtmlDecode(raw)) With {.Parent = parent})
        End Sub

        ' The few end tags HTML lets a page leave out, for the tags a form page uses.
        Private Shared Function CloseImplied(current As PageElement, tag As String) As PageElement
            Dim closes As String()
            Select Case tag
                Case "option" : closes = {"option"}
                Case "li" : closes = {"li"}
                Case "tr" : closes = {"tr", "td", "th"}
                Case "td", "th" : closes = {"td", "th"}
                Case "p", "div", "form", "table", "ul", "ol", "h1", "h2", "h3", "fieldset" : closes = {"p"}
                Case Else : Return current
            End Select
            ' Only the innermost open element is checked: "<p><b>x<div>" puts the div inside the p
            ' here, while a browser closes the p first.
            If Array.IndexOf(closes, current.Tag) >= 0 Then Return current.Parent
            Return current
        End Function

        Private Shared Function ParseStartTag(html As String, ByRef i As Integer, ByRef selfClosing As Boolean) As PageElement
            Dim p = i + 1
            Dim start = p
            While p < html.Length AndAlso Not Char.IsWhiteSpace(html(p)) AndAlso html(p) <> ">"c AndAlso html(p) <> "/"c
                p += 1
            End While
            Dim el As New PageElement(html.Substring(start, p - start).ToLowerInvariant())
            selfClosing = False
            While p < html.Length
                Dim c = html(p)
                If c = ">"c Then
                    p += 1
                    Exit While
                ElseIf c = "/"c Then
                    selfClosing = (p + 1 < html.Length AndAlso html(p + 1) = ">"c)
                    p += 1
                ElseIf Char.IsWhiteSpace(c) Then
                    p += 1
                Else
                    Dim ns = p
                    While p < html.Length AndAlso Not Char.IsWhiteSpace(html(p)) AndAlso html(p) <> "="c AndAlso html(p) <> ">"c AndAlso html(p) <> "/"c
                        p += 1
                    End While
                    Dim name = html.Substring(ns, p - ns).ToLowerInvariant()
                    While p < html.Length AndAlso Char.IsWhiteSpace(html(p))
                        p += 1
                    End While
                    Dim value = String.Empty
                    If p < html.Length AndAlso html(p) = "="c Then
                        p += 1
                        While p < html.Length AndAlso Char.IsWhiteSpace(html(p))
                            p += 1
                        End While
                        If p < html.Length AndAlso (html(p) = """"c OrElse html(p) = "'"c) Then
                            Dim q = html(p)
                            Dim e = html.IndexOf(q, p + 1)
                            If e < 0 Then e = html.Length
                            value = html.Substring(p + 1, e - p - 1)
                            p = Math.Min(e + 1, html.Length)
                        Else
                            Dim vs = p
                            While p < html.Length AndAlso Not Char.IsWhiteSpace(html(p)) AndAlso html(p) <> ">"c
                                p += 1
                            End While
                            value = html.Substring(vs, p - vs)
                        End If
                    End If
                    If el.GetAttribute(name) Is Nothing Then
                        el.Attributes.Add(New KeyValuePair(Of String, String)(name, WebUtility.HtmlDecode(value)))
                    End If
                End If
            End While
            i = p
            Return el
        End Function

    End Class

End Namespace
