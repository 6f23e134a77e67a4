' Stand-in for the maker's update check service, whose server is not to be had here. It does the
' check for real against the address that the setting SCILORS_UPDATE_URL names: a base address,
' file: or http:, to which the program's name is appended, and which serves the newest version
' of that program as text, such as "v0.2.6".
Imports System.Net

Namespace SciLors_UpdateCheck
    Public Class SciLorsUpdateCheck
        ''' <summary>
        ''' Returns a sentence for the user: whether a newer version than version is published,
        ''' or why the check failed.
        ''' </summary>
        Public Function checkVersion(ByVal name As String, ByVal longname As String, ByVal version As String) As String
            Dim baseAddress As String = Environment.GetEnvironmentVariable("SCILORS_UPDATE_URL")
            If String.IsNullOrEmpty(baseAddress) Then
                Return "The update check failed: the setting SCILORS_UPDATE_URL is not set."
            End If
            Try
                Dim newest As String
                Using client As New WebClient
                    newest = client.DownloadString(baseAddress & name).Trim
                End Using
                If ParseVersion(newest) > ParseVersion(version) Then
                    Return "A newer version of " & longname & " is available: " & newest & "."
                End If
                Return longname & " " & version & " is the newest version."
            Catch ex As Exception
                Return "The update check failed: " & ex.Message
            End Try
        End Function

        ' A leading "v" is allowed, so "v0.2.5" and "0.2.5" are the same version.
        Private Shared Function ParseVersion(ByVal text As String) As Version
            Return New Version(text.TrimStart("v"c, "V"c))
        End Function
    End Class
End Namespace
