Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The utility's side of the bridge: connects to the bridge's port on this machine and sends lines ending in CR; the
''' bridge's messages ("tag:message", each ending in NUL) are queued as they come.
''' </summary>
Public Class Client
    Implements IDisposable

    Public Const Port As Integer = 2222
    Private ReadOnly Tcp As TcpClient
    Private ReadOnly Messages As New BlockingCollection(Of String)

    ''' <summary>Connects, retrying while the bridge is not yet listening.</summary>
    Public Sub New(ByVal timeout As TimeSpan)
        Dim deadline As Date = Date.Now + timeout
        Do
            Try
                Tcp = New TcpClient("127.0.0.1", Port)
                Exit Do
            Catch ex As SocketException When Date.Now < deadline
                Thread.Sleep(200)
            End Try
        Loop
        Dim reader As New Thread(AddressOf Read) With {.IsBackground = True}
        reader.Start()
    End Sub

    Private Sub Read()
        Dim buffer(4095) As Byte
        Dim pending As New StringBuilder
        Try
            Do
                Dim n As Integer = Tcp.GetStream().Read(buffer, 0, buffer.Length)
                If n = 0 Then Exit Do
                pending.Append(Encoding.ASCII.GetString(buffer, 0, n))
                Dim text As String = pending.ToString()
                Dim parts As String() = text.Split(vbNullChar)
                For i As Integer = 0 To parts.Length - 2
                    Messages.Add(parts(i))
                Next
                pending.Clear().Append(parts(parts.Length - 1))
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
        End Try
        Messages.CompleteAdding()
    End Sub

    Public Sub Send(ByVal line As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(line & vbCr)
        Tcp.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>The next message as sent ("0012:SELECTA:1"), Nothing when none comes in time.</summary>
    Public Function NextMessage(ByVal timeout As TimeSpan) As String
        Dim m As String = Nothing
        Try
            Messages.TryTake(m, timeout)
        Catch ex As InvalidOperationException
        End Try
        Return m
    End Function

    ''' <summary>
    ''' The messages, without their tags, up to and including the first that is <paramref name="message"/>; fails when it
    ''' does not come in time.
    ''' </summary>
    Public Function Until(ByVal message As String, Optional ByVal seconds As Integer = 20) As List(Of String)
        Dim seen As New List(Of String)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do
            Dim m As String = NextMessage(If(deadline > Date.Now, deadline - Date.Now, TimeSpan.Zero))
            If m Is Nothing Then Throw New TimeoutException("no """ & message & """ after: " & String.Join(" | ", seen))
            seen.Add(m.Substring(5))
        Loop Until seen(seen.Count - 1) = message
        Return seen
    End Function

    ''' <summary>Drops the connection with a reset, as when the utility ends with data unread.</summary>
    Public Sub Reset()
        Tcp.Client.LingerState = New LingerOption(True, 0)
        Tcp.Client.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tcp.Close()
    End Sub
End Class
