Imports System
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Module UpdateChecker

    Public LatestVersionURL As String = "https://downloads.example/files/ProcessManSetup.zip"
    ' ProcessMan.exe.config holds this address (setting LatestVersionInfoURL).
    Public LatestVersionInfoURL As String = My.Settings.LatestVersionInfoURL
    Public WebsiteVersion As String
    Public WebsiteUpgradeAvailable As Boolean

    ''' <summary>
    ''' Process.Start on a URL hands it to the system's default handler, normally the browser, which
    ''' performs the download.
    ''' </summary>
    Public Sub DownloadUpdate()
        Try
            Process.Start(LatestVersionURL)
        Catch ex As Exception
            MsgBox("Error downloading latest version: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function GetWebsiteVersion() As String
        Try
            Dim wcGet As WebClient = New WebClient()
            ' Only the first line of the response is read, trimmed, and used as the version
            ' string.
            Dim srStream As StreamReader = New StreamReader(wcGet.OpenRead(LatestVersionInfoURL))
            Dim strVersion As String = Trim(srStream.ReadLine())
            srStream.Close()

            Return strVersion

        Catch ex As Exception
            ' Failures come back as text with the "Error:" prefix instead of as an exception;
            ' IsUpdateAvailable and GetVersionInfoText test for that prefix.
            Return "Error: " & ex.Message

        End Try
    End Function

    Public Function IsUpdateAvailable(versionToCompareTo As String) As Boolean
        Try
            If versionToCompareTo.StartsWith("Error:", StringComparison.Ordinal) Then Return False
            Dim thisVersion As Version = New Version(Common.ProgVersion(False))
            ' System.Version compares numerically part by part, so 1.2.10 is newer than 1.2.9; a
            ' string that is not a valid version throws and ends in False.
            Dim onlineVersion As Version = New Version(versionToCompareTo)

            If onlineVersion > thisVersion Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetVersionInfoText(versionToCompareTo As String) As String
        Try
            If versionToCompareTo.StartsWith("Error:", StringComparison.Ordinal) Then Return "Unable to check for updates."
            Dim thisVersion As Version = New Version(Common.ProgVersion(False))
            Dim onlineVersion As Version = New Version(versionToCompareTo)

            ' Components left out count as lower than zero, so 1.2 is older than 1.2.0 and gets
            ' the update text.
            If onlineVersion > thisVersion Then
                Return "A program update is available (" & versionToCompareTo & ")."
            ElseIf onlineVersion = thisVersion Then
                Return "You are running the latest version."
            Else
                Return "You are running a newer version than is currently available."
            End If
        Catch ex As Exception
            Return "Unable to check for updates."

        End Try
    End Function

End Module
