Public Class ShenFenZheng
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Enter sets VelroTro.isGetBmp.
    ''' </summary>
    Private Sub Scan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Enter Then
            VelroTro.isGetBmp = True
        End If
    End Sub

    ''' <summary>
    ''' Closing unticks the ID-card box and puts the deskew state saved in 上一次纠边 back into both the
    ''' camera and Config.
    ''' </summary>
    Private Sub ShenFenZheng_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        VelroTro.CheckBox身份证.Checked = False
        VelroTro.myMainCam.isJiuPian = VelroTro.上一次纠边
        VelroTro.Config.是否纠偏 = VelroTro.上一次纠边
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
