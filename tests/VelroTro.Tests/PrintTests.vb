''' <summary>
''' Printing goes to the printer stand-in of .ci/setup: CUPS with a PDF printer, whose printouts are
''' PDF files in ~/PDF of the user (by the user database, not the test's home folder).
''' </summary>
<Collection("app")>
Public Class PrintTests
    Inherits CameraTest
    Private ReadOnly printouts As String
    ' The PDF of the last printout.
    Private printout As String

    Public Sub New(app As AppFixture)
        MyBase.New(app, 1)
        Dim getent As Process = Process.Start(New ProcessStartInfo("sh", "-c ""getent passwd $(id -un) | cut -d: -f6""") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        printouts = getent.StandardOutput.ReadToEnd().Trim() & "/PDF"
        Directory.CreateDirectory(printouts)
    End Sub

    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.RadioButton1比1.Checked = True
                     app.Form.TabControl1.SelectedTab = app.Form.TabPage1
                 End Sub)
    End Sub

    ''' <summary>Runs the job and returns the share of the printed page's width and height that the picture covers.</summary>
    Private Function Printed(job As Action) As SizeF
        Dim before As String() = Directory.GetFiles(printouts)
        job()
        AppFixture.WaitFor(Function()
                               printout = Directory.GetFiles(printouts).Except(before).FirstOrDefault()
                               Return printout IsNot Nothing AndAlso New FileInfo(printout).Length > 0
                           End Function, 60)
        Threading.Thread.Sleep(500)
        Dim png As String = AppFixture.Home & "/printout"
        Process.Start("pdftoppm", "-r 30 -png -singlefile """ & printout & """ " & png).WaitForExit()
        Using page As New Bitmap(png & ".png")
            Dim left = page.Width, top = page.Height, right = 0, bottom = 0
            For y = 0 To page.Height - 1
                For x = 0 To page.Width - 1
                    If page.GetPixel(x, y).GetBrightness() < 0.9 Then
                        left = Math.Min(left, x) : right = Math.Max(right, x) : top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                    End If
                Next
            Next
            Return New SizeF((right - left + 1) / page.Width, (bottom - top + 1) / page.Height)
        End Using
    End Function

    <Fact>
    Public Sub CopyPrintsTheCaptureAtActualSizeOrStretched()
        app.OnUi(Sub() app.Form.TabControl1.SelectedTab = app.Form.TabPage2)
        ' 1:1 turns the 1280*960 picture of 215 dpi upright on A4: 4.47 by 5.95 inches of 8.27 by 11.69.
        Dim actual As SizeF = Printed(Sub() app.OnUi(Sub() app.Form.Button打印.PerformClick()))
        Assert.InRange(actual.Width, 0.5, 0.58)
        Assert.InRange(actual.Height, 0.47, 0.55)
        app.OnUi(Sub() app.Form.RadioButton缩放.Checked = True)
        Assert.Equal(2, app.Field("Config").PrintType)
        Dim stretched As SizeF = Printed(Sub() app.OnUi(Sub() app.Form.Button打印.PerformClick()))
        Assert.True(stretched.Width > 0.9 AndAlso stretched.Height > 0.9, stretched.ToString())
    End Sub

    <Fact>
    Public Sub PrintMenuPrintsEachSelectedFileOnItsOwnPage()
        app.CaptureSelected()
        app.Capture()
        app.OnUi(Sub() app.Form.ListView1.Items(app.Form.ListView1.Items.Count - 1).Selected = True)
        Dim size As SizeF = Printed(Sub() app.Form.BeginInvoke(New Action(Sub() app.Form.ToolStripMenuItem1.PerformClick())))
        Assert.InRange(size.Width, 0.5, 0.58)
        ' A page each, once the printer has written them all.
        AppFixture.WaitFor(Function()
                               Dim info As Process = Process.Start(New ProcessStartInfo("pdfinfo", """" & printout & """") With {.RedirectStandardOutput = True, .UseShellExecute = False})
                               Return Text.RegularExpressions.Regex.IsMatch(info.StandardOutput.ReadToEnd(), "(?m)^Pages:\s+2$")
                           End Function, 10)
    End Sub

    <Fact>
    Public Sub PreviewAfterAPrintShowsTheSheetWithoutAJobAndACopyAfterItPrintsTheNewCaptureOnce()
        app.CaptureSelected()
        Printed(Sub() app.Form.BeginInvoke(New Action(Sub() app.Form.ToolStripMenuItem1.PerformClick())))
        Dim jobs As String() = Directory.GetFiles(printouts)
        Dim printing As Object = app.OnUi(Function() app.Form.PrintDocument1.PrintController)
        app.Form.BeginInvoke(New Action(Sub() app.Form.ToolStripMenuItem2.PerformClick()))
        AppFixture.WaitFor(Function() app.OnUi(Function() app.Form.PrintPreviewDialog1.Visible))
        Try
            ' The whole sheet in view, as its zoom button gives it.
            app.OnUi(Sub() app.Form.PrintPreviewDialog1.PrintPreviewControl.Zoom = 0.25)
            Threading.Thread.Sleep(1500)
            Dim dark As Integer = 0
            Using shot As Bitmap = app.OnScreen(Function() app.Form.PrintPreviewDialog1.PrintPreviewControl)
                For y = 0 To shot.Height - 1
                    For x = 0 To shot.Width - 1
                        If shot.GetPixel(x, y).GetBrightness() < 0.3 Then dark += 1
                    Next
                Next
            End Using
            Assert.True(dark > 1000, "the capture's desk on the sheet: " & dark)
        Finally
            app.OnUi(Sub() app.Form.PrintPreviewDialog1.Close())
        End Try
        ' Once the preview has returned, the document prints with its own controller again.
        AppFixture.WaitFor(Function() app.OnUi(Function() app.Form.PrintDocument1.PrintController) Is printing)
        Threading.Thread.Sleep(3000)
        Assert.Equal(jobs, Directory.GetFiles(printouts))
        ' 复印 of a white sheet: the new capture alone, once.
        app.Scene("white", Sub(g) g.Clear(Color.White))
        app.OnUi(Sub() app.Form.TabControl1.SelectedTab = app.Form.TabPage2)
        Printed(Sub() app.OnUi(Sub() app.Form.Button打印.PerformClick()))
        Dim list As Process = Process.Start(New ProcessStartInfo("pdfimages", "-list """ & printout & """") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Dim images As String() = list.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, images.Length)
    End Sub
End Class
