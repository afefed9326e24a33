' Exchanges ASCII datagrams with one remote endpoint over UDP. Open binds Udp_Client to LocalPort
' and starts a thread that raises DatagramNotify for each received datagram, and Send goes out
' through the same client. Close wakes the blocked receive with a marker datagram sent to its own
' port, then closes the socket and aborts the thread.
Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Public Class UDP_Com
    Private Const SpecificCloseMsg As String = "*#*CloseMe*#*"
    Private LocalPort As Integer
    Private RemoteAddress As String
    Private RemotePort As Integer
    Private Udp_Client As UdpClient
    Private thdTcp As Threading.Thread
    Private bRunning As Boolean
    Private bConnected As Boolean
    Public Event DatagramNotify(ByVal message As String)
    Public Event Sock_Error(ByVal Description As String)
    Public Sub New(ByVal lPort As Integer, ByVal rAdd As String, ByVal rPort As Integer)
        LocalPort = lPort
        RemoteAddress = rAdd
        RemotePort = rPort
    End Sub
    Public Sub Open()
        Try
            Udp_Client = New UdpClient(LocalPort)

            thdTcp = New Threading.Thread(AddressOf GetUdpData)
            thdTcp.Start()
            ' Send does nothing until this is True, and Close sends its wake-up marker only when
            ' it is True.
            bRunning = True
            bConnected = False

        Catch ex As Exception
            RaiseEvent Sock_Error(ex.ToString)
        End Try
    End Sub
    Public Sub Send(ByVal what As String)

        udp_send(RemoteAddress, RemotePort, what)
    End Sub
    Public Sub Close()
        If bRunning Then
            Try
                ' A separate client posts the marker to this object's own port over loopback, so a
                ' Receive blocked in GetUdpData returns and the loop exits.
                Using closer As New UdpClient()
                    Dim closeBytes As [Byte]() = Encoding.ASCII.GetBytes(SpecificCloseMsg)
                    closer.Send(closeBytes, closeBytes.Length, "127.0.0.1", LocalPort)
                End Using
            Catch ex As Exception

            End Try
        End If
        Threading.Thread.Sleep(30)

        Udp_Client.Close()
        bRunning = False
        thdTcp.Abort()
    End Sub
    Private Sub GetUdpData()
        On Error Resume Next

        Dim resp As Byte()
        Dim data As String
        While True
            Dim RemoteIpEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
            ' Cleared on each pass so the check below sees only the error from this Receive.
            Err.Clear()
            resp = Udp_Client.Receive(RemoteIpEndPoint)
            If Err.Number <> 0 Then
                ' Closing Udp_Client makes Receive throw ObjectDisposedException, which ends the
                ' thread, while any other error just retries.
                If TypeOf Err.GetException() Is ObjectDisposedException Then Exit Sub
                Continue While
            End If
            data = System.Text.Encoding.ASCII.GetString(resp)
            swDebugger.Send("---RAW from Utility---" + data)
            If data = SpecificCloseMsg Then
                Exit Sub
            Else
                RaiseEvent DatagramNotify(data)
            End If
            Threading.Thread.Sleep(0)
        End While

    End Sub
    Private Sub udp_send(ByVal Host As String, ByVal Port As Integer, ByVal Data As String)
        If bRunning Then
            Try
                If bConnected = False Then
                    ' Connect fixes the default destination, so later sends reuse the first host
                    ' and port passed in.
                    Udp_Client.Connect(Host, Port)
                    bConnected = True
                End If
                Dim sendBytes As [Byte]() = Encoding.ASCII.GetBytes(Data)
                Udp_Client.Send(sendBytes, sendBytes.Length)
            Catch ex As Exception

            End Try
        End If

    End Sub
End Class
