Option Strict On
Option Explicit On 

Public Class PathLabel
    Inherits Label

    ''' <summary>
    ''' Hidden from the designer's property grid. The setter ignores Value and always forces
    ''' AutoSize off, so the label keeps its laid-out size.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing, prevent setting of the property
            MyBase.AutoSize = False
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        ' PathEllipsis trims the middle of the text so that the start and the final path segment
        ' stay visible within ClientRectangle.
        Dim flags As TextFormatFlags = TextFormatFlags.PathEllipsis

        TextRenderer.DrawText(e.Graphics, Me.Text, _
                        Me.Font, Me.ClientRectangle, _
                        Me.ForeColor, flags)

    End Sub


End Class
