Partial Class VelroTro
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button打印 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ButtonTIF As System.Windows.Forms.Button
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button默认 As System.Windows.Forms.Button
    Friend WithEvents CheckBox自动曝光 As System.Windows.Forms.CheckBox
    Friend WithEvents Label曝光 As System.Windows.Forms.Label
    Friend WithEvents Label亮度 As System.Windows.Forms.Label
    Friend WithEvents TrackBar曝光 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar亮度 As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox颜色格式 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox文件类型 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox副头分辨率 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox副摄像头 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Button副头设置 As System.Windows.Forms.Button
    Friend WithEvents Button副头拍照 As System.Windows.Forms.Button
    Friend WithEvents CheckBox与主画合并 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox打开副摄像头 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripButton适合大小 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RadioButton1比1 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripMenuItem全选 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox文件目录 As System.Windows.Forms.TextBox
    Friend WithEvents Button浏览 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxPDF加密 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSound As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripButtonFocus As System.Windows.Forms.ToolStripButton
    Friend WithEvents TimerFocus As System.Windows.Forms.Timer
    Friend WithEvents psd As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents sbProgress As System.Windows.Forms.StatusBarPanel
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
