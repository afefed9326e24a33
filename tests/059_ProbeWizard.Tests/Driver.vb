Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Plays the operator of the wizard in a child process (the wizard ends its process with End): it runs
''' ProbeWizard.exe's own entry point and, from a timer in the wizard's message loop, fills in and clicks
''' through the steps; the host stand-in writes the part program back to its file when the process ends.
''' Arguments: calibrate (Insert New, then Calibrate on step 4), finish or cancel (Replace Existing, then that button);
''' then, if given, the six texts of step 3's equally spaced tips (A start, end, increment, B start, end, increment),
''' or the two texts (A, B) of a single tip.
''' </summary>
Public Module Driver
    Private ReadOnly Steps As New Queue(Of Func(Of Boolean))
    Private Deadline As Date

    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        Dim job As String = args(0)
        Dim angles As String() = If(args.Length > 1, args(1).Split(","c), {"0", "30", "15", "90", "90", "90"})
        Steps.Enqueue(Function() Fill(Activated(Shown("Step1")), "Text1", "NEWPROBE") AndAlso
                          Click(Shown("Step1"), If(job = "calibrate", "InsertNew", "Replace_Renamed"), "NextButn"))
        Steps.Enqueue(Function() Activated(Shown("Step2")) IsNot Nothing)
        For Each component As String In {"PROBEPH10M", "PROBETP20", "TIP2BY20MM"}
            Steps.Enqueue(Function() Choose(Shown("Step2"), "ComponentList", component))
        Next
        Steps.Enqueue(Function() Click(Shown("Step2"), "NextButn"))
        ' Equally spaced tips: unless given, A from 0 to 30 by 15, B 90. Two texts (A, B) add a single tip instead.
        If angles.Length = 2 Then
            Steps.Enqueue(Function() Click(Shown("Step3"), "optSnglTip") AndAlso
                              Fill(Shown("Step3"), "_txtAngle_0", angles(0), "_txtAngle_3", angles(1)) AndAlso
                              Click(Shown("Step3"), "AddButn", "NextButn"))
        Else
            Steps.Enqueue(Function() Click(Shown("Step3"), "optEqSpcd") AndAlso
                              Fill(Shown("Step3"), "_txtAngle_0", angles(0), "_txtAngle_1", angles(1), "_txtAngle_2", angles(2),
                                   "_txtAngle_3", angles(3), "_txtAngle_4", angles(4), "_txtAngle_5", angles(5)) AndAlso
                              Click(Shown("Step3"), "AddButn", "NextButn"))
        End If
        Select Case job
            Case "calibrate"
                Steps.Enqueue(Function() Choose(Shown("Step4"), "Combo1", "SPHERE25") AndAlso Click(Shown("Step4"), "CalibrateBtn"))
            Case "finish"
                Steps.Enqueue(Function() Click(Shown("Step4"), "FinishButn"))
            Case "cancel"
                Steps.Enqueue(Function() Click(Shown("Step4"), "CancelButn"))
        End Select

        Deadline = Date.Now.AddSeconds(60)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
        Assembly.Load("ProbeWizard").EntryPoint.Invoke(Nothing, Nothing)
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
    ''' A window manager activates the window the operator works in; under Xvfb there is none, so the
    ''' operator's first click does it here.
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

    ''' <summary>Types the texts into the named boxes (name, text, name, text...).</summary>
    Private Function Fill(ByVal f As Form, ParamArray namesAndTexts As String()) As Boolean
        If f Is Nothing Then Return False
        For i As Integer = 0 To namesAndTexts.Length - 1 Step 2
            f.Controls.Find(namesAndTexts(i), True)(0).Text = namesAndTexts(i + 1)
        Next
        Return True
    End Function

    ''' <summary>Picks the item of the combo box.</summary>
    Private Function Choose(ByVal f As Form, ByVal name As String, ByVal item As String) As Boolean
        If f Is Nothing Then Return False
        Dim box As ComboBox = f.Controls.Find(name, True)(0)
        box.SelectedIndex = box.Items.IndexOf(item)
        Return True
    End Function
End Module
