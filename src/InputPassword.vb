''' <summary>
''' PDF加密: asks for the password the PDF is opened with.
''' </summary>
Public Class InputPassword
    Public PasswordStr As String = ""

    Private Sub InputPassword_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        PasswordStr = TextBox1.Text
        TextBox1.Text = ""
    End Sub
End Class
