Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Runs the real server executable as a child process and talks to it over .NET Remoting, as a
''' client would.
''' </summary>
Public Class ServerTests

    <Fact>
    Public Sub ServerStartsServesClientsAndStopsOnEnter()
        ' Run from the test output folder: xunit's shadow copy of RemoteServer.exe has no ILibrary.dll beside it.
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RemoteServer.exe")
        ' Quoting the path keeps spaces in the output folder from splitting the argument, and
        ' redirecting both streams lets the test read the startup banner and send Enter.
        Dim start As New ProcessStartInfo("mono", """" & exe & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using server As Process = Process.Start(start)
            Try
                ' The async read with a timeout keeps the test from hanging if the server never
                ' writes, and the banner shows the server is up before any client call.
                Dim firstLine = server.StandardOutput.ReadLineAsync()
                Assert.True(firstLine.Wait(30000), "the server printed nothing")
                Assert.StartsWith("Remote Service started", firstLine.Result)

                ' Activator.GetObject only builds a proxy, so the first GetServerMessage call is
                ' what actually contacts the server.
                Dim client = CType(Activator.GetObject(GetType(ILibrary.IServer), "http://localhost:1/TestRemoteServer"), ILibrary.IServer)
                Assert.Equal("Hello Alice! Welcome at Remote Server", client.GetServerMessage("Alice"))
                Assert.Equal("Hello Bob! Welcome at Remote Server", client.GetServerMessage("Bob"))
                ' A null name yields a null reply, not a greeting.
                Assert.Null(client.GetServerMessage(Nothing))

                ' An empty line is the Enter press that stops the server.
                server.StandardInput.WriteLine()
                Assert.True(server.WaitForExit(30000), "Enter did not stop the server")
                ' Output is read only after exit, so the log includes the per-call lines checked
                ' below.
                Dim log As String = server.StandardOutput.ReadToEnd()
                Assert.Contains("**Call By :: 1 :: Alice ::", log)
                Assert.Contains("**Call By :: 1 :: Bob ::", log)
            Finally
                ' Kills the server if an assertion failed before shutdown, so no process is left
                ' running.
                If Not server.HasExited Then server.Kill()
            End Try
        End Using
    End Sub

End Class
