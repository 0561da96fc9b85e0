''' <summary>
''' The merge window beside the main one: the last shot and the count, "合并完成" when a page is done.
''' </summary>
Public Class ImagesJoin
    ''' <summary>
    ''' Closing the window ends merge mode, as closing ShenFenZheng ends ID-card mode.
    ''' </summary>
    Private Sub ImagesJoin_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        VelroTro.CheckBox图像合并.Checked = False
    End Sub
End Class
