''' <summary>
''' Runs capture tests on the shared main camera at 1280*960, saving as PNG (file type 4), for
''' deskew, black-edge fill, multi-page split, merge, crop and grey removal. Most tests draw a
''' 1280*960 scene into the camera feed with Scene, switch options on the UI thread, and wait two
''' frames with NextFrames so that a frame handled under the new options exists before the capture.
''' They then judge the saved files by size, by single pixels or by mean brightness over areas.
''' Reset switches deskew, edge fill, multi-page and merge back off before CameraTest's Dispose
''' restores the camera's own picture and the first-start save choices; options that Reset does not
''' cover are cleared in each test's own Finally.
''' </summary>
<Collection("app")>
Public Class DeskewCropTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 4)
    End Sub

    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.CheckBox自动纠偏.Checked = False
                     app.Form.CheckBox黑边补白.Checked = False
                     app.Form.RadioButton单图.Checked = True
                     app.Form.CheckBox图像合并.Checked = False
                 End Sub)
    End Sub

    ''' <summary>
    ''' The method samples every fourth pixel in each direction, and the divisors round the counts
    ''' up to match: a width of 10 samples x = 0, 4 and 8, and (10 + 3) \ 4 = 3.
    ''' </summary>
    Private Shared Function Brightness(path As String, area As Rectangle) As Double
        Using img As New Bitmap(path)
            Dim sum As Double = 0
            For y = area.Top To area.Bottom - 1 Step 4
                For x = area.Left To area.Right - 1 Step 4
                    sum += img.GetPixel(x, y).GetBrightness()
                Next
            Next
            Return sum / ((area.Width + 3) \ 4) / ((area.Height + 3) \ 4)
        End Using
    End Function

    <Fact>
    Public Sub DeskewSavesThePageAloneAndUpright()
        app.OnUi(Sub() app.Form.CheckBox自动纠偏.Checked = True)
        app.NextFrames(2)
        Dim path As String = app.Capture()
        Using img As New Bitmap(path)
            ' The stand-in's page: 56% by 74% of the frame, turned 4 degrees.
            Assert.InRange(img.Width, 700, 735)
            Assert.InRange(img.Height, 690, 725)
            ' Corners 8 pixels in must all be page, which holds only if the rotation and the crop
            ' left no desk behind.
            For Each corner In {New Point(8, 8), New Point(img.Width - 9, 8), New Point(8, img.Height - 9), New Point(img.Width - 9, img.Height - 9)}
                Assert.True(img.GetPixel(corner.X, corner.Y).GetBrightness() > 0.7, "page at " & corner.ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BlackEdgeFillWhitensTheWedgesOfASkewedPage()
        ' A page seen at a slant: no rectangle, so its deskewed picture has desk in its corners.
        app.Scene("skewed-page", Sub(g)
                                     g.Clear(Color.FromArgb(40, 40, 40))
                                     ' The top edge is about 663 pixels long and the bottom edge
                                     ' about 641, which gives the width range of 600 to 700.
                                     g.FillPolygon(Brushes.White, {New Point(320, 180), New Point(980, 240), New Point(940, 800), New Point(300, 760)})
                                 End Sub)
        app.OnUi(Sub()
                     app.Form.CheckBox自动纠偏.Checked = True
                     app.Form.CheckBox黑边补白.Checked = True
                 End Sub)
        app.NextFrames(2)
        Dim path As String = app.Capture()
        Using img As New Bitmap(path)
            Assert.InRange(img.Width, 600, 700)
            ' The 8-pixel strips along each side are where the desk wedges would remain, and each
            ' strip must average above 0.98 once filled white.
            For Each edge In {New Rectangle(0, 0, img.Width, 8), New Rectangle(0, 0, 8, img.Height), New Rectangle(img.Width - 8, 0, 8, img.Height), New Rectangle(0, img.Height - 8, img.Width, 8)}
                Assert.True(Brightness(path, edge) > 0.98, "white at " & edge.ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub MultiPageDeskewSavesEachPage()
        app.Scene("two-pages", Sub(g)
                                   g.Clear(Color.FromArgb(60, 50, 40))
                                   ' The left page is upright at 450*600, and the right page is
                                   ' 400*600 turned 6 degrees about (900, 480); sorted by width,
                                   ' the turned page comes first.
                                   g.FillRectangle(Brushes.White, 80, 150, 450, 600)
                                   g.TranslateTransform(900, 480)
                                   g.RotateTransform(6)
                                   g.FillRectangle(Brushes.White, -200, -300, 400, 600)
                               End Sub)
        app.OnUi(Sub()
                     app.Form.CheckBox自动纠偏.Checked = True
                     app.Form.RadioButton多图.Checked = True
                 End Sub)
        app.NextFrames(2)
        Dim before As Integer = app.OnUi(Function() app.Form.ListView1.Items.Count)
        app.Capture()
        ' Multi-page mode lists one file for each page, so the test waits for two new items, while
        ' Capture itself waits only for the first.
        AppFixture.WaitFor(Function() app.OnUi(Function() app.Form.ListView1.Items.Count) = before + 2)
        Dim sizes = app.OnUi(Function() app.Form.ListView1.Items.Cast(Of ListViewItem).Skip(before).Select(Function(i) i.Name).ToList()).
            Select(Function(p) Image.FromFile(p).Size).OrderBy(Function(s) s.Width).ToList()
        Assert.InRange(sizes(0).Width, 390, 410)
        Assert.InRange(sizes(0).Height, 590, 610)
        Assert.InRange(sizes(1).Width, 440, 460)
        Assert.InRange(sizes(1).Height, 590, 610)
        ' In merge mode the first page joins the merge set and the second is passed over.
        app.OnUi(Sub() app.Form.CheckBox图像合并.Checked = True)
        app.OnUi(Sub() app.Form.Button主头拍照.PerformClick())
        AppFixture.WaitFor(Function() app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.ImagesJoin.Label1.Text) = "1")
        ' The capture ran to its end, where the outlines are cleared (Mono's BeginInvoke keeps an
        ' exception to itself).
        Assert.All(CType(app.Field("pVal"), Integer()), Sub(v) Assert.Equal(0, v))
    End Sub

    <Fact>
    Public Sub CropModeSavesTheDrawnRectangle()
        app.OnUi(Sub() app.Form.ToolStripButton裁剪.PerformClick())
        Try
            ' Mouse input is raised by calling the panel's handlers directly, with the left button
            ' and one click.
            Dim mouse = Sub(name As String, x As Integer, y As Integer) app.Call(name, app.Form.Panel11, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            ' Panel points over the desk above the page, as shown at the fitted size.
            mouse("Panel11_MouseDown", 20, 120)
            mouse("Panel11_MouseMove", 100, 150)
            mouse("Panel11_MouseMove", 140, 170)
            mouse("Panel11_MouseUp", 140, 170)
            Dim drawn As Rectangle = app.Field("RcDraw")
            Dim path As String = app.Capture()
            Using img As New Bitmap(path)
                ' The saved file is expected at four times the drawn rectangle, so a drag of 120
                ' by 50 panel points gives 480*200 pixels.
                Assert.Equal(New Size(drawn.Width * 4 - drawn.Width * 4 Mod 4, drawn.Height * 4), img.Size)
            End Using
            ' The drag from (20, 120) to (140, 170) spans 120 by 50, so these loose bounds show
            ' that it registered.
            Assert.True(drawn.Width > 50 AndAlso drawn.Height > 25)
            ' The whole rectangle lies over desk, so its mean brightness stays below 0.4.
            Assert.True(Brightness(path, New Rectangle(0, 0, drawn.Width * 4, drawn.Height * 4)) < 0.4, "the desk")
        Finally
            ' The button toggles, so a second press leaves crop mode even when an assertion has
            ' failed.
            app.OnUi(Sub() app.Form.ToolStripButton裁剪.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub GreyRemovalWhitensAGreyishPageOnTheDeskewPath()
        app.Scene("grey-page", Sub(g)
                                   g.Clear(Color.FromArgb(40, 40, 40))
                                   g.FillRectangle(New SolidBrush(Color.FromArgb(200, 200, 200)), 300, 200, 680, 560)
                                   For line As Integer = 0 To 9
                                       g.FillRectangle(Brushes.Black, 360, 260 + line * 50, 560, 12)
                                   Next
                               End Sub)
        app.OnUi(Sub()
                     app.Form.CheckBox自动纠偏.Checked = True
                     app.Form.CheckBox去灰.Checked = True
                 End Sub)
        Try
            Dim path As String = app.Capture()
            Using img As New Bitmap(path)
                Assert.InRange(img.Width, 670, 690)
                ' The point (20, 20) is paper inside the margin, and it must reach near-white once
                ' the grey is removed.
                Assert.True(img.GetPixel(20, 20).GetBrightness() > 0.98, "paper")
                ' Row 66 falls inside the first line, which runs from 60 to 72 below the page top,
                ' and the middle column lies within that line's 560 width.
                Assert.True(img.GetPixel(img.Width \ 2, 66).GetBrightness() < 0.3, "text")
            End Using
        Finally
            ' Reset does not switch grey removal off, so it is cleared here.
            app.OnUi(Sub() app.Form.CheckBox去灰.Checked = False)
        End Try
    End Sub
End Class
