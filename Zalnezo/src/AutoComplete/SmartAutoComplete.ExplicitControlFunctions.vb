' Assigns a control function to the form fields of an HTML document and its frames for
' autocomplete. Each qualifying input, textarea and select element gets its function from
' GetControlFunction and is added to the shared DeterminateControls list.
Namespace AutoComplete
Partial Public Class SmartAutoComplete


    ''' <summary>
    ''' A null document returns at once, which also ends the frame recursion. With
    ''' selectedElementsOnly, elements outside the selection are skipped in every document visited.
    ''' </summary>
    Private Shared Sub DetermineControlFunctionsExplicit(ByVal doc As IHTMLDocument, ByVal mode As DetermineControlFunctionMode, Optional ByVal selectedElementsOnly As Boolean = False)
        If doc Is Nothing Then Exit Sub

        Dim elem As IHTMLElement
        Dim innerDoc As IHTMLDocument

        For Each elem In doc.All.Tags("input")
            If selectedElementsOnly AndAlso Not elem.IsInSelection Then
                Continue For
            End If
            ' The type is lowercased, so "Submit" and "submit" are both skipped. Any other type,
            ' such as text or password, falls to Case Else and is classified.
            Select Case elem.GetAttribute("type").ToLowerInvariant()
                Case "button" : Continue For
                Case "checkbox" : Continue For
                Case "file" : Continue For
                Case "hidden" : Continue For
                Case "image" : Continue For
                Case "radio" : Continue For
                Case "reset" : Continue For
                Case "submit" : Continue For

                Case Else
                    elem.ControlFunction = GetControlFunction(elem, mode)
                    DeterminateControls.Add(elem)
            End Select
        Next

        For Each elem In doc.All.Tags("textarea")
            If selectedElementsOnly AndAlso Not elem.IsInSelection Then
                Continue For
            End If
            elem.ControlFunction = GetControlFunction(elem, mode)
            DeterminateControls.Add(elem)
        Next

        For Each elem In doc.All.Tags("select")
            If selectedElementsOnly AndAlso Not elem.IsInSelection Then
                Continue For
            End If
            elem.ControlFunction = GetControlFunction(elem, mode)
            DeterminateControls.Add(elem)
        Next

        ' Each frame is visited with the same mode and selection flag, so its controls go into the
        ' same list under the same rules.
        For Each innerDoc In doc.Frames
            If Not innerDoc Is Nothing Then
                DetermineControlFunctionsExplicit(innerDoc, mode, selectedElementsOnly)
            End If
        Next
    End Sub

End Class
End Namespace
