''' <summary>
''' Hosts a newly created InstantSearchBox as a ToolStrip item and exposes that hosted control
''' through the InstantSearchBox property.
''' </summary>
<System.Windows.Forms.Design.ToolStripItemDesignerAvailability( _
 System.Windows.Forms.Design.ToolStripItemDesignerAvailability.ToolStrip)> _
Public Class ToolStripInstantSearchBox
    Inherits ToolStripControlHost

    Public Sub New()
        MyBase.New(New InstantSearchBox())

    End Sub

    Public ReadOnly Property InstantSearchBox() As InstantSearchBox
        Get
            Return CType(Me.Control, InstantSearchBox)
        End Get
    End Property
End Class
