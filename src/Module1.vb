Option Explicit On

Imports System

Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Http

Module Module1

    Sub Main()

        ' HTTP channel on port 1; it is registered before the service type so clients can reach
        ' the endpoint.
        Dim channel As New HttpChannel(1)
        Try

            ChannelServices.RegisterChannel(channel, False)

            ' Resolved by name at run time, so the string must match CServer's namespace-qualified
            ' name.
            Dim remoteServerType As Type = Type.GetType("RemoteServer.CServer")

            '   "TestRemoteServer" is the end point name used on the client side to interact with
            '   the remote object...
            RemotingConfiguration.RegisterWellKnownServiceType(remoteServerType, "TestRemoteServer", WellKnownObjectMode.SingleCall)

            Console.WriteLine("Remote Service started...Press Enter key to stop." & Now().ToString)
            ' Blocks until input arrives; calls are served only while Main keeps running.
            Console.Read()

        Catch ex As Exception

            Console.WriteLine(ex.ToString)
            Console.Read()
            ' Releases the channel only after a failure.
            ChannelServices.UnregisterChannel(channel)

        Finally

        End Try

    End Sub

End Module
