' Starts the site with the README's start command, on a database and a registry folder of the tests' own.
Public Class Site
    Implements IDisposable

    Public ReadOnly Root As String
    ''' <summary>
    ''' Each Site gets a fresh temporary folder that serves both as the registry path handed to the
    ''' site and as the home of its database, so Dispose removes both at once.
    ''' </summary>
    Public ReadOnly Registry As String = Directory.CreateTempSubdirectory().FullName
    Public ReadOnly Database As String = Path.Combine(Registry, "WGRData.db")
    Private ReadOnly server As Process

    Public Sub New()
        Root = AppContext.BaseDirectory
        ' Walks up from the test binaries' folder until it reaches the one that holds start.sh.
        While Not File.Exists(Path.Combine(Root, "start.sh"))
            Root = Path.GetDirectoryName(Root)
        End While
        Dim start As New ProcessStartInfo("bash", Path.Combine(Root, "start.sh"))
        start.Environment("WGR_DATABASE") = Database
        start.Environment("MONO_REGISTRY_PATH") = Registry
        server = Process.Start(start)
        Using client As New HttpClient()
            ' Polls the root page once a second, up to 300 times. A refused connection surfaces
            ' from Result as an AggregateException, and a non-success status just means another
            ' try.
            For attempt As Integer = 1 To 300
                Try
                    If client.GetAsync("http://127.0.0.1:8080/").Result.IsSuccessStatusCode Then Return
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(1000)
            Next
        End Using
        Throw New TimeoutException("the site did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Signals the bash process with a plain kill and waits for it to exit before deleting the
        ' folder it uses.
        Process.Start("kill", server.Id.ToString()).WaitForExit()
        server.WaitForExit()
        Directory.Delete(Registry, True)
    End Sub
End Class
