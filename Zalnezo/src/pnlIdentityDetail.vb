' A partial user control that draws on a transparent base and shows identity details in labelled
' rows grouped by table layouts and spacer panels. It keeps the identity it presents, exposes an
' EditIdentity event, and frees its designer component container when disposed.
Imports System.Security

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pnlIdentityDetail
    Inherits TransparentUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls' events.
    ''' </summary>
    Friend WithEvents lblCreditCard3ExpiryValue As System.Windows.Forms.Label
    Friend WithEvents pnlSpacerCustom As System.Windows.Forms.Panel
    Friend WithEvents tblCustom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkEditCustom As LinkLabelEx
    Friend WithEvents pnlSpacerSecurity As System.Windows.Forms.Panel
    Friend WithEvents tblSecurity As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDateModifiedDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblSharingDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblSharingValue As System.Windows.Forms.Label
    Friend WithEvents lnkEditSharing As LinkLabelEx
    Friend WithEvents lblDateModifiedValue As System.Windows.Forms.Label

#Region "Declarations and Types"
    Private Identity As List.ListItem.Identity

    Public Event EditIdentity As EditIdentityEventHandler
#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if disposing the container throws.
        Try
            ' Owned components are released only on explicit disposal, not from the finalizer. The
            ' Nothing check covers the case where no components were ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
