''' <summary>
''' Timed continuous shooting: AllCount shots, one every interval, through VelroTro.Timer连拍.
''' </summary>
Public Class TimingShot
    Public AllCount As Integer

    Private Sub Button开始_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button开始.Click
        AllCount = CInt(NumericUpDown张数.Value)
        ' Each start resets the shared count and its label, so a new run counts from zero.
        VelroTro.shotCount = 0
        Label4.Text = "0"
        ' The interval is entered in seconds and the timer takes milliseconds, so 3 becomes 3000.
        VelroTro.Timer连拍.Interval = CInt(NumericUpDown间隔.Value) * 1000
        VelroTro.Timer连拍.Enabled = True
        Button开始.Enabled = False
        Button停止.Enabled = True
    End Sub

    Private Sub Button停止_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button停止.Click
        VelroTro.Timer连拍.Enabled = False
        Button开始.Enabled = True
        Button停止.Enabled = False
    End Sub

    Private Sub TimingShot_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The timer belongs to VelroTro, so closing this window must stop it or shooting
        ' continues.
        VelroTro.Timer连拍.Enabled = False
    End Sub
End Class
