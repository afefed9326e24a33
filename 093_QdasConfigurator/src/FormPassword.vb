' Password dialog that switches to a Chinese UI font when the language is zh-HANS and closes with
' DialogResult.OK on Enter or the button.
Option Compare Text

Public Class FormPassword

    Private Sub FormPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeUiFont()
    End Sub

    Private Sub InitializeUiFont()
        ' Option Compare Text makes this language test case-insensitive.
        If gsLanguage = "zh-HANS" Then
            Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

    Private Sub txtPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            PressEnter()
        End If
    End Sub

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        txtPassword.BackColor = Color.White
    End Sub

    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        PressEnter()
    End Sub

    ''' <summary>
    ''' The entered text is not checked here; closing with OK is the only outcome.
    ''' </summary>
    Private Sub PressEnter()
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
