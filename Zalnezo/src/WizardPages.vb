''' <summary>
''' Tab control allowing transparent back colours that, outside design mode, answers TCM_ADJUSTRECT
''' with 1 and skips default handling, so the page area is not shrunk for tab headers.
''' </summary>
Public Class WizardPages
    Inherits TabControl

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        UpdateStyles()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' TCM_ADJUSTRECT
        If (m.Msg = &H1328 AndAlso Not DesignMode) Then
            m.Result = New IntPtr(1)
        Else
            MyBase.WndProc(m)
        End If
    End Sub

End Class
