''' <summary>
''' Link label that swaps the framework hand cursor for one loaded from user32 whenever the mouse
''' moves, and can set all its link colors at once.
''' </summary>
Public Class LinkLabelEx
    Inherits LinkLabel

    Private Declare Auto Function LoadCursor Lib "user32.dll" (ByVal hInstance As IntPtr, ByVal lpCursorName As Integer) As IntPtr

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If OverrideCursor IsNot Nothing AndAlso OverrideCursor = Cursors.Hand Then
            OverrideCursor = New Cursor(LoadCursor(IntPtr.Zero, Win32.Cursor.Hand))
        End If
    End Sub

    ''' <summary>
    ''' Giving the normal, active and visited states one color means clicking or visiting the link
    ''' never changes how it looks.
    ''' </summary>
    Overloads Sub SetLinkColor(ByVal color As Color)
        LinkColor = color
        ActiveLinkColor = color
        VisitedLinkColor = color
    End Sub
End Class
