Imports System

''' <summary>
''' Server object that clients call across the remoting boundary by reference; it returns a greeting
''' for a client name, or Nothing for a null name, and logs each call's start and finish to the
''' console.
''' </summary>
Public Class CServer

    Inherits System.MarshalByRefObject

    Implements ILibrary.IServer

    ''' <summary>
    ''' Per-instance counter starting at zero; with SingleCall registration each call gets a fresh
    ''' instance, so every call logs 1.
    ''' </summary>
    Public sClientCallsInOrder As Integer = 0

    Public Function GetServerMessage(ByVal ClientName As String) As String Implements ILibrary.IServer.GetServerMessage

        sClientCallsInOrder += 1
        Console.WriteLine("**Call By :: " & sClientCallsInOrder & " :: " & ClientName & " :: " & Now.ToString)
        GetServerMessage = Nothing
        If ClientName IsNot Nothing Then
            GetServerMessage = "Hello " & ClientName & "! Welcome at Remote Server"
        End If
        Console.WriteLine("   Finish :: " & sClientCallsInOrder & " :: " & ClientName & " :: " & Now.ToString)

    End Function

    Sub New()

        MyBase.New()
        Console.WriteLine("Object constructor called :: " & Now.ToString)

    End Sub

End Class
