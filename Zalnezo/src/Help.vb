''' <summary>
''' Opens the compiled help file beside the executable, either at its default page or at a page
''' chosen by topic. A single hidden form, made on the first call that finds the file and reused
''' after, owns every help window. When the file is missing, a localized error message naming the
''' path is shown and nothing opens.
''' </summary>
Public Class Help

    Public Enum HelpTopics
        Main
        ChooseAutoCompleteMode
        ChangeAutoCompleteMode
        Tutorials
        SyncConflicts
        RestoreBackup
        SystemTrayMenu
    End Enum

    ''' <summary>
    ''' Kept across calls so each help window shares one owner carrying the help icon.
    ''' </summary>
    Private Shared frmHelpHost As Form

    Public Shared Sub ShowHelp()
        ShowHelp(HelpTopics.Main)
    End Sub

    Public Shared Sub ShowHelp(ByVal topic As HelpTopics)
        Dim strHelppath As String = System.IO.Path.Combine(Application.StartupPath, "zalnezo.chm")
        Const strHtmlMain As String = "zalnezo.chm::/"

        If Not System.IO.File.Exists(strHelppath) Then
            Dim objSr As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
            ' The path is inserted by replacing the literal {0}, not by String.Format.
            MsgBox(objSr.GetString("HelpFileMissingMessage").Replace("{0}", strHelppath), MsgBoxStyle.Critical, Application.ProductName)
            Exit Sub
        End If

        If frmHelpHost Is Nothing Then
            frmHelpHost = New Form
            frmHelpHost.Icon = My.Resources.hh
        End If

        Select Case topic
            Case HelpTopics.Main
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath)
            Case HelpTopics.ChooseAutoCompleteMode
                ' Opens the default page, the same as Main.
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath)
            Case HelpTopics.ChangeAutoCompleteMode
                ' Topic URLs join the chm prefix, a page name and, here, an anchor.
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath, strHtmlMain & "keystroke-autocomplete.html#configure-keystroke-autocomplete")
            Case HelpTopics.Tutorials
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath, strHtmlMain & "tutorials.html")
            Case HelpTopics.SyncConflicts
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath, strHtmlMain & "resolve-sync-conflicts.html")
            Case HelpTopics.RestoreBackup
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath, strHtmlMain & "restore-backup.html")
            Case HelpTopics.SystemTrayMenu
                System.Windows.Forms.Help.ShowHelp(frmHelpHost, strHelppath, strHtmlMain & "ui-notification-area.html")
        End Select
    End Sub

End Class
