''' <summary>
''' Exercises the second camera, whose picture is a white page on a blue desk: its live picture in
''' Panel10, its own capture, the three merge check boxes and dragging Panel10. Each test opens the
''' second camera in the constructor. Reset clears all three merge boxes, returns to TabPage1 and
''' unchecks CheckBox打开副摄像头, so no merge carries over from one test to the next.
''' </summary>
<Collection("app")>
Public Class SecondaryTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 4)
        app.OpenSecondBehindCheck()
    End Sub

    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.CheckBox与主画合并.Checked = False
                     app.Form.CheckBox上下合并.Checked = False
                     app.Form.CheckBox左右合并.Checked = False
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage1
                     app.Form.CheckBox打开副摄像头.Checked = False
                 End Sub)
    End Sub

    ''' <summary>The stand-in's second camera: a white page on a blue desk.</summary>
    Private Shared Function SecondDesk(c As Color) As Boolean
        ' Blue must beat red by more than 30: a desk blue such as (40, 60, 200) passes with 200 >
        ' 70, while white (255, 255, 255) fails.
        Return c.B > c.R + 30
    End Function

    <Fact>
    Public Sub SecondaryPictureShowsInPanel10()
        Assert.True(app.OnUi(Function() app.Form.Panel10.Visible))
        ' The desk once the first frames are drawn.
        Dim shot As Bitmap = Nothing
        ' Retried until pixel (3, 3) is desk blue, because the panel is blank before the first
        ' frames arrive; shot keeps the last grab for the count below.
        AppFixture.WaitFor(Function()
                               shot = app.OnScreen(Function() app.Form.Panel10)
                               Return SecondDesk(shot.GetPixel(3, 3))
                           End Function)
        Dim bright As Integer = 0
        ' Bright pixels in the middle ninth, where the page lies, must fill more than half of it:
        ' for a 300 by 225 shot that means more than 3750 of its 7500 pixels.
        For y = shot.Height \ 3 To shot.Height * 2 \ 3 - 1
            For x = shot.Width \ 3 To shot.Width * 2 \ 3 - 1
                If shot.GetPixel(x, y).GetBrightness() > 0.7 Then bright += 1
            Next
        Next
        Assert.True(bright > shot.Width * shot.Height / 9 / 2, "page")
    End Sub

    <Fact>
    Public Sub SecondaryCaptureSavesItsPicture()
        app.OnUi(Sub() app.Form.TabControl1.SelectedTab = app.Form.TabPage3)
        Dim count As Integer = app.OnUi(Function() app.Form.ListView1.Items.Count)
        app.OnUi(Sub() app.Form.Button副头拍照.PerformClick())
        AppFixture.WaitFor(Function() app.OnUi(Function() app.Form.ListView1.Items.Count) > count)
        ' The item at the old count is the new capture, and its Name is the saved file's path.
        Using img As New Bitmap(app.OnUi(Function() app.Form.ListView1.Items(count).Name))
            Assert.Equal(New Size(640, 480), img.Size)
            Assert.True(SecondDesk(img.GetPixel(5, 5)))
        End Using
    End Sub

    <Fact>
    Public Sub EachMergeModePlacesBothPictures()
        ' Picture in picture, where Panel10 lies over Panel11.
        app.OnUi(Sub() app.Form.CheckBox与主画合并.Checked = True)
        Dim inside As Rectangle = app.OnUi(Function() New Rectangle(app.Form.Panel10.Left - app.Form.Panel11.Left, app.Form.Panel10.Top - app.Form.Panel11.Top, app.Form.Panel10.Width, app.Form.Panel10.Height))
        Using img As New Bitmap(app.Capture())
            Assert.Equal(New Size(1280, 960), img.Size)
            ' Maps panel pixels to the 1280-wide capture: with Panel11 640 wide the scale is 2, so
            ' a point 3 pixels inside Panel10's corner lands at 2*(X+3)+4.
            Dim scale As Double = 1280 / app.OnUi(Function() app.Form.Panel11.Width)
            Assert.True(SecondDesk(img.GetPixel(CInt((inside.X + 3) * scale) + 4, CInt((inside.Y + 3) * scale) + 4)), "second camera in the corner of its place")
            Assert.False(SecondDesk(img.GetPixel(1270, 950)))
        End Using
        ' 与主画面左右合并: side by side; 与主画面上下合并: stacked.
        app.OnUi(Sub() app.Form.CheckBox上下合并.Checked = True)
        Using img As New Bitmap(app.Capture())
            ' With CheckBox上下合并 checked, the 640 by 480 second picture sits to the right of the
            ' main one, so x = 1285 falls inside it.
            Assert.Equal(New Size(1280 + 640, 960), img.Size)
            Assert.True(SecondDesk(img.GetPixel(1285, 245)))
        End Using
        app.OnUi(Sub() app.Form.CheckBox左右合并.Checked = True)
        Using img As New Bitmap(app.Capture())
            ' With CheckBox左右合并 checked, it sits below the main picture instead, and y = 965 is
            ' just past the main picture's 960 rows.
            Assert.Equal(New Size(1280, 960 + 480), img.Size)
            Assert.True(SecondDesk(img.GetPixel(325, 965)))
        End Using
    End Sub

    <Fact>
    Public Sub DraggingPanel10MovesItAndKeepsItsPlace()
        Dim start As Point = app.OnUi(Function() app.Form.Panel10.Location)
        ' A press at (10, 10) and a drag to (40, 30) must move the panel by (30, 20), and Config
        ' must store the new place as secCamLeft and secCamTop.
        app.Call("Panel10_MouseDown", app.Form.Panel10, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        app.Call("Panel10_MouseMove", app.Form.Panel10, New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
        app.Call("Panel10_MouseUp", app.Form.Panel10, New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
        Dim moved As Point = app.OnUi(Function() app.Form.Panel10.Location)
        Assert.Equal(New Point(start.X + 30, start.Y + 20), moved)
        Assert.Equal(moved.X, app.Field("Config").secCamLeft)
        Assert.Equal(moved.Y, app.Field("Config").secCamTop)
    End Sub
End Class
