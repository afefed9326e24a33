' Loads the icon, help message and caption of a small reminder form from the resources.
Option Strict Off
Option Explicit On
Friend Class ThreeDReminder
	Inherits System.Windows.Forms.Form
	Private Sub ThreeDReminder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Icon = My.Resources.ico101
		m_HelpMsg.Text = My.Resources.str157
		Me.Text = My.Resources.str113
	End Sub
End Class
