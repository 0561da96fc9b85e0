''' <summary>
''' Checks the two multi-shot layouts, image merging in two directions and the ID-card page, by
''' painting one solid colour per shot and sampling the merged file. Shoot presses the main capture
''' button for every shot but the last, each time waiting for the counter label to reach the number
''' of shots taken, then takes the last shot through app.Capture, whose returned path is the merged
''' file. Repaint draws every PictureBox of a window into a throwaway bitmap, running the same
''' painting an uncovered window does. Reset unchecks both mode boxes.
''' </summary>
<Collection("app")>
Public Class MergeTests
    Inherits CameraTest
    ''' <summary>
    ''' The order of these colours is the order expected in the merged page; Shoot uses the first
    ''' count entries, so count must be between 1 and 4.
    ''' </summary>
    Private Shared ReadOnly Shots() As Color = {Color.Red, Color.Blue, Color.Green, Color.Yellow}

    Public Sub New(app As AppFixture)
        MyBase.New(app, 4)
    End Sub

    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.CheckBox图像合并.Checked = False
                     app.Form.CheckBox身份证.Checked = False
                 End Sub)
    End Sub

    ''' <summary>Takes count shots of one colour each; returns the merged file.</summary>
    Private Function Shoot(count As Integer, label As Func(Of String)) As String
        ' For count 2 the loop runs once: red is shot through the button and the label must read
        ' "1", then blue is shot through Capture.
        For i As Integer = 0 To count - 2
            Dim shot As Color = Shots(i)
            app.Scene("shot" & i, Sub(g) g.Clear(shot))
            app.OnUi(Sub() app.Form.Button主头拍照.PerformClick())
            ' The label is compared as text with the number of shots taken so far.
            AppFixture.WaitFor(Function() app.OnUi(label) = CStr(i + 1))
        Next
        Dim last As Color = Shots(count - 1)
        app.Scene("shot" & count - 1, Sub(g) g.Clear(last))
        ' Capture of the last shot returns the merged file's path.
        Return app.Capture()
    End Function

    ''' <summary>Paints the window's pictures, as they repaint when the window is uncovered.</summary>
    Private Sub Repaint(window As Func(Of Form))
        app.OnUi(Sub()
                     For Each box As PictureBox In window().Controls.OfType(Of PictureBox)()
                         ' The bitmap is thrown away; only the drawing that DrawToBitmap runs
                         ' matters.
                         Using shot As New Bitmap(box.Width, box.Height)
                             box.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                         End Using
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub TwoShotsVerticalAndFourHorizontalGiveOnePageInOrder()
        app.OnUi(Sub()
                     app.Form.CheckBox图像合并.Checked = True
                     app.Form.CheckBoxTwo.Checked = True
                     app.Form.CheckBox垂直.Checked = True
                 End Sub)
        ' Checking merge mode shows the ImagesJoin window.
        Assert.True(app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.ImagesJoin.Visible))
        Dim joinLabel As Func(Of String) = Function() Global.VelroTro.My.MyProject.Forms.ImagesJoin.Label1.Text
        Dim vertical As String = Shoot(2, joinLabel)
        Using img As New Bitmap(vertical)
            ' Two 1280 by 960 shots stacked give 1280 by 1920; (640, 480) is the centre of the
            ' first and (640, 1440) the centre of the second.
            Assert.Equal(New Size(1280, 1920), img.Size)
            Assert.Equal(Color.Red.ToArgb(), img.GetPixel(640, 480).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), img.GetPixel(640, 1440).ToArgb())
        End Using
        ' The round must reach its completion text before the window is repainted and the next
        ' layout starts.
        AppFixture.WaitFor(Function() app.OnUi(joinLabel) = "合并完成")
        Repaint(Function() Global.VelroTro.My.MyProject.Forms.ImagesJoin)
        app.OnUi(Sub()
                     app.Form.CheckBoxFour.Checked = True
                     app.Form.CheckBox水平.Checked = True
                 End Sub)
        Dim horizontal As String = Shoot(4, joinLabel)
        Using img As New Bitmap(horizontal)
            ' Four shots side by side give 5120 by 960; the centre of shot i is at x = 640 + i *
            ' 1280.
            Assert.Equal(New Size(4 * 1280, 960), img.Size)
            For i As Integer = 0 To 3
                Assert.Equal(Shots(i).ToArgb(), img.GetPixel(640 + i * 1280, 480).ToArgb())
            Next
        End Using
        ' Closing the merge window ends merge mode.
        app.OnUi(Sub() Global.VelroTro.My.MyProject.Forms.ImagesJoin.Close())
        Assert.False(app.OnUi(Function() app.Form.CheckBox图像合并.Checked))
    End Sub

    <Fact>
    Public Sub TwoIdCardShotsGiveTheIdLayoutWithTheChosenSpacing()
        app.OnUi(Sub()
                     app.Form.CheckBox身份证.Checked = True
                     app.Form.TextBox身份证间距.Text = "2"
                 End Sub)
        ' Each card is a 600 by 380 light rectangle at (340, 280) on a dark background, tinted red
        ' for the front and blue for the back.
        Dim card = Function(shade As Color) Sub(g As Graphics)
                                                g.Clear(Color.FromArgb(40, 40, 40))
                                                g.FillRectangle(New SolidBrush(shade), 340, 280, 600, 380)
                                            End Sub
        Dim idLabel As Func(Of String) = Function() Global.VelroTro.My.MyProject.Forms.ShenFenZheng.Label身份证.Text
        app.Scene("front", card(Color.FromArgb(250, 200, 200)))
        app.OnUi(Sub() app.Form.Button主头拍照.PerformClick())
        ' The label's prompt changes once the first card is taken, which is when the second scene
        ' may be drawn.
        AppFixture.WaitFor(Function() app.OnUi(idLabel) = "请拍摄身份证反面")
        app.Scene("back", card(Color.FromArgb(200, 200, 250)))
        Dim path As String = app.Capture()
        Using img As New Bitmap(path)
            ' The canvas follows the first card's width (about 600): 2.45 and 3.47 times it.
            Dim w As Integer = img.Width * 100 \ 245
            Assert.InRange(w, 590, 610)
            Assert.InRange(img.Height, w * 347 \ 100 - 4, w * 347 \ 100 + 4)
            Dim middle As Integer = img.Height \ 2
            ' Cards end and start 2/10 of a card's height (about 380) away from the middle.
            Dim columnAt = Function(y As Integer) img.GetPixel(img.Width \ 2, y)
            ' At 90 from the middle the sample lies inside a card, beyond the gap of about 2/10 of
            ' 380, which is 76.
            Assert.True(columnAt(middle - 90).R > columnAt(middle - 90).B, "front above")
            Assert.True(columnAt(middle + 90).B > columnAt(middle + 90).R, "back below")
            ' At 60 from the middle the sample is still in the white gap between the cards.
            Assert.Equal(Color.White.ToArgb(), columnAt(middle - 60).ToArgb())
            Assert.Equal(Color.White.ToArgb(), columnAt(middle + 60).ToArgb())
        End Using
        AppFixture.WaitFor(Function() app.OnUi(idLabel) = "身份证拍摄完成")
        Repaint(Function() Global.VelroTro.My.MyProject.Forms.ShenFenZheng)
    End Sub
End Class
