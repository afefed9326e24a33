Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Child process of a test (or the README run's utility). "bridge [command ID]": runs the bridge's own entry point
''' against the host stand-in (PCDLRN_PARTPROGRAM); once the bridge has attached to the host, the host's operator runs
''' the part program's command of that ID (Command.Execute, which may show the host's message box); at the end the
''' bridge's log window is written to standard error. "client line...": the utility: sends each line to the bridge
''' ("wait=seconds" pauses) and prints what the bridge sends.
''' </summary>
Public Module Driver
    Private OperatorCommand As String
    Private BridgeLog As String = ""

    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length > 0 AndAlso args(0) = "client" Then Return RunClient(args)
        If args.Length > 1 Then OperatorCommand = args(1)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
        Assembly.Load("PellaNor").EntryPoint.Invoke(Nothing, Nothing)
        Console.Error.WriteLine(BridgeLog)
        Return 0
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = Application.OpenForms("MainForm")
        If f Is Nothing Then Return
        BridgeLog = f.Controls("TextBox1").Text
        ' Attached: the host's active part program is announced and the readouts (hit count) have come.
        If OperatorCommand IsNot Nothing AndAlso BridgeLog.Contains("BANNER1:PC-DMIS and MEAS ROUTINE Active") AndAlso BridgeLog.Contains("UPDATEAB:") Then
            Dim cmd As PCDLRN.Command = New PCDLRN.Application().ActivePartProgram.Commands.Item(OperatorCommand)
            OperatorCommand = Nothing
            Dim run As New Thread(Sub() cmd.Execute()) With {.IsBackground = True}
            run.Start()
        End If
    End Sub

    Private Function RunClient(ByVal args As String()) As Integer
        Using c As New Client(TimeSpan.FromSeconds(30))
            Dim printer As New Thread(
                Sub()
                    Do
                        Dim m As String = c.NextMessage(TimeSpan.FromSeconds(60))
                        If m Is Nothing Then Return
                        Console.WriteLine("< " & m)
                    Loop
                End Sub) With {.IsBackground = True}
            printer.Start()
            For Each line As String In args.Skip(1)
                If line.StartsWith("wait=") Then
                    Thread.Sleep(CInt(Double.Parse(line.Substring(5), Globalization.CultureInfo.InvariantCulture) * 1000))
                Else
                    Console.WriteLine("> " & line)
                    c.Send(line)
                    Thread.Sleep(300)
                End If
            Next
            Thread.Sleep(2000)
        End Using
        Return 0
    End Function
End Module
