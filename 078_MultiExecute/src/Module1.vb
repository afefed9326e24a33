Module Module1

    ''' <summary>
    ''' Passed to GetWindow so the window just above the found one in Z order is restored and
    ''' activated, not the found window itself.
    ''' </summary>
    Public Const GW_HWNDPREV As Short = 3

    Public Declare Function OpenIcon Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" _
  (ByVal lpClassName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) _
  As Integer
    Public Declare Function GetWindow Lib "user32" _
  (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function SetForegroundWindow Lib "user32" _
    (ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' Returns only when no other copy of this program has a window and no window has this title and
    ''' one of the three class names; otherwise End stops this process at once, without form
    ''' closing events.
    ''' </summary>
    Sub ActivatePrevInstance()
        Dim OldTitle As String
        Dim PrevHndl As Integer
        Dim result As Integer

        ' Save this app's title in OldTitle variable.
        OldTitle = My.Application.Info.Title

        ' A copy of this program has no Visual Basic 5 or 6 window class, so it is found by its
        ' process name first.
        Dim current As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName(current.ProcessName)
            If p.Id <> current.Id AndAlso p.MainWindowHandle <> IntPtr.Zero Then
                result = OpenIcon(p.MainWindowHandle.ToInt32())
                result = SetForegroundWindow(p.MainWindowHandle.ToInt32())
                End
            End If
        Next

        ' Look for an instance of the earlier version of this 
        ' app using the general Visual Basic 5 and 6 window 
        ' class names.
        PrevHndl = FindWindow("ThunderRTMain", OldTitle)

        ' If not found then look for VB5 app.
        If PrevHndl = 0 Then
            PrevHndl = FindWindow("ThunderRT5Main", OldTitle)
        End If

        ' If not VB5 app then look for VB6 app.
        If PrevHndl = 0 Then
            PrevHndl = FindWindow("ThunderRT6Main", OldTitle)
        End If

        ' Activate instance of app that has OldTitle as 
        ' its window caption.
        If PrevHndl Then
            ' Get handle to previous window.
            PrevHndl = GetWindow(PrevHndl, GW_HWNDPREV)

            ' Restore it.
            result = OpenIcon(PrevHndl)

            ' Activate it.
            result = SetForegroundWindow(PrevHndl)

            ' Quit this instance.
            End
        End If

    End Sub

End Module
