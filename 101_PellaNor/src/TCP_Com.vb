Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Public Class TCP_Com
    Private Const SpecificCloseMsg As String = "*#*CloseMe*#*"
    Private LocalPort As Integer
    Private RemoteAddress As String
    Private RemotePort As Integer
    Private tcp_Listener As TcpListener
    Private tcpClient As TcpClient
    Private thdTcp As Threading.Thread
    Private bRunning As Boolean
    Private bConnected As Boolean
    Private stream As NetworkStream
    Public Event DatagramNotify(ByVal message As String)
    Public Event Sock_Error(ByVal Description As String)
    Public Sub New(ByVal lPort As Integer, ByVal rAdd As String, ByVal rPort As Integer)
        LocalPort = lPort
        RemoteAddress = rAdd
        RemotePort = rPort
    End Sub

    Public Sub Open()
        Try
            ' IPAddress.Parse rejects host names, and the listener binds to this address, so it
            ' must be a local interface address.
            Dim listenAddress As System.Net.IPAddress = IPAddress.Parse(RemoteAddress)
            tcp_Listener = New TcpListener(listenAddress, LocalPort)
            tcp_Listener.Start()

            ' Blocks Open until one client connects. Only that single client is then read.
            tcpClient = tcp_Listener.AcceptTcpClient()
            stream = tcpClient.GetStream
            thdTcp = New Threading.Thread(AddressOf GetTdpData)
            bRunning = True
            thdTcp.Start()
            bConnected = False

        Catch ex As Exception
            RaiseEvent Sock_Error(ex.ToString)
        End Try
    End Sub
    Public Sub Send(ByVal what As String)
        ' Each message ends with a NUL character. Non-ASCII characters are encoded as '?'.
        Dim sendstring As String = what & vbNullChar
        Dim bytesToSend As [Byte]() = Encoding.ASCII.GetBytes(sendstring)
        Dim num_bytes As Integer = bytesToSend.Length
        stream.Write(bytesToSend, 0, num_bytes)
    End Sub
    Public Sub Close()
        udp_send("127.0.0.1", LocalPort, SpecificCloseMsg)
        Threading.Thread.Sleep(30)

        tcp_Listener.Stop()
        bRunning = False
        thdTcp.Abort()
    End Sub

    Private Sub GetTdpData()
        ' Errors skip to the next statement, so the loop keeps running until Close clears bRunning (its Abort does
        ' not end it under Mono, where On Error Resume Next swallows the abort).
        On Error Resume Next

        ' bytes(1024) holds 1025 bytes. One read may contain part of a message or several
        ' messages, and each chunk is raised as is.
        Dim bytes(1024) As Byte
        Dim data As String = Nothing
        While bRunning
            ' A read that throws leaves iRead at 0, so the data of an earlier read is not raised again.
            Dim iRead As Integer = 0
            iRead = stream.Read(bytes, 0, bytes.Length)
            ' Translate data bytes to a ASCII string.
            If iRead Then
                data = System.Text.Encoding.ASCII.GetString(bytes, 0, iRead)
                swDebugger.Send("---RAW from Utility---" + data)
                ' Raised on the reader thread, so Windows Forms handlers must marshal to the UI
                ' thread.
                RaiseEvent DatagramNotify(data)
            End If
            Threading.Thread.Sleep(10)
        End While

    End Sub
    Private Sub udp_send(ByVal Host As String, ByVal Port As Integer, ByVal Data As String)

    End Sub
End Class
