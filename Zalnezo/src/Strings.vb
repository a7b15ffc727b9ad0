' Looks up localized strings from embedded resources with ResourceManager, either in this
' assembly's "Zalnezo.Strings" set or in a caller-given base name and assembly. Any exception
' during lookup becomes a fixed placeholder text. File sizes are shown in kilobytes by filling the
' "{0}" slot of the FileSizeTemplateKB resource.
Imports System.Resources

Public Class Strings

    Public Shared Function GetString(ByVal resourceName As String) As String
        Try
            ' Start the ResourceManager
            Dim resEng As New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
            ' Retrieve the string according to the selected language
            Return resEng.GetString(resourceName)
        Catch
            ' Failures such as a missing resource set give this marker text instead of an
            ' exception.
            Return "# Resource Not Found #"
        End Try
    End Function

    Public Shared Function GetString(ByVal baseName As String, ByVal assembly As System.Reflection.Assembly, ByVal resourceName As String) As String
        Try
            ' Start the ResourceManager
            Dim resEng As New ResourceManager(baseName, assembly)
            ' Retrieve the string according to the selected language
            Return resEng.GetString(resourceName)
        Catch
            Return "# Resource Not Found #"
        End Try
    End Function

    Public Shared Function FormatFileSizeString(ByVal sizeInBytes As Integer) As String
        Return FormatFileSizeString(CLng(sizeInBytes))
    End Function

    Public Shared Function FormatFileSizeString(ByVal sizeInBytes As Long) As String
        Try

            Dim size As Double = sizeInBytes / 1024

            ' Rounds up so any partial kilobyte counts: 1500 bytes is 1.46, which becomes 2; zero
            ' stays 0 and formats as an empty number under "##,#".
            size = Math.Ceiling(size)

            Return GetString("FileSizeTemplateKB").Replace("{0}", size.ToString("##,#"))

        Catch
            ' Any exception, such as Replace on a Nothing template for a missing key, yields an
            ' empty string.
            Return String.Empty
        End Try
    End Function

End Class
