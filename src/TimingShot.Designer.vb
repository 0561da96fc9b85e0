<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimingShot
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown张数 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown间隔 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button开始 = New System.Windows.Forms.Button()
        Me.Button停止 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "拍摄张数:"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 18)
        Me.Label1.Size = New System.Drawing.Size(70, 15)
        Me.Label1.Name = "Label1"
        '
        'NumericUpDown张数
        '
        Me.NumericUpDown张数.Minimum = 1
        Me.NumericUpDown张数.Maximum = 999
        Me.NumericUpDown张数.Value = 10
        Me.NumericUpDown张数.Location = New System.Drawing.Point(120, 14)
        Me.NumericUpDown张数.Size = New System.Drawing.Size(120, 25)
        Me.NumericUpDown张数.Name = "NumericUpDown张数"
        '
        'Label2
        '
        Me.Label2.Text = "间隔(秒):"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 52)
        Me.Label2.Size = New System.Drawing.Size(70, 15)
        Me.Label2.Name = "Label2"
        '
        'NumericUpDown间隔
        '
        Me.NumericUpDown间隔.Minimum = 1
        Me.NumericUpDown间隔.Maximum = 3600
        Me.NumericUpDown间隔.Value = 3
        Me.NumericUpDown间隔.Location = New System.Drawing.Point(120, 48)
        Me.NumericUpDown间隔.Size = New System.Drawing.Size(120, 25)
        Me.NumericUpDown间隔.Name = "NumericUpDown间隔"
        '
        'Label3
        '
        Me.Label3.Text = "已拍:"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 84)
        Me.Label3.Size = New System.Drawing.Size(50, 15)
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.Text = "0"
        Me.Label4.Visible = False
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(120, 84)
        Me.Label4.Size = New System.Drawing.Size(50, 15)
        Me.Label4.Name = "Label4"
        '
        'Button开始
        '
        Me.Button开始.Text = "开始"
        Me.Button开始.Location = New System.Drawing.Point(30, 110)
        Me.Button开始.Size = New System.Drawing.Size(90, 28)
        Me.Button开始.Name = "Button开始"
        '
        'Button停止
        '
        Me.Button停止.Text = "停止"
        Me.Button停止.Enabled = False
        Me.Button停止.Location = New System.Drawing.Point(140, 110)
        Me.Button停止.Size = New System.Drawing.Size(90, 28)
        Me.Button停止.Name = "Button停止"
        '
        'TimingShot
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(262, 150)
        Me.Controls.Add(Me.Button停止)
        Me.Controls.Add(Me.Button开始)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDown间隔)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumericUpDown张数)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TimingShot"
        Me.ShowIcon = False
        Me.Text = "定时连拍"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown张数 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown间隔 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button开始 As System.Windows.Forms.Button
    Friend WithEvents Button停止 As System.Windows.Forms.Button
End Class
