' Extends ListView with its own ImageList, set up in the constructor for 16 by 16 pixel, 32-bit
' colour images and exposed read-only, hidden from the designer's property grid.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class ListViewEx
	Inherits ListView

	Public Sub New()
		With _InternalImageList
			.ImageSize = New Size(16, 16)
			.ColorDepth = ColorDepth.Depth32Bit
		End With
	End Sub

	Private _InternalImageList As New ImageList

	<Browsable(False)> _
	Public ReadOnly Property InternalImageList() As ImageList
		Get
			Return _InternalImageList
		End Get
	End Property

End Class
