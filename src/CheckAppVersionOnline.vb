Imports System.Net
Imports System.Threading.Tasks

''' <summary>
''' Downloads the latest version number, as plain text such as "2.1.0.0", from the maker's site.
''' </summary>
Public Class CheckAppVersionOnline

    Public Url As String = "http://www.timer-maker.example/countdowntimer_version.txt"

    ''' <summary>
    ''' Raised from a background thread, and only when the download gave a version number.
    ''' </summary>
    Public Event Result(ByVal sender As Object, ByVal e As NetworkCheckVersionEventArgs)

    ''' <summary>
    ''' Runs off the UI thread; a failed download or a text that is not a version raises nothing.
    ''' </summary>
    Public Function Check() As Task
        Return Task.Run(AddressOf DownloadVersion)
    End Function

    Private Sub DownloadVersion()
        Dim text As String
        Try
            Using client As New WebClient
                text = client.DownloadString(Url)
            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        Dim latest As Version = Nothing
        If Version.TryParse(text.Trim(), latest) Then
            Dim current As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
            RaiseEvent Result(Me, New NetworkCheckVersionEventArgs With {
                .LatestVersion = latest,
                .UpdateExists = latest > current
            })
        End If
    End Sub

End Class

Public Class NetworkCheckVersionEventArgs
    Inherits EventArgs

    Public Property UpdateExists As Boolean
    Public Property LatestVersion As Version
End Class
