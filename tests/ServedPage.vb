''' <summary>Starts the project's own serve on a port of its own, waits until the page answers, and stops it.</summary>
Public Class ServedPage
    Implements IDisposable

    Public ReadOnly Client As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8190/")}
    Private ReadOnly Server As Process = Process.Start("bash", {Path.Combine(AppContext.BaseDirectory, "../../../../serve"), "8190"})

    Public Sub New()
        Dim deadline = DateTime.Now.AddMinutes(3)
        Do
            Try
                If Client.GetAsync("Sample.aspx").Result.IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            Assert.False(Server.HasExited OrElse DateTime.Now > deadline, "serve did not answer")
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", Server.Id.ToString()).WaitForExit()
        Server.WaitForExit()
    End Sub
End Class
