''' <summary>
''' Declares the frmGraphicsTestBed class, which has no members of its own.
''' </summary>
Public Class frmGraphicsTestBed

End Class
