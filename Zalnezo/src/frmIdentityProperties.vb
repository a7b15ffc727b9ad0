' Declares the designer-side half of a Windows Forms dialog: a field for each child control, plus
' three Friend fields that code elsewhere in the assembly can read or assign. The controls are
' declared WithEvents, so event handlers declared with Handles clauses on them can bind to them.
' Dispose releases the designer's component container and then hands off to the base form. The
' class is Partial, so these fields are shared with its other part, which builds and handles the
' controls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmIdentityProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if releasing the
        ' component container throws.
        Try
            ' When disposing is False, the call comes from the finalizer, and managed objects must
            ' not be touched. The container can also be Nothing if the designer never created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base form is disposed last, after the component container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents fields, assigning a new control to a field moves any Handles-clause handlers
    ''' over to the new control and unhooks them from the old one.
    ''' </summary>
    Friend WithEvents ilUserIcons As System.Windows.Forms.ImageList
    Friend WithEvents comDisplayName As System.Windows.Forms.ComboBox
    Friend WithEvents lblDisplayName As System.Windows.Forms.Label
    Friend WithEvents lnkChangeLocalizationSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents comGender As System.Windows.Forms.ComboBox
    Friend WithEvents lblGender As System.Windows.Forms.Label
    Friend WithEvents rbTelephoneNoDefault As System.Windows.Forms.RadioButton
    Friend WithEvents lnkChangeCallingCode As System.Windows.Forms.LinkLabel
    Friend WithEvents rbEmailNoDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddressMailing As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddressNoDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddressBilling As System.Windows.Forms.RadioButton
    Friend WithEvents txtCreditCard1Number As System.Windows.Forms.TextBox
    Friend WithEvents grpCreditCard1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCreditCard2Number As System.Windows.Forms.TextBox
    Friend WithEvents txtCreditCard3Number As System.Windows.Forms.TextBox
    Friend WithEvents rbCreditCard2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCard1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCardNoDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCard3 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents comParentGroup As Zalnezo.GroupHierarchyComboBox
    Friend WithEvents picInformationIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblSmartAutoCompleteWarning As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents grpNotes As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpCustomFields As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpAutoComplete As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpParentGroup As Zalnezo.GroupBoxLightweight
    Friend WithEvents hkcAutoComplete As Zalnezo.HotKeyCompositeControl
    Friend WithEvents btnIcon As Zalnezo.ButtonLightweight
    Friend WithEvents txtDescription As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom1Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom1 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom2Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom2 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom3Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom3 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom4Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom4 As Zalnezo.PromptTextBox

#Region "   Member Variables"

    ''' <summary>
    ''' No initializer is given, so this stays Nothing until some other code assigns it.
    ''' </summary>
    Friend Identity As List.ListItem.Identity

#End Region

#Region "   Member Properties"

    ''' <summary>
    ''' Each address kind has its own language field, and the two are set independently of each
    ''' other.
    ''' </summary>
    Friend AddressMailingLanguage As Globalization.Language
    Friend AddressBillingLanguage As Globalization.Language

#End Region

End Class
