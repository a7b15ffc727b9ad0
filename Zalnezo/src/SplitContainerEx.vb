Imports System.Drawing
Imports System.Windows.Forms

Public Class SplitContainerEx
    Inherits SplitContainer

    Public Overloads Property SplitterWidth() As Integer
        Get
            Return MyBase.SplitterWidth
        End Get
        Set(ByVal value As Integer)
            ' SplitContainer rejects widths below 1, so zero or negative values become 1.
            If value > 0 Then
                MyBase.SplitterWidth = value
            Else
                MyBase.SplitterWidth = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Scaling can throw ArgumentOutOfRangeException over the splitter width. The width then
    ''' becomes 1 and the scale step is not retried.
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        Try
            MyBase.ScaleControl(factor, specified)
        Catch ex As ArgumentOutOfRangeException
            'user is trying to set the SplitterWidth on the designer
            'fatal error if X was set to 0, instead set it to 1
            Me.SplitterWidth = 1
        End Try
    End Sub
End Class
