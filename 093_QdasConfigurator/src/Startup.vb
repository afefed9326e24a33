''' <summary>
''' The program's start (the application framework's start-up of the original is not among the files): the access
''' checks of frmMain (administrator rights, password) come before its window is shown.
''' </summary>
Module Startup
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        If My.Forms.frmMain.VerifySoftwarePermission() Then
            Application.Run(My.Forms.frmMain)
        End If
    End Sub
End Module
