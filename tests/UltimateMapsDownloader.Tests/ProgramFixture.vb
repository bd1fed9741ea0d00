Imports System.Configuration
Imports System.Net

''' <summary>
''' Gives the tests a settings folder of their own (the program keeps its settings under the
''' application-data folder) and starts the map services stand-in on the port of MapServicesUrl
''' unless one answers there; it is stopped after the tests.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Private ReadOnly m_Services As Process

    Public Shared ReadOnly SettingsFolder As String = Path.Combine(Path.GetTempPath(), "umd-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", SettingsFolder)
        Dim url As New Uri(ConfigurationManager.AppSettings("MapServicesUrl"))
        If Answers(url) Then Return
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/MapServices/bin/Debug/net48/MapServices.exe"))
        m_Services = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & url.Port) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            If Answers(url) Then Exit For
            Threading.Thread.Sleep(100)
        Next
    End Sub

    Private Shared Function Answers(url As Uri) As Boolean
        Try
            Using wc As New WebClient()
                wc.DownloadString(New Uri(url, "reverse?lat=0&lng=0"))
            End Using
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Services IsNot Nothing AndAlso Not m_Services.HasExited Then m_Services.Kill()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
