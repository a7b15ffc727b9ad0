' Lets the user pick a calling code from a combo box listing every entry of
' Globalization.CallingCodes, followed by a localized "other" placeholder. Choosing the
' placeholder shows the custom entry label and text box, and OK closes the form with an OK result.
Option Explicit On 
Option Strict On

''' <summary>
''' Dialog for inputting country specific calling code.
''' </summary>
''' <remarks></remarks>
Public Class frmCallingCodeSettings

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Font = UI.Fonts.WindowFont

        Dim code As Globalization.CallingCode
        For Each code In Globalization.CallingCodes
            comCallingCode.Items.Add(code)
        Next

        Dim ResourceMgr = New System.Resources.ResourceManager("Zalnezo.Strings",
            System.Reflection.Assembly.GetExecutingAssembly())
        ' The placeholder is a plain string, not a CallingCode, and the selection handler relies
        ' on that to tell it apart.
        Dim OtherListItemPlaceHolder = ResourceMgr.GetString("OtherListItemPlaceholder")
        comCallingCode.Items.Add(OtherListItemPlaceHolder)
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub comCallingCode_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles comCallingCode.SelectionChangeCommitted
        ' Any item that is not a CallingCode, which means the placeholder, reveals the custom
        ' entry fields.
        If TypeOf DirectCast(sender, ComboBox).SelectedItem Is Globalization.CallingCode Then
            Me.lblCustomCallingCode.Hide()
            Me.txtCustomCallingCode.Hide()
        Else
            Me.lblCustomCallingCode.Show()
            Me.txtCustomCallingCode.Show()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region

End Class
