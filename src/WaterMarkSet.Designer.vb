<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaterMarkSet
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
        Me.TextBox内容 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox字体 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox颜色 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown透明度 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown字号 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown偏移X = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NumericUpDown偏移Y = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox时间 = New System.Windows.Forms.CheckBox()
        Me.Button确定 = New System.Windows.Forms.Button()
        Me.Button取消 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "水印内容:"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 18)
        Me.Label1.Size = New System.Drawing.Size(70, 15)
        Me.Label1.Name = "Label1"
        '
        'TextBox内容
        '
        Me.TextBox内容.Location = New System.Drawing.Point(110, 14)
        Me.TextBox内容.Size = New System.Drawing.Size(195, 25)
        Me.TextBox内容.Name = "TextBox内容"
        '
        'Label2
        '
        Me.Label2.Text = "字体:"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 52)
        Me.Label2.Size = New System.Drawing.Size(70, 15)
        Me.Label2.Name = "Label2"
        '
        'ComboBox字体
        '
        Me.ComboBox字体.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox字体.Items.AddRange(New Object() {"宋体", "黑体", "幼圆", "楷体", "新宋体"})
        Me.ComboBox字体.Location = New System.Drawing.Point(110, 48)
        Me.ComboBox字体.Size = New System.Drawing.Size(195, 25)
        Me.ComboBox字体.Name = "ComboBox字体"
        '
        'Label3
        '
        Me.Label3.Text = "颜色:"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 86)
        Me.Label3.Size = New System.Drawing.Size(70, 15)
        Me.Label3.Name = "Label3"
        '
        'ComboBox颜色
        '
        Me.ComboBox颜色.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox颜色.Items.AddRange(New Object() {"白色", "黑色", "红色", "蓝色", "绿色", "黄色"})
        Me.ComboBox颜色.Location = New System.Drawing.Point(110, 82)
        Me.ComboBox颜色.Size = New System.Drawing.Size(195, 25)
        Me.ComboBox颜色.Name = "ComboBox颜色"
        '
        'Label4
        '
        Me.Label4.Text = "透明度(0-255):"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 120)
        Me.Label4.Size = New System.Drawing.Size(90, 15)
        Me.Label4.Name = "Label4"
        '
        'NumericUpDown透明度
        '
        Me.NumericUpDown透明度.Maximum = 255
        Me.NumericUpDown透明度.Location = New System.Drawing.Point(110, 116)
        Me.NumericUpDown透明度.Size = New System.Drawing.Size(195, 25)
        Me.NumericUpDown透明度.Name = "NumericUpDown透明度"
        '
        'Label5
        '
        Me.Label5.Text = "字号:"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 154)
        Me.Label5.Size = New System.Drawing.Size(70, 15)
        Me.Label5.Name = "Label5"
        '
        'NumericUpDown字号
        '
        Me.NumericUpDown字号.Minimum = 1
        Me.NumericUpDown字号.Maximum = 500
        Me.NumericUpDown字号.Location = New System.Drawing.Point(110, 150)
        Me.NumericUpDown字号.Size = New System.Drawing.Size(195, 25)
        Me.NumericUpDown字号.Name = "NumericUpDown字号"
        '
        'Label6
        '
        Me.Label6.Text = "水平偏移(%):"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 188)
        Me.Label6.Size = New System.Drawing.Size(90, 15)
        Me.Label6.Name = "Label6"
        '
        'NumericUpDown偏移X
        '
        Me.NumericUpDown偏移X.Location = New System.Drawing.Point(110, 184)
        Me.NumericUpDown偏移X.Size = New System.Drawing.Size(60, 25)
        Me.NumericUpDown偏移X.Name = "NumericUpDown偏移X"
        '
        'Label7
        '
        Me.Label7.Text = "垂直(%):"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(180, 188)
        Me.Label7.Size = New System.Drawing.Size(60, 15)
        Me.Label7.Name = "Label7"
        '
        'NumericUpDown偏移Y
        '
        Me.NumericUpDown偏移Y.Location = New System.Drawing.Point(245, 184)
        Me.NumericUpDown偏移Y.Size = New System.Drawing.Size(60, 25)
        Me.NumericUpDown偏移Y.Name = "NumericUpDown偏移Y"
        '
        'CheckBox时间
        '
        Me.CheckBox时间.Text = "添加拍摄时间"
        Me.CheckBox时间.AutoSize = True
        Me.CheckBox时间.Location = New System.Drawing.Point(110, 220)
        Me.CheckBox时间.Size = New System.Drawing.Size(120, 20)
        Me.CheckBox时间.Name = "CheckBox时间"
        '
        'Button确定
        '
        Me.Button确定.Text = "确定"
        Me.Button确定.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button确定.Location = New System.Drawing.Point(70, 255)
        Me.Button确定.Size = New System.Drawing.Size(80, 28)
        Me.Button确定.Name = "Button确定"
        '
        'Button取消
        '
        Me.Button取消.Text = "取消"
        Me.Button取消.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button取消.Location = New System.Drawing.Point(170, 255)
        Me.Button取消.Size = New System.Drawing.Size(80, 28)
        Me.Button取消.Name = "Button取消"
        '
        'WaterMarkSet
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(322, 300)
        Me.Controls.Add(Me.Button取消)
        Me.Controls.Add(Me.Button确定)
        Me.Controls.Add(Me.CheckBox时间)
        Me.Controls.Add(Me.NumericUpDown偏移Y)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.NumericUpDown偏移X)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.NumericUpDown字号)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NumericUpDown透明度)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBox颜色)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox字体)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox内容)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.Button确定
        Me.CancelButton = Me.Button取消
        Me.Name = "WaterMarkSet"
        Me.ShowIcon = False
        Me.Text = "配置水印"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox内容 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox字体 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox颜色 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown透明度 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown字号 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown偏移X As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown偏移Y As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox时间 As System.Windows.Forms.CheckBox
    Friend WithEvents Button确定 As System.Windows.Forms.Button
    Friend WithEvents Button取消 As System.Windows.Forms.Button
End Class
