Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

#Region "拍照与保存"
    ' Where the crop rectangle was grabbed (quarter-scale), and which of its sides follow the mouse
    ' while a handle is dragged: 0 both, 1 only x, 2 only y.
    Dim dragStart As Point
    Dim resizeAxis As Integer
    Dim panel10Grab As Point

    Private Sub TakePhoto_Click(ByVal sender As Object, ByVal e As EventArgs)
        拍照()
    End Sub

    Private Sub SecCap_Click(ByVal sender As Object, ByVal e As EventArgs)
        副头拍照()
    End Sub

    Private Sub Button主头拍照_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button主头拍照.Click, Button12.Click
        Scan_KeyDown(Me, New KeyEventArgs(Keys.F12))
    End Sub

    Private Sub Button副头拍照_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button副头拍照.Click
        If isOpenSecCam Then isGetSecBmp = True
    End Sub

    ''' <summary>
    ''' The counter of naming mode 1, kept at the width the user typed: 0001, 0002, ...
    ''' </summary>
    Public Function GetSuffix() As String
        Return CStr(CInt(Val(Config.命名后缀))).PadLeft(TextBox后缀.Text.Length, "0"c)
    End Function

    Dim 上次名称 As String
    Dim 重名次数 As Integer

    ''' <summary>
    ''' The file name, with _1, _2 and so on while it repeats the name before it (two captures in
    ''' one second, or the typed name of a continuous run), so that no capture overwrites another.
    ''' </summary>
    Private Function 不重复名称(ByVal name As String) As String
        If name = 上次名称 Then
            重名次数 += 1
            Return name & "_" & 重名次数
        End If
        上次名称 = name
        重名次数 = 0
        Return name
    End Function

    ''' <summary>
    ''' A 256-level grey palette for the 8-bit captures.
    ''' </summary>
    Public Function GetPalette() As ColorPalette
        Using bmp As New Bitmap(1, 1, PixelFormat.Format8bppIndexed)
            Dim palette As ColorPalette = bmp.Palette
            For i As Integer = 0 To 255
                palette.Entries(i) = Color.FromArgb(i, i, i)
            Next
            Return palette
        End Using
    End Function

    ''' <summary>
    ''' The text of the QR code in the picture, or "" when there is none.
    ''' </summary>
    Public Function GetQRString(ByVal bmp As Bitmap) As String
        Dim reader As New ZXing.BarcodeReader()
        reader.Options.TryHarder = True
        reader.Options.PossibleFormats = New List(Of ZXing.BarcodeFormat) From {ZXing.BarcodeFormat.QR_CODE}
        Dim result As ZXing.Result = reader.Decode(bmp)
        Return If(result Is Nothing, "", result.Text)
    End Function

    ''' <summary>
    ''' While 多页PDF is on, each capture becomes a page of one open PDF, started with the first page
    ''' under that page's name.
    ''' </summary>
    Private Sub multiPDFpPro(ByVal name As String, ByVal bmp As Bitmap)
        If Not multiPDFCombine OrElse bmp Is Nothing Then Exit Sub
        If thePdfCount = 0 Then
            multiPDFpath = TextBox文件目录.Text & "\" & name & ".pdf"
            pdf_start(System.Text.Encoding.GetEncoding("gb2312").GetBytes(multiPDFpath))
        End If
        Dim tempPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\tempxx.jpg"
        Dim parameters As New EncoderParameters()
        parameters.Param(0) = New EncoderParameter(Encoder.Quality, Config.图像质量)
        bmp.Save(tempPath, ImageCodecInfo.GetImageEncoders().Last(Function(c) c.MimeType = "image/jpeg"), parameters)
        pdf_addPage(System.Text.Encoding.GetEncoding("gb2312").GetBytes(tempPath))
        File.Delete(tempPath)
        thePdfCount += 1
        Label12.Text = "页数: " + CStr(thePdfCount)
    End Sub

    ''' <summary>
    ''' Finds up to five page outlines in the frame (corners in image pixels, 8 values a page, unused
    ''' ones 0) into return_val; while a capture is pending the same corners go to pVal.
    ''' </summary>
    Private Sub jiupian(ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer)
        DetectPages(ptr, w, h, return_val)
        If isGetBmp Then Array.Copy(return_val, pVal, 40)
    End Sub

    ''' <summary>
    ''' From page n's corners (top-left, top-right, bottom-right, bottom-left): the bounding box, the
    ''' turn that makes the page upright, and the page's own width and height.
    ''' </summary>
    Private Sub getCutParameter(ByVal vals() As Integer, ByVal n As Integer)
        Dim i As Integer = (n - 1) * 8
        Dim xs() As Integer = {vals(i), vals(i + 2), vals(i + 4), vals(i + 6)}
        Dim ys() As Integer = {vals(i + 1), vals(i + 3), vals(i + 5), vals(i + 7)}
        x_min = xs.Min()
        x_max = xs.Max()
        y_min = ys.Min()
        y_max = ys.Max()
        Dim topX As Double = xs(1) - xs(0), topY As Double = ys(1) - ys(0)
        Dim bottomX As Double = xs(2) - xs(3), bottomY As Double = ys(2) - ys(3)
        Dim leftX As Double = xs(3) - xs(0), leftY As Double = ys(3) - ys(0)
        Dim rightX As Double = xs(2) - xs(1), rightY As Double = ys(2) - ys(1)
        角度 = CSng(-Math.Atan2(topY + bottomY, topX + bottomX) * 180 / Math.PI)
        last_w = CInt((Math.Sqrt(topX * topX + topY * topY) + Math.Sqrt(bottomX * bottomX + bottomY * bottomY)) / 2)
        last_h = CInt((Math.Sqrt(leftX * leftX + leftY * leftY) + Math.Sqrt(rightX * rightX + rightY * rightY)) / 2)
    End Sub

    ''' <summary>
    ''' Mouse position in the quarter-scale image space of the crop rectangle.
    ''' </summary>
    Private Function 裁剪坐标(ByVal e As MouseEventArgs) As Point
        Dim x As Integer = e.X, y As Integer = e.Y
        坐标变换(x, y, RoateCount)
        Return New Point(CInt(Math.Round(x / 4)), CInt(Math.Round(y / 4)))
    End Function

    Private Sub Panel11_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel11.MouseDown
        If e.Button <> MouseButtons.Left OrElse Not isCut Then Exit Sub
        左键按下 = True
        Dim p As Point = 裁剪坐标(e)
        Dim handleRects() As Rectangle = {TopLeft_rec, top_rec, TopRight_rec, Right_rec, BottomRight_rec, Bottom_rec, BottomLeft_rec, Left_rec}
        Dim hit As Integer = -1
        For k As Integer = 0 To 7
            If handleRects(k).Width > 0 AndAlso p.X > handleRects(k).X AndAlso p.X < handleRects(k).X + 4 AndAlso p.Y > handleRects(k).Y AndAlso p.Y < handleRects(k).Y + 4 Then hit = k
        Next
        isDragRcDraw = False
        resizeAxis = 0
        If hit >= 0 Then
            ' A handle keeps the opposite side where it is and redraws from there.
            Dim left As Integer = RcDraw.X, top As Integer = RcDraw.Y, right As Integer = RcDraw.Right, bottom As Integer = RcDraw.Bottom
            point1_rec = New Point(If(hit = 0 Or hit = 6 Or hit = 7, right, left), If(hit <= 2, bottom, top))
            point2_rec = New Point(If(hit = 0 Or hit = 6 Or hit = 7, left, right), If(hit <= 2, top, bottom))
            resizeAxis = If(hit = 1 Or hit = 5, 2, If(hit = 3 Or hit = 7, 1, 0))
        ElseIf p.X > RcDraw.X AndAlso p.X < RcDraw.Right AndAlso p.Y > RcDraw.Y AndAlso p.Y < RcDraw.Bottom Then
            isDragRcDraw = True
            dragStart = p
        Else
            point1_rec = p
            point2_rec = p
            RcDraw = New Rectangle(p, Size.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Left button held in crop mode: draws the rectangle from point1_rec to the mouse, or drags it
    ''' with its handles, and shows it in bm_缓存, which 主头处理 lays over the picture.
    ''' </summary>
    Private Sub 处理鼠标移动(ByVal e As MouseEventArgs)
        If Not isCut Then Exit Sub
        Dim p As Point = 裁剪坐标(e)
        If isDragRcDraw Then
            Dim dx As Integer = p.X - dragStart.X, dy As Integer = p.Y - dragStart.Y
            dragStart = p
            RcDraw.Offset(dx, dy)
            top_rec.Offset(dx, dy) : TopRight_rec.Offset(dx, dy) : Right_rec.Offset(dx, dy) : BottomRight_rec.Offset(dx, dy)
            Bottom_rec.Offset(dx, dy) : BottomLeft_rec.Offset(dx, dy) : Left_rec.Offset(dx, dy) : TopLeft_rec.Offset(dx, dy)
        Else
            point2_rec = New Point(If(resizeAxis = 2, point2_rec.X, p.X), If(resizeAxis = 1, point2_rec.Y, p.Y))
            RcDraw = New Rectangle(point1_rec.X, point1_rec.Y, point2_rec.X - point1_rec.X, point2_rec.Y - point1_rec.Y)
        End If
        If bm_缓存.Width < 图片宽度 \ 4 OrElse bm_缓存.Height < 图片高度 \ 4 Then
            bm_缓存.Dispose()
            bm_缓存 = New Bitmap(图片宽度 \ 4, 图片高度 \ 4)
        End If
        Using g As Graphics = Graphics.FromImage(bm_缓存)
            g.Clear(Color.Transparent)
            g.DrawRectangle(Pens.Red, Math.Min(RcDraw.X, RcDraw.Right), Math.Min(RcDraw.Y, RcDraw.Bottom), Math.Abs(RcDraw.Width), Math.Abs(RcDraw.Height))
        End Using
    End Sub

    ''' <summary>
    ''' After a capture in crop mode (through CutBitmap): the drawn rectangle of the captured frame,
    ''' in the chosen colour mode, goes through the normal save path.
    ''' </summary>
    Private Sub 隐藏图像设置(ByVal sender As Object, ByVal e As EventArgs)
        If GetBmp Is Nothing Then Exit Sub
        Dim area As New Rectangle(Math.Min(RcDraw.X, RcDraw.Right) * 4, Math.Min(RcDraw.Y, RcDraw.Bottom) * 4, Math.Abs(RcDraw.Width) * 4, Math.Abs(RcDraw.Height) * 4)
        area.Intersect(New Rectangle(0, 0, GetBmp.Width, GetBmp.Height))
        If area.Width < 8 OrElse area.Height < 8 Then area = New Rectangle(0, 0, GetBmp.Width, GetBmp.Height)
        area.Width -= area.Width Mod 4
        Dim cut As New Bitmap(area.Width, area.Height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(cut)
            g.DrawImage(GetBmp, New Rectangle(0, 0, area.Width, area.Height), area, GraphicsUnit.Pixel)
        End Using
        If ComboBox颜色格式.SelectedIndex = 1 Or ComboBox颜色格式.SelectedIndex = 2 Then
            Dim data As BitmapData = cut.LockBits(New Rectangle(0, 0, cut.Width, cut.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim pixels(cut.Width * cut.Height * 3 - 1) As Byte
            For row As Integer = 0 To cut.Height - 1
                Runtime.InteropServices.Marshal.Copy(data.Scan0 + row * data.Stride, pixels, row * cut.Width * 3, cut.Width * 3)
            Next
            cut.UnlockBits(data)
            toGray8Bit(pixels, cut.Width, cut.Height)
            If ComboBox颜色格式.SelectedIndex = 2 Then
                toBlackWhite8Bit(pixels, cut.Width, cut.Height, otsu(pixels, cut.Width, cut.Height, 0, 0, cut.Width, cut.Height))
            End If
            Dim grey As New Bitmap(cut.Width, cut.Height, PixelFormat.Format8bppIndexed)
            grey.Palette = GetPalette()
            data = grey.LockBits(New Rectangle(0, 0, grey.Width, grey.Height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
            For row As Integer = 0 To grey.Height - 1
                Runtime.InteropServices.Marshal.Copy(pixels, row * grey.Width, data.Scan0 + row * data.Stride, grey.Width)
            Next
            grey.UnlockBits(data)
            cut.Dispose()
            cut = grey
        End If
        CAM1_img = cut
        followUpPro()
    End Sub
#End Region

#Region "按钮与控件"
    Private Sub Button连拍_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button连拍.Click
        If Not isOpenMainCam Then Exit Sub
        isWiseShoot = True
        control_disable()
        WiseShoot.Show()
    End Sub

    Private Sub Button定时连拍_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button定时连拍.Click
        If isOpenMainCam Then TimingShot.Show()
    End Sub

    Private Sub Button配水印_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button配水印.Click
        Using dialog As New WaterMarkSet()
            dialog.Setting = mWaterMark
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                mWaterMark = dialog.Setting
            End If
        End Using
    End Sub

    Private Sub Button浏览_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button浏览.Click
        FolderBrowserDialog1.SelectedPath = TextBox文件目录.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TextBox文件目录.Text = FolderBrowserDialog1.SelectedPath
            WriteRegistry2()
        End If
    End Sub

    ''' <summary>
    ''' 复印: the next capture is printed as soon as it is saved, in the chosen print mode.
    ''' </summary>
    Private Sub Button打印_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button打印.Click
        If Not isOpenMainCam Then Exit Sub
        isCopy = True
        isCopytoprint = True
        Scan_KeyDown(Me, New KeyEventArgs(Keys.F12))
    End Sub

    Private Function 选中文件() As List(Of String)
        Dim paths As New List(Of String)
        For Each item As ListViewItem In ListView1.SelectedItems
            paths.Add(item.Name)
        Next
        Return paths
    End Function

    Private Sub ButtonPDF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonPDF.Click
        pdfPathList = 选中文件()
        If pdfPathList.Count < 1 Then Exit Sub
        导出多页PDF函数(pdfPathList)
    End Sub

    Private Sub ButtonTIF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTIF.Click
        tifPathList = 选中文件()
        If tifPathList.Count < 1 Then Exit Sub
        Dim saveTifPath As String = TextBox文件目录.Text & "\" & Format(Now(), "yyyyMMddHHmmss") & ".tif"
        If SaveMultipage(tifPathList, saveTifPath) Then
            MsgBox("合并完成！文件位置：" & saveTifPath)
        Else
            MsgBox("合并失败！")
        End If
    End Sub

    ''' <summary>
    ''' Mono's ListView begins a label edit on a click of any button on a selected item; a right
    ''' click only opens the menu, as on Windows.
    ''' </summary>
    Private Sub ListView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListView1.BeforeLabelEdit
        If Control.MouseButtons = MouseButtons.Right Then e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' 重命名 or a click on the selected item's label: the file takes the edited text as its name in
    ''' its own folder; the item keeps the new path.
    ''' </summary>
    Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListView1.AfterLabelEdit
        If e.Label Is Nothing Then Exit Sub
        ' Mono's label-edit box hands the label on with the line breaks of the Enter key. The item
        ' shows the name this sets, not the edited text; an empty or unchanged name changes nothing.
        Dim label As String = e.Label.Replace(vbCr, "").Replace(vbLf, "")
        e.CancelEdit = True
        Dim item As ListViewItem = ListView1.Items(e.Item)
        If label = "" OrElse label = item.Text Then Exit Sub
        Dim newPath As String = Strings.Left(item.Name, item.Name.LastIndexOf("\") + 1) & label
        Try
            File.Move(item.Name, newPath)
            item.Name = newPath
            item.Text = label
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Panel10_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel10.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        pIsDown = True
        panel10Grab = e.Location
    End Sub

    ''' <summary>
    ''' Dragging the secondary picture moves it over the main one; its place is kept in Config.
    ''' </summary>
    Private Sub Panel10_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel10.MouseMove
        If Not pIsDown Then Exit Sub
        Panel10.Left = Math.Max(Panel11.Left, Math.Min(Panel10.Left + e.X - panel10Grab.X, Panel11.Right - Panel10.Width))
        Panel10.Top = Math.Max(Panel11.Top, Math.Min(Panel10.Top + e.Y - panel10Grab.Y, Panel11.Bottom - Panel10.Height))
        Config.secCamLeft = Panel10.Left
        Config.secCamTop = Panel10.Top
    End Sub

    Private Sub Panel10_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel10.MouseUp
        pIsDown = False
    End Sub

    Private Sub TextBoxDPI_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxXDPI.TextChanged, TextBoxYDPI.TextChanged
        If Val(TextBoxXDPI.Text) > 0 Then Config.XDPI = CInt(Val(TextBoxXDPI.Text))
        If Val(TextBoxYDPI.Text) > 0 Then Config.YDPI = CInt(Val(TextBoxYDPI.Text))
    End Sub

    Private Sub TextBox命名_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox命名.TextChanged, TextBox后缀.TextChanged
        CheckNameRule()
    End Sub
#End Region

End Class
