''' <summary>
''' Contract through which a remote client asks the server for a message for a given client name.
''' </summary>
Public Interface IServer

    Function GetServerMessage(ByVal ClientName As String) As String

End Interface
