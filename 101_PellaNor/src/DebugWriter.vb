Imports System.IO

''' <summary>
''' The bridge's debug log (swDebugger). A writer made with an empty name writes nothing; any other name appends
''' each line, after its time, to the file of that name with ".log" in the temporary folder, so DEBUGNAME:x from the
''' utility logs to bridge_x.log. Lines come from the socket reader, the host loop and the form, one at a time.
''' </summary>
Public Class DebugWriter
    Private Shared ReadOnly WriteLock As New Object
    Private ReadOnly LogFile As String

    Public Sub New(ByVal name As String)
        If name.Length > 0 Then LogFile = Path.Combine(Path.GetTempPath(), name & ".log")
    End Sub

    Public Sub Send(ByVal text As String)
        If LogFile Is Nothing Then Return
        SyncLock WriteLock
            File.AppendAllText(LogFile, Date.Now.ToString("HH:mm:ss.fff") & " " & text & Environment.NewLine)
        End SyncLock
    End Sub
End Class
