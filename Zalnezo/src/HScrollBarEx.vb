' Specializes ScrollBarEx for horizontal layout. It reports a horizontal orientation and a default
' size 300 pixels wide by the system's horizontal scroll bar height. It maps client points to
' scroll areas by comparing X against the arrow and scroll box bounds that the base class
' supplies.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class HScrollBarEx
	Inherits ScrollBarEx
	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides ReadOnly Property DefaultSize() As Size
		Get
			Return New Size(300, SystemInformation.HorizontalScrollBarHeight)
		End Get
	End Property

	Protected Overrides ReadOnly Property Orientation() As ScrollOrientation
		Get
			Return System.Windows.Forms.ScrollOrientation.HorizontalScroll
		End Get
	End Property

	Protected Overrides Function HitTest(ByVal ptClient As Point) As ScrollBarEx.ScrollArea
		Dim bounds As Rectangle = New Rectangle(0, 0, Width, Height)
		If Not bounds.Contains(ptClient) Then
			Return ScrollArea.None
		ElseIf (ptClient.X < UpArrowBounds.Right) Then
			Return ScrollArea.UpArrow
		ElseIf (ptClient.X < ScrollBoxBounds.Left) Then
			Return ScrollArea.PageUp
		ElseIf (ptClient.X < ScrollBoxBounds.Right) Then
			Return ScrollArea.ScrollBox
		ElseIf (ptClient.X < DownArrowBounds.Left) Then
			Return ScrollArea.PageDown
		Else
			Return ScrollArea.DownArrow
		End If
	End Function
End Class
