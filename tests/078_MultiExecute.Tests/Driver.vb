Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Plays the operator in a child process (the program ends its process with End): runs MultiExecute.exe's own
''' entry point and, from a timer in its message loop, picks the mode and presses Start; answers the host's
''' prompt; and cancels the run given. The host stand-in writes the part program (EXECUTIONS) back at exit.
''' Arguments: mode (continuous | iterative | prompt), count (iterations, or runs before the prompt says No),
''' run to cancel (0: none).
''' </summary>
Public Module Driver
    Private Mode As String
    Private Count As Integer
    Private Started As Boolean
    Private Prompts As Integer
    Private Deadline As Date

    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        Mode = args(0)
        Count = CInt(args(1))
        Dim cancelRun As Integer = CInt(args(2))
        Dim part As PCDLRN.PartProgram = New PCDLRN.Application().ActivePartProgram
        Dim runs As Integer = 0
        AddHandler part.OnStartExecution,
            Sub()
                runs += 1
                If runs = cancelRun Then part.ExecutionWindow.CancelExecution()
            End Sub

        Deadline = Date.Now.AddSeconds(60)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
        Assembly.Load("MultiExecute").EntryPoint.Invoke(Nothing, Nothing)
        Console.Error.WriteLine("the program returned without End")
        Return 4
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Date.Now > Deadline Then
            Console.Error.WriteLine("stuck")
            Environment.Exit(3)
        End If
        Dim f As Form = Application.OpenForms("ExecuteLoop")
        If Not Started AndAlso f IsNot Nothing AndAlso f.Visible Then
            Started = True
            Dim modeButton As String = If(Mode = "iterative", "OptionIterative", If(Mode = "prompt", "OptionPrompt", "OptionContinuous"))
            CType(f.Controls.Find(modeButton, True)(0), RadioButton).Checked = True
            If Mode = "iterative" Then f.Controls.Find("IterCount", True)(0).Text = CStr(Count)
            ' Pressed from the message loop, not inside this tick, so that the timer goes on ticking during the runs.
            Dim start As Button = CType(f.Controls.Find("Command1", True)(0), Button)
            f.BeginInvoke(New MethodInvoker(AddressOf start.PerformClick))
            Return
        End If
        ' The host's prompt after a run: Yes until Count runs are done, then No.
        For Each box As Form In Application.OpenForms
            If box.Text = "PC-Dmis" AndAlso box.Visible Then
                Prompts += 1
                Dim answer As String = If(Prompts < Count, "Yes", "No")
                For Each c As Control In box.Controls
                    If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = answer Then
                        CType(c, Button).PerformClick()
                        Return
                    End If
                Next
            End If
        Next
    End Sub
End Module
