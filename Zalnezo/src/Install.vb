Imports System.ComponentModel
Imports System.Configuration.Install
Imports Microsoft.Win32

''' <summary>
''' Marks this class for installer tools to run.
''' </summary>
<RunInstaller(True)> _
Public Class Install
    Inherits Installer

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Installer Overrides"

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        ' Removes the startup value that Options.AutoStart writes from the current user's Run key. A
        ' missing key or value is skipped, and any error is swallowed so uninstall still completes.
        MyBase.Uninstall(savedState)

        Dim runkey As RegistryKey = Nothing
        Try
            runkey = Registry.CurrentUser.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Run", True)
            If runkey IsNot Nothing Then runkey.DeleteValue("Regex Password Vault 5", False)
        Catch
        Finally
            If runkey IsNot Nothing Then runkey.Close()
        End Try
    End Sub

#End Region

End Class
