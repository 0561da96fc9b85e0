Imports System.Drawing.Imaging

<Collection("app")>
Public Class CaptureTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        ' File type 1 is JPEG: the file types run 0 to 5 as bmp, jpg, tif, pdf, png, gif, as the
        ' formats test below spells out.
        MyBase.New(app, 1)
    End Sub

    ''' <summary>The camera's picture: the page in the middle, the desk in the corner.</summary>
    Private Shared Sub AssertCameraPicture(path As String, Optional width As Integer = 1280, Optional height As Integer = 960)
        Using img As New Bitmap(path)
            Assert.Equal(New Size(width, height), img.Size)
            ' The page point sits 15 pixels above the centre, (640, 465) at 1280*960; brightness
            ' above 0.7 there counts as page, and below 0.4 at (10, 10) counts as desk.
            Assert.True(img.GetPixel(width \ 2, height \ 2 - 15).GetBrightness() > 0.7, "page")
            Assert.True(img.GetPixel(10, 10).GetBrightness() < 0.4, "desk")
        End Using
    End Sub

    <Fact>
    Public Sub CaptureSavesTheCameraPictureUnderTheNextNumberWithTheDpiOfTheBoxes()
        app.OnUi(Sub()
                     ' The suffix box gives the number of the next file as typed, leading zeros
                     ' kept, so the file is IMG_0041.jpg and the box then steps on to 0042.
                     app.Form.TextBox后缀.Text = "0041"
                     app.Form.TextBoxXDPI.Text = "300"
                     app.Form.TextBoxYDPI.Text = "150"
                 End Sub)
        Dim path As String = app.Capture()
        Assert.Equal(AppFixture.Home & "\MyIMG\IMG_0041.jpg", path)
        Assert.Equal("IMG_0041.jpg", app.OnUi(Function() app.Form.ListView1.Items(app.Form.ListView1.Items.Count - 1).Text))
        AssertCameraPicture(path)
        Using img As New Bitmap(path)
            Assert.Equal(300.0F, img.HorizontalResolution)
            Assert.Equal(150.0F, img.VerticalResolution)
        End Using
        Assert.Equal("0042", app.OnUi(Function() app.Form.TextBox后缀.Text))
        ' The DPI boxes go back to 215 because every test in the collection shares the fixture's
        ' window, and DefaultSaveChoices leaves these boxes alone.
        app.OnUi(Sub()
                     app.Form.TextBoxXDPI.Text = "215"
                     app.Form.TextBoxYDPI.Text = "215"
                 End Sub)
    End Sub

    ''' <summary>The resolution a file carries: a BMP's pixels a metre (libgdiplus reads none), else as read.</summary>
    Private Shared Function Dpi(path As String) As Size
        ' In a BMP header the horizontal and vertical pixels a metre are Int32 values at byte
        ' offsets 38 and 42; times 0.0254 they give dots an inch, so 11811 becomes 299.9994, which
        ' CInt rounds to 300.
        If path.EndsWith(".bmp") Then
            Dim header As Byte() = File.ReadAllBytes(path)
            Return New Size(CInt(BitConverter.ToInt32(header, 38) * 0.0254), CInt(BitConverter.ToInt32(header, 42) * 0.0254))
        End If
        Using img As Image = Image.FromFile(path)
            Return New Size(CInt(img.HorizontalResolution), CInt(img.VerticalResolution))
        End Using
    End Function

    <Fact>
    Public Sub EachFileTypeWritesItsFormatAndTheDpiOfTheBoxes()
        app.OnUi(Sub()
                     app.Form.TextBoxXDPI.Text = "300"
                     app.Form.TextBoxYDPI.Text = "150"
                 End Sub)
        ' Nothing holds the PDF slot, which Image cannot open, so PDFsharp checks it instead; the
        ' entries follow the indexes of ComboBox文件类型.
        Dim formats = {ImageFormat.Bmp, ImageFormat.Jpeg, ImageFormat.Tiff, Nothing, ImageFormat.Png, ImageFormat.Gif}
        For index As Integer = 0 To 5
            Dim i As Integer = index
            app.OnUi(Sub() app.Form.ComboBox文件类型.SelectedIndex = i)
            Dim path As String = app.Capture()
            Assert.EndsWith("." & {"bmp", "jpg", "tif", "pdf", "png", "gif"}(i), path)
            If formats(i) Is Nothing Then
                Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(path, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                    Assert.Equal(1, pdf.PageCount)
                    ' 1280*960 pixels at 300 dpi, in points.
                    Assert.Equal(1280 * 72 / 300, pdf.Pages(0).Width.Point, 0)
                End Using
            Else
                Using img As Image = Image.FromFile(path)
                    Assert.Equal(formats(i).Guid, img.RawFormat.Guid)
                End Using
                AssertCameraPicture(path)
                ' A GIF holds no resolution.
                If i <> 5 Then Assert.Equal(New Size(300, 150), Dpi(path))
            End If
        Next
        app.OnUi(Sub()
                     app.Form.TextBoxXDPI.Text = "215"
                     app.Form.TextBoxYDPI.Text = "215"
                 End Sub)
    End Sub

    <Fact>
    Public Sub GreyAndBlackAndWhiteSaveEightBitPicturesAsPngAndTif()
        ' File type 4 is PNG and 2 is TIFF; colour format 1 gives grey and 2 gives black and
        ' white.
        For Each fileType As Integer In {4, 2}
            app.OnUi(Sub()
                         app.Form.ComboBox文件类型.SelectedIndex = fileType
                         app.Form.ComboBox颜色格式.SelectedIndex = 1
                     End Sub)
            Dim grey As String = app.Capture()
            app.OnUi(Sub() app.Form.ComboBox颜色格式.SelectedIndex = 2)
            Dim blackWhite As String = app.Capture()
            AssertCameraPicture(grey)
            AssertCameraPicture(blackWhite)
            Using img As New Bitmap(grey)
                Dim c As Color = img.GetPixel(10, 10)
                ' Grey means equal channels strictly between 0 and 255, so a colour file or a
                ' two-level file fails this check.
                Assert.True(c.R = c.G AndAlso c.G = c.B AndAlso c.R > 0 AndAlso c.R < 255, "grey desk")
            End Using
            Using img As New Bitmap(blackWhite)
                Assert.Equal(Color.Black.ToArgb(), img.GetPixel(10, 10).ToArgb())
                ' The desk point must turn pure black and the page point that AssertCameraPicture
                ' checks must turn pure white.
                Assert.Equal(Color.White.ToArgb(), img.GetPixel(640, 465).ToArgb())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ASaveThatFailsIsShownAndListsNoFileOnEitherPath()
        ' The folder is kept so that Finally can put it back for the other tests that share the
        ' window.
        Dim folder As String = app.OnUi(Function() app.Form.TextBox文件目录.Text)
        app.OnUi(Sub()
                     app.Form.ComboBox文件类型.SelectedIndex = 0
                     ' A folder that cannot exist makes the save fail; file type 0 is BMP.
                     app.Form.TextBox文件目录.Text = "/nonexistent/folder"
                 End Sub)
        Try
            For Each deskew As Boolean In {False, True}
                app.OnUi(Sub() app.Form.CheckBox自动纠偏.Checked = deskew)
                ' The test waits two frames because the first one handled may still predate the
                ' deskew switch.
                app.NextFrames(2)
                Dim listed As Integer = app.OnUi(Function() app.Form.ListView1.Items.Count)
                Dim shown As Integer = app.Messages.Count
                app.OnUi(Sub() app.Form.Button主头拍照.PerformClick())
                ' The failure must show a message box, which the fixture's timer records and
                ' closes, while the file list stays the same length.
                AppFixture.WaitFor(Function() app.Messages.Count > shown)
                Assert.Equal(listed, app.OnUi(Function() app.Form.ListView1.Items.Count))
            Next
        Finally
            app.OnUi(Sub()
                         app.Form.CheckBox自动纠偏.Checked = False
                         app.Form.TextBox文件目录.Text = folder
                     End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub NamingModesNameTheFiles()
        ' This is the day folder name, as yyyy-MM-dd, under which naming mode 5 files its
        ' captures.
        Dim today As String = Format(Now, "yyyy-MM-dd")
        app.OnUi(Sub() app.Form.RadioButton2.Checked = True)
        ' Two captures at the start of one second keep two files.
        AppFixture.WaitFor(Function() Now.Millisecond < 100)
        ' Time names are 14 digits starting with 20, so two captures taken in the same second must
        ' still come out as two different names.
        Dim first As String = app.Capture(), second As String = app.Capture()
        Assert.Matches("\\MyIMG\\20\d{12}\.jpg$", first)
        Assert.NotEqual(first, second)
        Assert.True(File.Exists(first) AndAlso File.Exists(second))
        ' No barcode on the page: the time.
        app.OnUi(Sub() app.Form.RadioButton3.Checked = True)
        ' The optional _\d allows a one-digit suffix for when the time name is already taken.
        Assert.Matches("\\MyIMG\\20\d{12}(_\d)?\.jpg$", app.Capture())
        ' The name is queued before the mode is chosen, because the fixture's timer types the next
        ' queued answer into the name dialog as soon as it opens.
        app.Answers.Enqueue("contract-7")
        app.OnUi(Sub() app.Form.RadioButton4.Checked = True)
        Assert.EndsWith("\MyIMG\contract-7.jpg", app.Capture())
        app.OnUi(Sub() app.Form.RadioButton5.Checked = True)
        Dim inFolder As String = app.Capture()
        Assert.Matches("\\MyIMG\\" & today & "\\20\d{12}\.jpg$", inFolder)
        Assert.True(File.Exists(inFolder))
        ' The list entry shows the bare file name, without the day folder the file sits in.
        Assert.Matches("^20\d{12}\.jpg$", app.OnUi(Function() app.Form.ListView1.Items(app.Form.ListView1.Items.Count - 1).Text))
        ' An empty prefix leaves the number alone.
        app.OnUi(Sub()
                     app.Form.RadioButton1.Checked = True
                     app.Form.TextBox命名.Text = ""
                     app.Form.TextBox后缀.Text = "7"
                 End Sub)
        ' The suffix 7 gets no padding and no separator, so the file is just 7.jpg.
        Assert.EndsWith("\MyIMG\7.jpg", app.Capture())
    End Sub
End Class
