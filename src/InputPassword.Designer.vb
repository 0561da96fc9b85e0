<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputPassword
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
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.PasswordChar = "*"c
        Me.TextBox1.Location = New System.Drawing.Point(15, 15)
        Me.TextBox1.Size = New System.Drawing.Size(272, 25)
        Me.TextBox1.Name = "TextBox1"
        '
        'Button确定
        '
        Me.Button确定.Text = "确定"
        Me.Button确定.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button确定.Location = New System.Drawing.Point(110, 55)
        Me.Button确定.Size = New System.Drawing.Size(80, 28)
        Me.Button确定.Name = "Button确定"
        '
        'InputPassword
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(302, 100)
        Me.Controls.Add(Me.Button确定)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.Button确定
        Me.ControlBox = False
        Me.Name = "InputPassword"
        Me.ShowIcon = False
        Me.Text = "PDF加密"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button确定 As System.Windows.Forms.Button
End Class
