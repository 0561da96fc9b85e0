''' <summary>
''' Checks the live preview in Panel11: that the camera picture fills it, and how fit, zoom,
''' rotation, the wheel, brightness, exposure, saved settings and full screen change it. The
''' constructor passes a 1280 by 960 size to OpenBehindCheck. Preview waits two frames and grabs the
''' panel as shown on screen, PictureBox finds the bounds of every pixel that differs from the
''' panel's background, and MiddleBrightness averages a sampled grid over the middle ninth. Zoom and
''' angle are read by field name through app.Field and handlers are run by name through app.Call, so
''' these tests depend on those member names.
''' </summary>
<Collection("app")>
Public Class PreviewTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
        app.OpenBehindCheck(1280, 960)
    End Sub

    ''' <summary>Panel11 as it shows on the screen after the next frames.</summary>
    Private Function Preview() As Bitmap
        ' Waiting for two frames lets the panel repaint after the last change before it is
        ' grabbed.
        app.NextFrames(2)
        Return app.OnScreen(Function() app.Form.Panel11)
    End Function

    ''' <summary>The box of the preview that holds picture rather than the panel's background.</summary>
    Private Shared Function PictureBox(bmp As Bitmap) As Rectangle
        ' A 32bpp ARGB lock gives one Integer per pixel with no row padding, which can be compared
        ' directly with ToArgb.
        Dim data = bmp.LockBits(New Rectangle(Point.Empty, bmp.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim pixels(bmp.Width * bmp.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
        bmp.UnlockBits(data)
        ' The bounds start inverted; if every pixel is background the result is FromLTRB(width,
        ' height, 0, 0), with a negative size.
        Dim left = bmp.Width, top = bmp.Height, right = -1, bottom = -1
        For y = 0 To bmp.Height - 1
            For x = 0 To bmp.Width - 1
                ' Pixels of colour (250, 250, 250), the panel's background, are left out of the
                ' box.
                If pixels(y * bmp.Width + x) <> Color.FromArgb(250, 250, 250).ToArgb() Then
                    left = Math.Min(left, x) : right = Math.Max(right, x) : top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        ' One is added because Right and Bottom are exclusive, so picture pixels in columns 10 to
        ' 1269 give X 10 and Width 1260.
        Return Rectangle.FromLTRB(left, top, right + 1, bottom + 1)
    End Function

    <Fact>
    Public Sub MainCameraPictureShowsInPanel11()
        Dim bmp As Bitmap = Preview()
        Dim box As Rectangle = PictureBox(bmp)
        ' Wider than 90 percent of the panel means the picture fills its width.
        Assert.True(box.Width > bmp.Width * 0.9, "the picture fills the panel's width")
        Assert.True(bmp.GetPixel(box.X + box.Width \ 2, box.Y + box.Height \ 2).GetBrightness() > 0.5, "the page lies in the middle")
        Assert.True(bmp.GetPixel(box.Right - 4, box.Bottom - 4).GetBrightness() < 0.5, "the desk around it")
    End Sub

    <Fact>
    Public Sub ZoomButtonsChangeTheScaleAndFitAndActualPixelsSetIt()
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Dim fit As Integer = app.Field("放大倍数")
        Dim fitted As Rectangle = PictureBox(Preview())
        app.OnUi(Sub() app.Form.ToolStripButton放大.PerformClick())
        ' Each zoom in adds 2 to the scale.
        Assert.Equal(fit + 2, app.Field("放大倍数"))
        app.OnUi(Sub() app.Form.ToolStripButton缩小.PerformClick())
        app.OnUi(Sub() app.Form.ToolStripButton缩小.PerformClick())
        ' Each zoom out takes off 1, so fit 50 goes 52, 51, 50.
        Assert.Equal(fit, app.Field("放大倍数"))
        app.OnUi(Sub() app.Form.ToolStripButton实际像素.PerformClick())
        Assert.Equal(100, app.Field("放大倍数"))
        ' At actual size the 1280*960 picture overflows the panel on both sides.
        Dim actual As Bitmap = Preview()
        ' At 100 the picture covers the whole panel and no background shows.
        Assert.Equal(New Rectangle(0, 0, actual.Width, actual.Height), PictureBox(actual))
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        ' Fitting again gives back exactly the first fitted box.
        Assert.Equal(fitted, PictureBox(Preview()))
    End Sub

    <Fact>
    Public Sub RotatingTurnsThePictureAQuarterEachStep()
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Dim wide As Rectangle = PictureBox(Preview())
        Assert.True(wide.Width > wide.Height)
        app.OnUi(Sub() app.Form.ToolStripButton右旋.PerformClick())
        ' Fitting after turning makes the box show the turned aspect, taller than it is wide.
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Assert.Equal(90, app.Field("翻转角度"))
        Dim tall As Rectangle = PictureBox(Preview())
        Assert.True(tall.Height > tall.Width)
        app.OnUi(Sub() app.Form.ToolStripButton左旋.PerformClick())
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Assert.Equal(0, app.Field("翻转角度"))
        Assert.Equal(wide, PictureBox(Preview()))
    End Sub

    <Fact>
    Public Sub WheelZoomsLikeTheButtons()
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Dim fit As Integer = app.Field("放大倍数")
        ' A wheel delta of +120 zooms in like the button, adding 2.
        app.Call("Scan_MouseWheel", app.Form, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        Assert.Equal(fit + 2, app.Field("放大倍数"))
        app.Call("Scan_MouseWheel", app.Form, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
        ' A delta of -120 takes off 1, leaving fit + 1.
        Assert.Equal(fit + 1, app.Field("放大倍数"))
    End Sub

    ''' <summary>Mean brightness of the middle of the panel's picture.</summary>
    Private Function MiddleBrightness() As Double
        Dim bmp As Bitmap = Preview()
        Dim sum As Double = 0, n As Integer = 0
        ' Every third pixel of the middle third in each direction is sampled; a 300 pixel tall
        ' grab uses rows 100 to 199.
        For y = bmp.Height \ 3 To bmp.Height * 2 \ 3 - 1 Step 3
            For x = bmp.Width \ 3 To bmp.Width * 2 \ 3 - 1 Step 3
                sum += bmp.GetPixel(x, y).GetBrightness()
                n += 1
            Next
        Next
        Return sum / n
    End Function

    <Fact>
    Public Sub BrightnessAndExposureChangeThePictureAndDefaultBringsThemBack()
        app.OnUi(Sub() app.Form.ToolStripButton适合大小.PerformClick())
        Dim normal As Double = MiddleBrightness()
        app.OnUi(Sub() app.Form.TrackBar亮度.Value = app.Form.TrackBar亮度.Minimum)
        ' Setting Value does not raise Scroll, so the handler is called by name.
        app.Call("TrackBar亮度_Scroll", app.Form.TrackBar亮度, EventArgs.Empty)
        Dim darker As Double = MiddleBrightness()
        Assert.True(darker < normal - 0.1, darker & " < " & normal)
        ' Automatic exposure is switched off so the manual exposure value takes effect.
        app.OnUi(Sub() app.Form.CheckBox自动曝光.Checked = False)
        app.OnUi(Sub() app.Form.TrackBar曝光.Value = app.Form.TrackBar曝光.Maximum)
        app.Call("TrackBar曝光_Scroll", app.Form.TrackBar曝光, EventArgs.Empty)
        ' The comparison is with the darkened picture, as brightness is still at its minimum.
        Assert.True(MiddleBrightness() > darker + 0.1, "more exposure")
        app.OnUi(Sub()
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage2
                     ' The defaults button lives on TabPage2; the tab is switched there and back
                     ' around the click.
                     app.Form.Button默认.PerformClick()
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage1
                 End Sub)
        Assert.Equal(0, app.OnUi(Function() app.Form.TrackBar亮度.Value))
        Assert.Equal(-6, app.OnUi(Function() app.Form.TrackBar曝光.Value))
        ' Precision 1 compares the brightness to one decimal place.
        Assert.Equal(normal, MiddleBrightness(), 1)
        ' Automatic exposure is switched back on for the tests that follow.
        app.OnUi(Sub() app.Form.CheckBox自动曝光.Checked = True)
    End Sub

    <Fact>
    Public Sub SavedBrightnessAndManualExposureAreSetOnOpen()
        ' The suffix is kept to be put back at the end of the test.
        Dim suffix As String = app.OnUi(Function() app.Form.TextBox后缀.Text)
        app.WithSettings(Function(ini) ini.Replace("brightness=100", "brightness=10").Replace("exposure=100", "exposure=-4").Replace("AutoExposure=True", "AutoExposure=False"),
                         Sub()
                             ' Get_Set_Ctr loads the saved values into the trackbars and the check
                             ' box.
                             app.Call("Get_Set_Ctr")
                             Assert.Equal(10, app.OnUi(Function() app.Form.TrackBar亮度.Value))
                             Assert.False(app.OnUi(Function() app.Form.CheckBox自动曝光.Checked))
                             Assert.Equal(-4, app.OnUi(Function() app.Form.TrackBar曝光.Value))
                         End Sub)
        ' Outside WithSettings the settings again hold automatic exposure, which the check box
        ' must show.
        app.Call("Get_Set_Ctr")
        Assert.True(app.OnUi(Function() app.Form.CheckBox自动曝光.Checked))
        app.OnUi(Sub()
                     app.Form.TextBox后缀.Text = suffix
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage2
                     app.Form.Button默认.PerformClick()
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage1
                 End Sub)
    End Sub

    <Fact>
    Public Sub FullScreenShowsThePictureAloneAndItsBarHidesWhenTheMouseRests()
        Dim windowed As Rectangle = app.OnUi(Function() app.Form.Panel11.Bounds)
        app.OnUi(Sub() app.Form.ToolStripButton全屏.PerformClick())
        Try
            ' In full screen the panel takes the primary screen's whole size and the tabs are
            ' hidden.
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, app.OnUi(Function() app.Form.Panel11.Size))
            Assert.False(app.OnUi(Function() app.Form.TabControl1.Visible))
            ' The bar on Panel8 hides only after a while with the mouse at rest, so the test waits
            ' for it.
            AppFixture.WaitFor(Function() Not app.OnUi(Function() app.Form.Panel8.Visible))
            Dim box As Rectangle = PictureBox(Preview())
            Assert.True(box.Height > Screen.PrimaryScreen.Bounds.Height * 0.9, "the picture fills the screen's height")
        Finally
            ' Full screen is left even when an assert fails, so later tests get the windowed form.
            app.OnUi(Sub() app.Form.ToolStripButton退出全屏.PerformClick())
        End Try
        ' Location and height must return to their windowed values.
        Assert.Equal(windowed.Location, app.OnUi(Function() app.Form.Panel11.Location))
        Assert.Equal(windowed.Height, app.OnUi(Function() app.Form.Panel11.Height))
        Assert.True(app.OnUi(Function() app.Form.TabControl1.Visible))
    End Sub
End Class
