Imports System.Windows.Forms

Public Class frmAutoCompleteWorking

    ''' <summary>
    ''' A close can be requested before Shown. It is then deferred until Shown, so the notice still
    ''' appears.
    ''' </summary>
    Dim CanClose As Boolean = False
    Dim CloseRequested As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont
        Me.ControlBox = False
    End Sub

    ''' <summary>
    ''' The notice must not take focus from the window being filled.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Sub frmAutoCompleteWorking_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'need to do this for screen capture & region selection cases
        ' because the window running frmAutoComplete is running in a separate 
        'thread from the user's original window, making it inactive.
        Win32.SetForegroundWindow(Me.Handle)
    End Sub

    Private Sub frmAutoCompleteWorking_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'we want these to show well, so wait. shouldn't be more than half a second.
        CanClose = True
        If CloseRequested Then
            Me.Close()
        End If
    End Sub

    Public Sub RequestClose()
        ' InvokeRequired and Invoke need a handle, so this waits until one exists.
        Do Until Me.IsHandleCreated
        Loop

        If Me.InvokeRequired Then
            ' The flags and Close are only touched on the form's own thread.
            Me.Invoke(New MethodInvoker(AddressOf RequestClose))
        Else
            CloseRequested = True
            If CanClose Then
                Me.Close()
            End If
        End If

    End Sub


End Class
