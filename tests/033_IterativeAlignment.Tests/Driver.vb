Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Plays the operator of the wizard in a child process (the wizard ends its process with End): it runs
''' IterativeAlignment.exe's own entry point and, from a timer in the wizard's message loop, clicks through
''' the steps; the host stand-in writes the part program back to its file when the process ends.
''' Arguments: points or 3d; then, with enter, the operator presses Enter on each input step before picking enough.
''' </summary>
Public Module Driver
    Private ReadOnly Steps As New Queue(Of Func(Of Boolean))
    Private Deadline As Date

    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        Dim host As New PCDLRN.Application()
        ' The operator measures PNT7 on the top face while step 3 shows: the host names it before the wizard hears of it.
        AddHandler host.ApplicationEvents.OnAddObject,
            Sub(part As PCDLRN.PartProgram, cmd As PCDLRN.Command)
                If cmd.Type = PCDLRN.OBTYPE.MEASURED_POINT Then
                    cmd.ID = "PNT7"
                    cmd.PutText("1", PCDLRN.ENUM_FIELD_TYPES.THEO_K, 0)
                End If
            End Sub
        Dim isPoints As Boolean = args(0) = "points"
        Dim early As Boolean = args.Length > 1 AndAlso args(1) = "enter"
        Steps.Enqueue(Function() Click(Activated(Shown("Step1")), If(isPoints, "m_PointInput", "m_3DInput"), "m_NextBtn"))
        Steps.Enqueue(Function() Click(Shown("Step2"), "m_NextBtn"))
        If isPoints Then
            Steps.Enqueue(Function() Shown("Step3Point") IsNot Nothing AndAlso host.ActivePartProgram.Commands.Add(PCDLRN.OBTYPE.MEASURED_POINT, True) IsNot Nothing)
            If early Then Steps.Enqueue(Function() Enter(Shown("Step3Point")))
            Steps.Enqueue(Function() Pick(Shown("Step3Point"), "", "PNT1", "PNT2"))
            Steps.Enqueue(Function() Pick(Shown("Step4Point"), "", "PNT4", "PNT5"))
            Steps.Enqueue(Function() Pick(Shown("Step5Point"), "", "PNT6"))
        Else
            If early Then Steps.Enqueue(Function() Enter(Shown("Step33D")))
            Steps.Enqueue(Function() Pick(Shown("Step33D"), "XAXIS", "PLN1", "PNT1", "PNT2"))
            If early Then Steps.Enqueue(Function() Enter(Shown("Step43D")))
            Steps.Enqueue(Function() Pick(Shown("Step43D"), "", "PNT4", "PNT5"))
            If early Then Steps.Enqueue(Function() Enter(Shown("Step53D")))
            Steps.Enqueue(Function() Pick(Shown("Step53D"), "", "PNT6"))
        End If
        Steps.Enqueue(Function() Click(Shown("Finish"), "m_FinishBtn"))

        Deadline = Date.Now.AddSeconds(60)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
        Assembly.Load("IterativeAlignment").EntryPoint.Invoke(Nothing, Nothing)
        Console.Error.WriteLine("the wizard returned without End")
        Return 4
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Steps.Count > 0 AndAlso Steps.Peek()() Then Steps.Dequeue()
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            Environment.Exit(2)
        End Try
        If Date.Now > Deadline Then
            Console.Error.WriteLine("stuck with " & Steps.Count & " steps left")
            Environment.Exit(3)
        End If
    End Sub

    Private Function Shown(ByVal name As String) As Form
        Dim f As Form = Application.OpenForms(name)
        Return If(f IsNot Nothing AndAlso f.Visible, f, Nothing)
    End Function

    ''' <summary>
    ''' Step 1 reads the active part program when it is activated. A window manager activates the window the
    ''' operator works in; under Xvfb there is none, so the operator's first click does it here.
    ''' </summary>
    Private Function Activated(ByVal f As Form) As Form
        If f IsNot Nothing Then GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        Return f
    End Function

    ''' <summary>Clicks the named buttons (checks radio buttons) of the form in turn; False while it does not show.</summary>
    Private Function Click(ByVal f As Form, ParamArray names As String()) As Boolean
        If f Is Nothing Then Return False
        For Each n As String In names
            Dim c As Control = f.Controls.Find(n, True)(0)
            If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, Button).PerformClick()
        Next
        Return True
    End Function

    ''' <summary>Presses Enter on the form; False while it does not show.</summary>
    Private Function Enter(ByVal f As Form) As Boolean
        If f Is Nothing Then Return False
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyPressEventArgs(ChrW(13))})
        Return True
    End Function

    ''' <summary>Selects the inputs in the step's list (besides those already selected), names the axis, clicks Next.</summary>
    Private Function Pick(ByVal f As Form, ByVal axis As String, ParamArray ids As String()) As Boolean
        If f Is Nothing Then Return False
        Dim list As ListBox = f.Controls.Find("m_InputList", True)(0)
        For Each id As String In ids
            list.SetSelected(list.Items.IndexOf(id), True)
        Next
        If axis <> "" Then CType(f.Controls.Find("m_AxisCB", True)(0), ComboBox).Text = axis
        Return Click(f, "m_NextBtn")
    End Function
End Module
