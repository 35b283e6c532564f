' Common part of the stand-ins in this folder: a TCP server on 127.0.0.1 that answers one
' connection after another on a thread of its own.

Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Listens on a port of this machine until Stop, and hands every connection to Answer.
''' </summary>
Public MustInherit Class StubServer

    Private ReadOnly Listener As TcpListener

    Protected Sub New(ByVal port As Integer)
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Start()
        Dim thr As New Threading.Thread(AddressOf Serve)
        thr.IsBackground = True
        thr.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Protected MustOverride Sub Answer(ByVal client As TcpClient)

    Private Sub Serve()
        Try
            Do
                Using client As TcpClient = Listener.AcceptTcpClient()
                    Answer(client)
                End Using
            Loop
        Catch ex As SocketException
            ' Stop closes the listener, which ends the loop.
        End Try
    End Sub

End Class
