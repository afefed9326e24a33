' Second wizard page for building a probe through the running PCDLRN.Application automation
' object. On load it looks up the probe named in Step1 and lists its connections in lstNewProbe.
' Choosing a connection makes it active and refills ComponentList. Choosing a component sets it on
' the probe, rebuilds the connection list and turns Next on only when the probe has tips. Cancel
' discards probe changes and, if Step1 asked to insert a new probe, removes the matching
' load-probe command before ending the program. Every handler uses the fields set in Step2_Load,
' so Load must run first.
Imports System.Runtime.InteropServices

Friend Class Step2
    Inherits System.Windows.Forms.Form

    Private PCDApp As PCDLRN.Application
    Private PartProgs As PCDLRN.PartPrograms
    Private Part As PCDLRN.PartProgram
    Private ProbeList As PCDLRN.Probes
    Dim NewProbe As PCDLRN.probe
    Dim TipList As PCDLRN.Tips

    ''' <summary>
    ''' Refills ComponentList from NewProbe.ComponentCount and ComponentDescription, read after the
    ''' caller has already set ActiveConnection, so the list follows that connection.
    ''' </summary>
    Private Sub UpdateProbeList()
        Dim index, cnt As Object
        Dim s As String
        Dim x As Object

        Me.Cursor = Cursors.WaitCursor
        ComponentList.Items.Clear()
        For index = 0 To NewProbe.ComponentCount - 1
            s = NewProbe.ComponentDescription(index)
            ComponentList.Items.Add(s)
        Next index
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CancelButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButn.Click
        Dim i, cnt As Object
        Dim Cmd As PCDLRN.Command
        Dim Cmds As PCDLRN.Commands
        Dim CmdName As Object

        ' Probe changes are discarded on every cancel, whichever option Step1 chose.
        ProbeList.CancelChanges()

        ' if from step 1 and creating a new probe then back out new probe
        Cmds = Part.Commands
        If Step1.InsertNew.Checked Then
            cnt = Cmds.Count
            For i = 1 To cnt
                Cmd = Cmds.Item(i)
                If Cmd.Type = PCDLRN.OBTYPE.GET_PROBE_DATA Then

                    ' The match is case-insensitive, so a file name typed as "ABC" in Step1 still
                    ' matches "abc".
                    If StrComp(Cmd.LoadProbeCommand.FileName, Step1.Text1.Text, CompareMethod.Text) = 0 Then

                        Cmd.Remove()
                        ' Setting the counter to cnt ends the loop after the first match, so at
                        ' most one command is removed.
                        i = cnt
                    End If
                End If
            Next
        End If
        End
    End Sub

    Private Sub ComponentList_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComponentList.TextChanged
        Dim index As Short
        Dim cnt As Integer

        index = CShort(ComponentList.SelectedIndex)
        NewProbe.ConnectionDescription(index)
        cnt = NewProbe.ConnectionCount
        ' Makes the last connection active, e.g. ConnectionCount 3 gives index 2, and keeps
        ' lstNewProbe on the same entry.
        NewProbe.ActiveConnection = cnt - 1
        lstNewProbe.SelectedIndex = cnt - 1
    End Sub

    Private Sub ComponentList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComponentList.SelectedIndexChanged
        Dim index As Short
        Dim cnt As Integer

        index = CShort(ComponentList.SelectedIndex)
        ' SelectedIndex is -1 when nothing is selected; the active component is then left alone
        ' but the connection list is still rebuilt.
        If index <> -1 Then
            NewProbe.ActiveComponent = index
        End If

        cnt = NewProbe.ConnectionCount
        ' Changing the component can change the connection count, so the last connection is picked
        ' again before the list box is rebuilt and moved to it.
        NewProbe.ActiveConnection = cnt - 1
        DisplayProbeBuildup(NewProbe)
        lstNewProbe.SelectedIndex = cnt - 1
        ' Next is enabled only while the probe has at least one tip.
        If TipList.Count > 0 Then
            NextButn.Enabled = True
        Else
            NextButn.Enabled = False
        End If
    End Sub

    Private Sub Step2_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Each time the form is activated, the first connection is selected, which also refreshes
        ' ComponentList.
        lstNewProbe.SelectedIndex = 0
    End Sub

    Private Sub Step2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim cnt, i As Integer
        Dim index As Object
        Dim sProbeName As String

        PCDApp = Marshal.GetActiveObject("PCDLRN.Application")
        PartProgs = PCDApp.PartPrograms
        Part = PCDApp.ActivePartProgram
        ProbeList = Part.Probes

        NextButn.Enabled = False

        sProbeName = Step1.Text1.Text
        i = ProbeList.Count
        ' The probe is looked up by the name typed in Step1.
        NewProbe = ProbeList.Item(sProbeName)
        TipList = NewProbe.Tips
        cnt = NewProbe.ConnectionCount - 1
        NewProbe.ActiveConnection = index

        ' Calls the handler directly to build the first connection list and set Next's state.
        ComponentList_SelectedIndexChanged(ComponentList, New System.EventArgs())

        Image2.Image = My.Resources.bmp102
        Me.Text = My.Resources.str111
        HelpText.Text = My.Resources.str114
        ComponentText.Text = My.Resources.str112
        PrevButn.Text = My.Resources.str113
        NextButn.Text = My.Resources.str107
        CancelButn.Text = My.Resources.str108
    End Sub

    Private Sub lstNewProbe_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstNewProbe.SelectedIndexChanged
        If lstNewProbe.SelectedIndex <> -1 Then
            NewProbe.ActiveConnection = lstNewProbe.SelectedIndex
            UpdateProbeList()
        End If
    End Sub

    Private Sub NextButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NextButn.Click
        Me.Hide()
        Step3.Show()
    End Sub

    Private Sub PrevButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PrevButn.Click
        ' Returning to Step1 leaves the probe with its first connection active.
        NewProbe.ActiveConnection = 0
        Me.Hide()
        Step1.Show()
    End Sub

    Private Sub DisplayProbeBuildup(ByRef prbNew As PCDLRN.probe)
        Dim i As Short
        Dim sConn As String

        lstNewProbe.Items.Clear()
        For i = 0 To CShort(NewProbe.ConnectionCount) - 1
            sConn = LTrim(prbNew.ConnectionDescription(i))
            If Len(sConn) > 0 Then
                ' LTrim strips only spaces, so leading tabs (character code 9) are removed here,
                ' e.g. " " + tab + tab + "Tip" becomes "Tip"; the Len check keeps Asc from being
                ' called on an empty string.
                While Asc(sConn) = 9
                    sConn = Strings.Right(sConn, Len(sConn) - 1)
                End While
            End If
            lstNewProbe.Items.Add(Trim(sConn))
        Next i
    End Sub

End Class
