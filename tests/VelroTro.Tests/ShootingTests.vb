''' <summary>
''' Drives the two shooting runs: the timed run, set up in the TimingShot form and driven by
''' Timer连拍, and the smart run of the WiseShoot form, which shoots when a new page appears under the
''' camera. Both tests judge a run by how many items ListView1 gains. After reaching the expected
''' count they wait a few seconds more, to show that no extra shot follows.
''' </summary>
<Collection("app")>
Public Class ShootingTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 4)
    End Sub

    Private Function Listed() As Integer
        Return app.OnUi(Function() app.Form.ListView1.Items.Count)
    End Function

    <Fact>
    Public Sub TimedRunOfThreeShotsWritesThreeFilesUnderTheTypedNameNumbered()
        Dim before As Integer = Listed()
        app.OnUi(Sub()
                     app.Form.RadioButton4.Checked = True
                     ' With RadioButton4 checked, the first file takes the typed name as given and
                     ' later files get _1 and _2 appended.
                     Global.VelroTro.My.MyProject.Forms.InputFileName.FileNameStr = "timed"
                 End Sub)
        app.OnUi(Sub() app.Form.Button定时连拍.PerformClick())
        Dim timing = app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.TimingShot)
        app.OnUi(Sub()
                     timing.NumericUpDown张数.Value = 3
                     timing.NumericUpDown间隔.Value = 1
                     timing.Button开始.PerformClick()
                 End Sub)
        ' Waits for three new items, then 1.5 s more, to show the run stops at three with its
        ' timer off.
        AppFixture.WaitFor(Function() Listed() = before + 3)
        Threading.Thread.Sleep(1500)
        Assert.Equal(before + 3, Listed())
        Assert.Equal("3", app.OnUi(Function() timing.Label4.Text))
        Assert.False(app.OnUi(Function() app.Form.Timer连拍.Enabled))
        app.OnUi(Sub() timing.Close())
        Dim names = app.OnUi(Function() app.Form.ListView1.Items.Cast(Of ListViewItem).Skip(before).Select(Function(i) i.Name).ToList())
        Assert.Equal({"timed.png", "timed_1.png", "timed_2.png"}, names.Select(Function(n) n.Substring(n.LastIndexOf("\") + 1)))
        Assert.All(names, Sub(n) Assert.True(File.Exists(n)))
    End Sub

    <Fact>
    Public Sub SmartRunShootsOncePerPagePlaced()
        ' A page of the given grey on a dark desk; shades 250 and 170 give two pages that differ,
        ' so each swap counts as a new page.
        Dim page = Function(shade As Integer) Sub(g As Graphics)
                                                  g.Clear(Color.FromArgb(40, 40, 40))
                                                  g.FillRectangle(New SolidBrush(Color.FromArgb(shade, shade, shade)), 300, 200, 680, 560)
                                              End Sub
        app.Scene("page-a", page(250))
        Dim before As Integer = Listed()
        app.OnUi(Sub() app.Form.Button连拍.PerformClick())
        Dim wise = app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.WiseShoot)
        Assert.False(app.OnUi(Function() app.Form.Button主头拍照.Enabled))
        app.OnUi(Sub() wise.Button开始.PerformClick())
        AppFixture.WaitFor(Function() Listed() = before + 1)
        ' Four seconds with the same page in view must add nothing: one shot per page.
        Threading.Thread.Sleep(4000)
        Assert.Equal(before + 1, Listed())
        Assert.Equal("拍照完成，请换纸", app.OnUi(Function() wise.Label3.Text))
        ' Paused, another page goes under the camera: it is taken once 继续 is pressed.
        app.OnUi(Sub() wise.Button暂停.PerformClick())
        app.Scene("page-b", page(170))
        ' While the run is paused the new page is not taken; pressing Button暂停 a second time
        ' resumes the run, which then takes it.
        Threading.Thread.Sleep(4000)
        Assert.Equal(before + 1, Listed())
        app.OnUi(Sub() wise.Button暂停.PerformClick())
        AppFixture.WaitFor(Function() Listed() = before + 2)
        Threading.Thread.Sleep(4000)
        Assert.Equal(before + 2, Listed())
        Assert.Equal("2", app.OnUi(Function() wise.Label2.Text))
        ' Closed by its title bar while shooting: no more shots.
        app.OnUi(Sub() wise.Close())
        app.Scene("page-a", page(250))
        Threading.Thread.Sleep(4000)
        Assert.Equal(before + 2, Listed())
        Assert.True(app.OnUi(Function() app.Form.Button主头拍照.Enabled))
        Assert.False(CBool(app.Field("isWiseShoot")))
    End Sub
End Class
