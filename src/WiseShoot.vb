''' <summary>
''' Runs a timer-driven continuous capture that lives on the VelroTro form, which owns the timer,
''' the camera calls and the configuration. Start turns that timer on and sets the mode flag, Pause
''' switches only the timer, and Stop turns it off, restores the buttons and resets the counter. The
''' exposure, sensitivity and difference sliders write straight into VelroTro fields and copy their
''' values onto its controls, so both forms show the same settings. Closing the form turns the timer
''' off and re-enables VelroTro's capture controls.
''' </summary>
Public Class WiseShoot
    Public count As Integer = 0
    ''' <summary>
    ''' True means paused; Stop clears it so the next run begins unpaused.
    ''' </summary>
    Dim isStop As Boolean = False
    Private Sub Button关闭_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button关闭.Click
        Me.Close()
    End Sub

    Private Sub Button开始_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button开始.Click
        VelroTro.startWiseShoot = True
        VelroTro.Timer智能连拍.Enabled = True
        Button开始.Enabled = False
        ' Close stays disabled until Stop, so the run is ended through Stop rather than this
        ' button.
        Button关闭.Enabled = False
        Button暂停.Enabled = True
        Button停止.Enabled = True
        Label3.Visible = True
    End Sub

    Private Sub Button停止_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button停止.Click

        VelroTro.startWiseShoot = False
        ' A pending pause is cleared here so the next Start shows the Pause caption, not the
        ' resume caption.
        If isStop = True Then
            isStop = False
            Button暂停.Text = "暂停"
        End If
        VelroTro.startWiseShoot = False
        VelroTro.Timer智能连拍.Enabled = False
        Button开始.Enabled = True
        Button关闭.Enabled = True
        Button暂停.Enabled = False
        Button停止.Enabled = False
        Label3.Visible = False
        count = 0
        Label2.Text = count
    End Sub

    Private Sub Button暂停_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button暂停.Click
        If isStop = True Then
            isStop = False
            Button暂停.Text = "暂停"
        Else
            isStop = True
            Button暂停.Text = "继续"
        End If
        ' The timer follows the pause flag, while startWiseShoot stays true through a pause.
        VelroTro.Timer智能连拍.Enabled = Not isStop

    End Sub

    ''' <summary>
    ''' Keeps Config and VelroTro's own auto-exposure checkbox in step with this checkbox.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = False Then
            VelroTro.Config.是否自动曝光 = False
            VelroTro.CheckBox自动曝光.Checked = False
        Else
            VelroTro.Config.是否自动曝光 = True
            VelroTro.CheckBox自动曝光.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Turns VelroTro's camera, format, image and capture controls back on; it is only called from
    ''' FormClosing.
    ''' </summary>
    Sub control_enable()

        VelroTro.ComboBox主摄像头.Enabled = True
        VelroTro.ComboBox主头分辨率.Enabled = True
        VelroTro.ComboBox文件类型.Enabled = True
        VelroTro.ComboBox颜色格式.Enabled = True

        VelroTro.TrackBar亮度.Enabled = True
        VelroTro.TrackBar曝光.Enabled = True
        VelroTro.CheckBox自动曝光.Enabled = True

        VelroTro.Button主图像设置.Enabled = True
        VelroTro.CheckBox图像合并.Enabled = True

        VelroTro.CheckBox垂直.Enabled = True
        VelroTro.CheckBox水平.Enabled = True
        VelroTro.CheckBox打水印.Enabled = True

        VelroTro.Button配水印.Enabled = True
        VelroTro.Button定时连拍.Enabled = True
        VelroTro.Button主头拍照.Enabled = True
        VelroTro.Button连拍.Enabled = True
        VelroTro.Button浏览.Enabled = True
        VelroTro.Button默认.Enabled = True

    End Sub


    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' When the main camera is closed, the slider moves but neither the camera, Config nor any
        ' label changes.
        If VelroTro.isOpenMainCam = True Then
            '曝光
            VelroTro.CAM_CtlSetA(4, TrackBar1.Value, 0)
            Label9.Text = TrackBar1.Value
            '当前曝光值，直接改值后刷新，不再执行上述语句
            VelroTro.Config.曝光值 = TrackBar1.Value
            '同步VIDEO格式的曝光设置
            VelroTro.TrackBar曝光.Value = TrackBar1.Value
            VelroTro.Label曝光.Text = TrackBar1.Value
        End If

    End Sub

    Private Sub TrackBar灵敏度_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar灵敏度.Scroll
        VelroTro.RangeValue = TrackBar灵敏度.Value
        Label7.Text = TrackBar灵敏度.Value
    End Sub

    Private Sub TrackBar相差度_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar相差度.Scroll
        VelroTro.xcValue = TrackBar相差度.Value
        Label6.Text = TrackBar相差度.Value
    End Sub

    ''' <summary>
    ''' Runs for every close path, including the window's own close box, so the timer never keeps
    ''' running after this form is gone.
    ''' </summary>
    Private Sub WiseShoot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        VelroTro.isWiseShoot = False
        VelroTro.Timer智能连拍.Enabled = False
        Call control_enable()
    End Sub

    Private Sub WiseShoot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '居中显示窗体
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        count = 0

        If VelroTro.isOpenMainCam = True Then
            If VelroTro.Config.是否自动曝光 = False Then

                VelroTro.CAM_CtlSetA(4, VelroTro.Config.曝光值, 0)

                ' Minimum and Maximum are set before Value because a TrackBar throws if Value
                ' falls outside its current range.
                TrackBar1.Minimum = VelroTro.曝光最小值
                TrackBar1.Maximum = VelroTro.曝光最大值
                TrackBar1.Value = VelroTro.Config.曝光值
                Label9.Text = VelroTro.Config.曝光值
                ' When the state changes, this assignment raises CheckBox1_CheckedChanged, which
                ' writes the same value back to Config and VelroTro's checkbox.
                CheckBox1.Checked = False
            Else
                TrackBar1.Minimum = VelroTro.曝光最小值
                TrackBar1.Maximum = VelroTro.曝光最大值
                TrackBar1.Value = VelroTro.Config.曝光值
                Label9.Text = VelroTro.Config.曝光值
                CheckBox1.Checked = True

            End If
        End If

    End Sub

End Class
