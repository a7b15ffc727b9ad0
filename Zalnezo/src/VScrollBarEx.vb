''' <summary>
''' Makes the ScrollBarEx base vertical: it reports vertical orientation, defaults to the system
''' scroll bar width by 300 pixels, and finds the area under a point by comparing its Y with the
''' part bounds from top to bottom.
''' </summary>
Public Class VScrollBarEx
    Inherits ScrollBarEx
    
    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(SystemInformation.VerticalScrollBarWidth, 300)
        End Get
    End Property

    Protected Overrides ReadOnly Property Orientation() As System.Windows.Forms.ScrollOrientation
        Get
            Return Windows.Forms.ScrollOrientation.VerticalScroll
        End Get
    End Property

    Protected Overrides Function HitTest(ByVal ptClient As Point) As ScrollBarEx.ScrollArea
        ' A point outside the control's own rectangle hits nothing, so the checks below only see
        ' points inside it.
        With New Rectangle(0, 0, Me.Width, Me.Height)
            If Not .Contains(ptClient) Then
                Return ScrollArea.None
            End If
        End With

        ' The checks use strict less-than, so a point on a boundary goes to the lower area: Y
        ' equal to ScrollBoxBounds.Top gives ScrollBox.
        If ptClient.Y < Me.UpArrowBounds.Bottom Then
            Return ScrollArea.UpArrow
        End If

        If ptClient.Y < Me.ScrollBoxBounds.Top Then
            Return ScrollArea.PageUp
        End If

        If ptClient.Y < Me.ScrollBoxBounds.Bottom Then
            Return ScrollArea.ScrollBox
        End If

        If ptClient.Y < Me.DownArrowBounds.Top Then
            Return ScrollArea.PageDown
        End If

        ' Any Y at or below DownArrowBounds.Top lands here.
        Return ScrollArea.DownArrow
    End Function

End Class
