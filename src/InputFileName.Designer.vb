<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputFileName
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button确定 = New System.Windows.Forms.Button()
        Me.Button取消 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(15, 15)
        Me.TextBox1.Size = New System.Drawing.Size(272, 25)
        Me.TextBox1.Name = "TextBox1"
        '
        'Button确定
        '
        Me.Button确定.Text = "确定"
        Me.Button确定.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button确定.Location = New System.Drawing.Point(60, 55)
        Me.Button确定.Size = New System.Drawing.Size(80, 28)
        Me.Button确定.Name = "Button确定"
        '
        'Button取消
        '
        Me.Button取消.Text = "取消"
        Me.Button取消.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button取消.Location = New System.Drawing.Point(160, 55)
        Me.Button取消.Size = New System.Drawing.Size(80, 28)
        Me.Button取消.Name = "Button取消"
        '
        'InputFileName
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(302, 100)
        Me.Controls.Add(Me.Button取消)
        Me.Controls.Add(Me.Button确定)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.Button确定
        Me.CancelButton = Me.Button取消
        Me.Name = "InputFileName"
        Me.ShowIcon = False
        Me.Text = "输入文件名"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button确定 As System.Windows.Forms.Button
    Friend WithEvents Button取消 As System.Windows.Forms.Button
End Class
