' Stand-in for Internet Explorer's interop assemblies (mshtml and SHDocVw). It declares only the
' types and members the vault calls on them, so the vault builds and runs where Internet Explorer
' is absent. It is not a working COM interop assembly: nothing here talks to Internet Explorer.

Namespace mshtml

    Public Interface IHTMLElement
        ReadOnly Property all() As Object
        ReadOnly Property children() As Object
        ReadOnly Property document() As Object
        Function getAttribute(ByVal strAttributeName As String) As Object
        Sub setAttribute(ByVal strAttributeName As String, ByVal AttributeValue As Object)
        Property innerHTML() As String
        Property innerText() As String
        Property outerHTML() As String
        ReadOnly Property parentElement() As IHTMLElement
        ReadOnly Property sourceIndex() As Integer
        ReadOnly Property tagName() As String
        Property title() As String
    End Interface

    Public Interface IHTMLElementCollection
        Inherits System.Collections.IEnumerable

        ReadOnly Property length() As Integer
        Function item(ByVal name As Object) As Object
        Function tags(ByVal tagName As Object) As Object
    End Interface

    Public Interface IHTMLLabelElement
        Property accessKey() As String
        Property htmlFor() As String
    End Interface

    Public Interface IHTMLDocument2
        ReadOnly Property all() As IHTMLElementCollection
        ReadOnly Property frames() As IHTMLFramesCollection2
        ReadOnly Property readyState() As String
        ReadOnly Property selection() As IHTMLSelectionObject
        Property title() As String
        Property url() As String
    End Interface

    Public Interface IHTMLFramesCollection2
        ReadOnly Property length() As Integer
        Function item(ByRef pvarIndex As Object) As Object
    End Interface

    Public Interface IHTMLWindow2
        ReadOnly Property document() As IHTMLDocument2
    End Interface

    Public Interface IHTMLSelectionObject
        ReadOnly Property type() As String
        Function createRange() As Object
    End Interface

    Public Interface IHTMLTxtRange
        ReadOnly Property htmlText() As String
    End Interface

End Namespace

Namespace SHDocVw

    Public Interface WebBrowser
        ReadOnly Property Document() As Object
    End Interface

End Namespace
