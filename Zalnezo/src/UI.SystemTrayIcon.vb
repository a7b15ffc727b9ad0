Option Strict On

Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports Zalnezo.Marshal
Imports Zalnezo.List

Partial Public Class UI

#Region "System Tray Icon"

  Partial Public Class SystemTrayIcon
    ''' <summary>
    ''' The tooltip is set only in the constructor and does not follow the file opened later.
    ''' </summary>
    Private Icon As NotifyIcon
    Private DoubleClickTimer As Timers.Timer
    Private SessionEnding As Boolean = False


    Public Sub New()
      Icon = New NotifyIcon()

      With Icon
        .Icon = New System.Drawing.Icon(My.Resources.zalnezo, 16, 16)

        'Build menu
        .ContextMenuStrip = New ContextMenuStripEx()
        With .ContextMenuStrip
          .Font = Zalnezo.UI.Fonts.WindowFont
          .RenderMode = ToolStripRenderMode.ManagerRenderMode
          .Renderer = CType(Zalnezo.UI.Theming.ToolStripRenderer, ToolStripRenderer)
        End With
        BuildMenu(CType(.ContextMenuStrip, ContextMenuStripEx))

        'Populate tooltip
        Dim tip As String
        ' The finished text must fit in 63 characters, the most NotifyIcon.Text accepts. A
        ' 70-character tip keeps its first 62 characters plus the ellipsis, 63 in all.
        If Zalnezo.File.CurrentFile Is Nothing Then
          'No file open. Just use the product name as the tooltip
          tip = Application.ProductName
        Else
          'Get tooltip format string
          tip = Strings.GetString("Zalnezo.SystemTrayIcon.Strings", GetType(SystemTrayIcon).Assembly, "ToolTipTemplate")

          'App name placeholder
          tip = tip.Replace("{0}", Application.ProductName)

          'File name placeholder
          tip = tip.Replace("{1}", Zalnezo.File.CurrentFile.Name)
        End If

        'Truncate tooltip
        If tip.Length > 63 Then
          'Maximum 63 characters allowed for tooltips
          .Text = tip.Substring(0, 62) + "…" '1 UNICODE char => 1 UI char in the Tahoma font
        Else
          .Text = tip
        End If

        'Handle click event
        AddHandler .MouseUp, AddressOf Icon_MouseUp

        'Temporary handler for context menu item state management
        AddHandler .ContextMenuStrip.Opening, AddressOf ContextMenuStripEx_Opening

        'Handle double click event
        AddHandler .DoubleClick, AddressOf itmRestore_Click
      End With

      'Configure double click timer
      DoubleClickTimer = New Timers.Timer()
      With DoubleClickTimer
        .Interval = SystemInformation.DoubleClickTime
        ' Elapsed is marshalled through Win32.MessageListener instead of running on a thread-pool
        ' thread.
        .SynchronizingObject = CType(Win32.MessageListener, System.ComponentModel.ISynchronizeInvoke)
        AddHandler .Elapsed, AddressOf DoubleClickTimer_Elapsed
      End With
    End Sub

    ''' <summary>
    ''' Each Show adds handlers to static events and one to LoadedContexts. Hide undoes both, so the
    ''' two calls must pair. With no icon nothing happens.
    ''' </summary>
    Public Sub Show()
      If Not Icon Is Nothing Then
        Icon.Visible = True

        'Application exit handler
        AddHandler Application.ApplicationExit, AddressOf ApplicationExitHandler
        ' SystemEvents keeps this instance reachable until Hide removes the handler.
        AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf ApplicationExitHandler

        'We only show the icon if the main form is invisible,
        'therefore we consider it as if this app was minimized to tray
        LoadedContexts += 1

        If Options.UserOptions.ShowSystemTrayIconNotification Then
          'Show icon notification
          Dim dlg As frmSystemTrayIconNotification = New frmSystemTrayIconNotification()
          dlg.Show()
        End If
      End If
    End Sub

    ''' <summary>
    ''' Disposes the timer, the menu and the icon, so this instance cannot be shown again.
    ''' </summary>
    Public Sub Hide()
      If Not DoubleClickTimer Is Nothing Then
        With DoubleClickTimer
          RemoveHandler .Elapsed, AddressOf DoubleClickTimer_Elapsed
          .Dispose()
        End With
        DoubleClickTimer = Nothing
      End If

      If Not Icon Is Nothing Then
        'Application exit handler
        RemoveHandler Application.ApplicationExit, AddressOf ApplicationExitHandler
        RemoveHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf ApplicationExitHandler

        'Hide icon
        Icon.Visible = False
        If Not Icon.ContextMenuStrip Is Nothing Then
          Icon.ContextMenuStrip.Dispose()
        End If

        ' The shutdown runs while the icon still exists, before Icon.Dispose and before
        ' LoadedContexts drops.
        If SessionEnding Then
          'Exit application, disposing everything
          ApplicationShutdown()
        End If

        'Dispose system tray icon
        Icon.Dispose()

        'We only show the icon if the main form is invisible,
        'therefore we consider it as if this app was minimized to tray
        LoadedContexts -= 1
      End If
    End Sub

  End Class

#End Region

End Class
