''' <summary>
''' Naming mode 4: asks for the file name; FileNameStr is "" when the dialog is cancelled.
''' </summary>
Public Class InputFileName
    Public FileNameStr As String = ""

    Private Sub InputFileName_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        FileNameStr = If(DialogResult = DialogResult.OK, TextBox1.Text.Trim(), "")
    End Sub
End Class
