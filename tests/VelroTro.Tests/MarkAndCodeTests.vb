''' <summary>
''' Exercises the watermark, QR code, barcode naming and upside-down correction by drawing a scene
''' before the camera, capturing, and inspecting the saved image, the settings file or the window
''' the capture opens. Reset unchecks the watermark and QR boxes that these tests turn on, so other
''' captures are not marked or decoded. Count scans a rectangle of a saved image pixel by pixel, and
''' the watermark test uses it to find where the mark was drawn.
''' </summary>
<Collection("app")>
Public Class MarkAndCodeTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 4)
    End Sub

    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.CheckBox打水印.Checked = False
                     app.Form.CheckBoxQR.Checked = False
                 End Sub)
    End Sub

    ''' <summary>How many pixels of the area are clearly of the colour.</summary>
    Private Shared Function Count(path As String, area As Rectangle, match As Func(Of Color, Boolean)) As Integer
        ' Using disposes the bitmap, which GDI+ keeps locked on its file while it is open.
        Using img As New Bitmap(path)
            Dim n As Integer = 0
            ' Bottom and Right are exclusive: Rectangle(0, 800, 640, 160) scans rows 800 to 959
            ' and columns 0 to 639, which is 102400 pixels, and an empty rectangle counts 0.
            For y = area.Top To area.Bottom - 1
                For x = area.Left To area.Right - 1
                    If match(img.GetPixel(x, y)) Then n += 1
                Next
            Next
            Return n
        End Using
    End Function

    <Fact>
    Public Sub WatermarkDialogSetsTheMarkThatCapturesCarry()
        ' The watermark button sits on TabPage2, so that tab is selected before the click.
        app.OnUi(Sub() app.Form.TabControl1.SelectedTab = app.Form.TabPage2)
        ' The click is posted with BeginInvoke so this thread can go on to wait for the dialog to
        ' appear.
        app.Form.BeginInvoke(New Action(Sub() app.Form.Button配水印.PerformClick()))
        AppFixture.WaitFor(Function() app.OnUi(Function() Application.OpenForms.OfType(Of Global.VelroTro.WaterMarkSet).Any(Function(f) f.Visible)))
        app.OnUi(Sub()
                     Dim dialog = Application.OpenForms.OfType(Of Global.VelroTro.WaterMarkSet).First()
                     ' A fresh dialog starts with the default text WaterMark.
                     Assert.Equal("WaterMark", dialog.TextBox内容.Text)
                     dialog.TextBox内容.Text = "CONFIDENTIAL"
                     ' Colour index 3 is the one the blue test below looks for, and it is also
                     ' saved as WaterColor=3.
                     dialog.ComboBox颜色.SelectedIndex = 3
                     dialog.NumericUpDown字号.Value = 40
                     dialog.NumericUpDown偏移X.Value = 100
                     dialog.NumericUpDown偏移Y.Value = 0
                     dialog.CheckBox时间.Checked = True
                     dialog.Button确定.PerformClick()
                 End Sub)
        AppFixture.WaitFor(Function() app.OnUi(Function() Not Application.OpenForms.OfType(Of Global.VelroTro.WaterMarkSet).Any(Function(f) f.Visible)))
        app.OnUi(Sub() app.Form.TabControl1.SelectedTab = app.Form.TabPage1)
        app.OnUi(Sub() app.Form.CheckBox打水印.Checked = True)
        Dim path As String = app.Capture()
        ' Only clearly blue pixels count, which excludes the grey and white of the scene.
        Dim blue = Function(c As Color) c.B > 180 AndAlso c.R < 80 AndAlso c.G < 80
        ' Offset 100 across puts the text at the left edge, 0 down at the bottom: text and time.
        Assert.True(Count(path, New Rectangle(0, 800, 640, 160), blue) > 1000, "the mark at the bottom left")
        ' In a 1280 by 960 capture this rectangle is the right half above the bottom strip, where
        ' the mark must leave no blue at all.
        Assert.Equal(0, Count(path, New Rectangle(640, 0, 640, 800), blue))
        ' The settings file keeps the mark when the program closes (SaveConfig).
        app.OnUi(Sub() app.Form.SaveConfig())
        ' The settings file sits directly in the home folder.
        Dim ini As String = File.ReadAllText(AppFixture.Home & "\RalretraOFFICESET.ini")
        For Each entry In {"WaterString=CONFIDENTIAL", "WaterColor=3", "FontSize=40", "OffSetX=100", "IsAddTime=True"}
            Assert.Contains(entry, ini)
        Next
    End Sub

    <Fact>
    Public Sub QrCodeTextShowsInTheQrWindow()
        ' A 400 by 400 code drawn at (440, 280) has its centre at (640, 480), the middle of a 1280
        ' by 960 scene.
        Dim code As Bitmap = New ZXing.BarcodeWriter() With {.Format = ZXing.BarcodeFormat.QR_CODE, .Options = New ZXing.Common.EncodingOptions With {.Width = 400, .Height = 400}}.Write("https://example.test/doc/42")
        app.Scene("qr", Sub(g)
                            g.Clear(Color.White)
                            g.DrawImage(code, 440, 280)
                        End Sub)
        app.OnUi(Sub() app.Form.CheckBoxQR.Checked = True)
        app.Capture()
        ' The decoded text appears in the qr window's TextBox1, and the window is shown.
        Assert.Equal("https://example.test/doc/42", app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.qr.TextBox1.Text))
        Assert.True(app.OnUi(Function() Global.VelroTro.My.MyProject.Forms.qr.Visible))
    End Sub

    <Fact>
    Public Sub BarcodeNamesTheFileAndRepeatsAreNumbered()
        ' The 600 by 200 barcode drawn at (340, 380) is centred in the scene at (640, 480).
        Dim code As Bitmap = New ZXing.BarcodeWriter() With {.Format = ZXing.BarcodeFormat.CODE_128, .Options = New ZXing.Common.EncodingOptions With {.Width = 600, .Height = 200}}.Write("INV-2041")
        app.Scene("barcode", Sub(g)
                                 g.Clear(Color.White)
                                 g.DrawImage(code, 340, 380)
                             End Sub)
        app.OnUi(Sub() app.Form.RadioButton3.Checked = True)
        ' With RadioButton3 checked, the file is named after the barcode's text; repeats get _1
        ' and _2 instead of overwriting the first file.
        Assert.EndsWith("\MyIMG\INV-2041.png", app.Capture())
        Assert.EndsWith("\MyIMG\INV-2041_1.png", app.Capture())
        Assert.EndsWith("\MyIMG\INV-2041_2.png", app.Capture())
    End Sub

    <Fact>
    Public Sub PagePhotographedUpsideDownIsSavedUprightWithIsCheckDir1()
        Dim text As String = "The quick brown fox jumps over the lazy dog while the scanner reads every line of this page"
        app.Scene("upside-down", Sub(g)
                                     g.Clear(Color.White)
                                     ' After translating by (1280, 960) and turning 180 degrees, a
                                     ' point (x, y) lands at (1280 - x, 960 - y), so the square
                                     ' drawn at 20 to 80 ends up at x 1200 to 1260 and y 880 to
                                     ' 940, bottom right.
                                     g.TranslateTransform(1280, 960)
                                     g.RotateTransform(180)
                                     g.FillRectangle(Brushes.Black, 20, 20, 60, 60)
                                     Using font As New Font("DejaVu Sans", 22)
                                         For line As Integer = 0 To 17
                                             g.DrawString(text.Substring(line Mod 20, 60), font, Brushes.Black, 100, 100 + line * 44)
                                         Next
                                     End Using
                                 End Sub)
        ' The capture runs with isCheckDir=1 in the settings.
        app.WithSettings(Function(ini) ini.Replace("isCheckDir=0", "isCheckDir=1"),
                         Sub()
                             app.OnUi(Sub() app.Form.ComboBox文件类型.SelectedIndex = 4)
                             Dim path As String = app.Capture()
                             Using img As New Bitmap(path)
                                 ' Upright again, the dark square is back near (50, 50) and the
                                 ' bottom-right corner at (1230, 910) is plain white page.
                                 Assert.True(img.GetPixel(50, 50).GetBrightness() < 0.2, "the corner mark back at the top left")
                                 Assert.True(img.GetPixel(1230, 910).GetBrightness() > 0.8)
                             End Using
                         End Sub)
    End Sub
End Class
