' Holds the designer-generated half of the main form: disposal of its component container, the
' menu items, scroll host and search box declared WithEvents, and private fields that keep
' drag-and-drop state for tree nodes and list items. Disposal releases the container first, then
' always defers to the base form.
Option Strict On
Option Explicit On
Option Infer Off

Imports Zalnezo.My.Resources
Imports Zalnezo.List
Imports System.Deployment.Application
Imports System.Web
Imports Zalnezo.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base form's disposal run even if disposing the component
        ' container throws.
        Try
            If disposing Then
                ' The Nothing check covers a form whose container was never assigned.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The base form receives the same flag whether disposing is True or False.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents itmSortAscending As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents itmSortDescending As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents CustomScrollBarControlHost As Zalnezo.CustomScrollBarControlHost
    Friend WithEvents itmWeb As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents itmHomePage As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents itmSupportWebsite As Zalnezo.ToolStripMenuItemEx

#Region " Member Variables "

    Private m_InterfaceLocked As Boolean

    ''' <summary>
    ''' Drag state lives in fields so that it persists between the separate event handler calls of a
    ''' single drag operation.
    ''' </summary>
    Private DragNode As System.Windows.Forms.TreeNode
    Private DragRectangle As System.Drawing.Rectangle
    Private DragItemSource As Zalnezo.List.ListItem
    Private DragItemDeserialized As Zalnezo.List.ListItem
    Private DragRightClick As Boolean
    Private DragRightClickMenuMode As Boolean
    Private DragRightClickEffect As DragEffectResult
    Private DragHoverNode As System.Windows.Forms.TreeNode
    Private DragHoverStartTime As Long
    Private DragLastScrollTime As Long
    Private Const DragHoverExpandDelay As Integer = 3300000
    Private Const DragScrollBorder As Integer = 7
    Private Const DragScrollDelay As Integer = 1000000

    Friend WithEvents InstantSearchBox As Zalnezo.ToolStripInstantSearchBox

#End Region

End Class
