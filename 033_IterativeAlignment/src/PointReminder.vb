''' <summary>
''' Dialog that, on load, takes its icon, help message and title text from project resources.
''' </summary>
Friend Class PointReminder
    Inherits System.Windows.Forms.Form

    Private Sub PointReminder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ico101
        m_HelpMsg.Text = My.Resources.str109
        Me.Text = My.Resources.str108
    End Sub
End Class
