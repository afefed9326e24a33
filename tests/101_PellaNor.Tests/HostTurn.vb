Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The machine-wide turn of the tests that run a host process under the host's name (101's bridge runs, 086's
''' dispatcher): a host process of one would be taken for the other's. The holder of 127.0.0.1:47101 has the turn
''' (086's tests take the same port).
''' </summary>
Friend Module HostTurn
    Public Function Take() As TcpListener
        Dim deadline As Date = Date.Now.AddMinutes(10)
        Do
            Dim turn As New TcpListener(IPAddress.Loopback, 47101)
            Try
                turn.Start()
                Return turn
            Catch ex As SocketException When Date.Now < deadline
                Thread.Sleep(250)
            End Try
        Loop
    End Function
End Module
