' Extends DataGridView with a designer-visible border color, drawn over the edge when BorderStyle
' is FixedSingle, and lets Escape cancel a cell edit in progress.
Imports System.Windows.Forms
Imports System.Windows
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing
Public Class DataGridViewEx
    Inherits DataGridView

    Private m_BorderColor As Color = SystemColors.ControlDark
    Public Sub New()

    End Sub
    ''' <summary>
    ''' This Reset and ShouldSerialize pair lets the designer reset BorderColor and save it only
    ''' when it differs from ControlDark.
    ''' </summary>
    Public Sub ResetBorderColor()
        BorderColor = SystemColors.ControlDark
    End Sub

    Public Function ShouldSerializeBorderColor() As Boolean
        Return BorderColor <> SystemColors.ControlDark
    End Function
    <Category("Appearance"), Browsable(True), Description("The border color when BorderStyle is set to FixedSingle.")> _
    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal value As Color)
            m_BorderColor = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Using pen As New Pen(BorderColor, 1)
                ' Width - 1 and Height - 1 keep the one-pixel outline inside the control; a 100 by
                ' 50 grid gets a rectangle from (0, 0) to (99, 49).
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Returning True marks Escape as handled, so it is not processed any further.
        If keyData = Keys.Escape AndAlso IsCurrentCellInEditMode Then
            CancelEdit()
            EndEdit()

            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
