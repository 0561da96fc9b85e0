' Turns a camera frame into saved images and thumbnails for the main form. 拍照 builds CAM1_img from
' the camera buffers in grey, black-and-white or colour form, may join the secondary camera image
' onto it, then hands it to followUpPro or to 纠偏拍照. 纠偏拍照 cuts one or five regions out of CAM1_img,
' straightens each by rotating it by 角度 and crops it to last_w by last_h. Each region is then
' either named and saved, or passed to 合并拍照, which collects up to four shots in oneBmp to fourBmp
' and starts Timer图像合并 once mergeCount is reached. The context-menu handlers delete or inspect
' saved files through the full path kept in each ListView item's Name.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

#Region "扫描成像"
    ''' <summary>
    ''' Stores bm as the next shot of a merge set, numbered by takePhotoCount, which keeps its value
    ''' between calls. Each slot gets its own copy drawn into a new bitmap, so the caller may
    ''' dispose bm afterwards, and the bitmap the slot held before is disposed first. With
    ''' mergeCount 2 the second shot enables Timer图像合并 and resets the counter to 0. With mergeCount
    ''' 4 that happens on the fourth shot instead, and shots three and four go to ImagesJoin only.
    ''' </summary>
    Sub 合并拍照(ByVal bm As Bitmap)

        takePhotoCount += 1

        ' Black-border filling here needs both the config switch and the auto-deskew box; the
        ' result replaces bm, and the slot copy below is taken from it.
        If Config.是否黑边补白 = 1 And CheckBox自动纠偏.Checked = True Then
            bm = 纠边黑边补白(bm)
        End If
        If takePhotoCount = 1 Then
            If Not oneBmp Is Nothing Then
                oneBmp.Dispose()
            End If
            oneBmp = New Bitmap(bm.Width, bm.Height)
            Dim g As Graphics = Graphics.FromImage(oneBmp)
            g.DrawImage(bm, 0, 0)
            g.Dispose()
            ' In ID-card mode the first shot is the front: it fills PictureBox1, clears any
            ' earlier back image and prompts for the reverse side.
            If CheckBox身份证.Checked = True Then
                ShenFenZheng.PictureBox1.BackgroundImage = oneBmp
                ShenFenZheng.PictureBox2.BackgroundImage = Nothing
                ShenFenZheng.Label身份证.Text = "请拍摄身份证反面"
            Else
                ImagesJoin.PictureBox1.BackgroundImage = oneBmp
                ImagesJoin.Label1.Text = "1"
            End If
        ElseIf takePhotoCount = 2 Then
            If Not twoBmp Is Nothing Then
                twoBmp.Dispose()
            End If
            twoBmp = New Bitmap(bm.Width, bm.Height)
            Dim g As Graphics = Graphics.FromImage(twoBmp)
            g.DrawImage(bm, 0, 0)
            g.Dispose()

            ' In ID-card mode the second shot fills PictureBox2, beside the front kept in
            ' PictureBox1.
            If CheckBox身份证.Checked = True Then
                ShenFenZheng.PictureBox2.BackgroundImage = twoBmp
            Else
                ImagesJoin.PictureBox1.BackgroundImage = twoBmp
                ImagesJoin.Label1.Text = "2"
            End If

            ' The merge itself runs from the timer, not here; resetting takePhotoCount makes the
            ' next call start a new set in oneBmp. The merging text appears only when 图像合并 is
            ' checked, but the timer is enabled either way, so ID-card pairs start it too.
            If mergeCount = 2 Then
                If CheckBox图像合并.Checked = True Then
                    ImagesJoin.Label1.Text = "2 正在合并..."
                End If
                Timer图像合并.Enabled = True
                takePhotoCount = 0
            End If

        ElseIf takePhotoCount = 3 Then
            If Not threeBmp Is Nothing Then
                threeBmp.Dispose()
            End If
            threeBmp = New Bitmap(bm.Width, bm.Height)
            Dim g As Graphics = Graphics.FromImage(threeBmp)
            g.DrawImage(bm, 0, 0)
            g.Dispose()
            ImagesJoin.PictureBox1.BackgroundImage = threeBmp
            ImagesJoin.Label1.Text = "3"
        ElseIf takePhotoCount = 4 Then
            If Not fourBmp Is Nothing Then
                fourBmp.Dispose()
            End If
            fourBmp = New Bitmap(bm.Width, bm.Height)
            Dim g As Graphics = Graphics.FromImage(fourBmp)
            g.DrawImage(bm, 0, 0)
            g.Dispose()
            ImagesJoin.PictureBox1.BackgroundImage = fourBmp
            ImagesJoin.Label1.Text = "4"

            ' Four-shot sets complete here; unlike the two-shot case, the label shows the merging
            ' text unconditionally.
            If mergeCount = 4 Then
                ImagesJoin.Label1.Text = "4 正在合并..."
                Timer图像合并.Enabled = True
                takePhotoCount = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cuts each region described by pVal out of CAM1_img, deskews and crops it, then either saves
    ''' it under a generated name or feeds it to 合并拍照 when merging or ID-card mode is on. It
    ''' consumes CAM1_img: the frame is disposed at the end, and pVal is zeroed. With multi-crop on
    ''' it tries five regions; a region too small to use is counted rather than processed.
    ''' </summary>
    Sub 纠偏拍照()
        Dim isAllblack As Integer = 0  '标志是否图像为全黑色
        Dim PicNum As Integer '多图拍摄张数
        If Config.是否多图裁剪 = True Then
            PicNum = 5
        Else
            PicNum = 1
        End If

        ' n selects which region getCutParameter reads from pVal; without multi-crop only n = 1 is
        ' used.
        For n = 1 To PicNum '多图裁剪循环
            Call getCutParameter(pVal, n) '得到裁剪参数
            ' Both spans must exceed 100 pixels; otherwise the region counts toward isAllblack and
            ' nothing is cut for it.
            If Not (x_max - x_min > 100 And y_max - y_min > 100) Then
                isAllblack += 1
                Continue For
            End If

            Dim w = Math.Abs(x_max - x_min) '标准图像宽度
            Dim h = Math.Abs(y_max - y_min) '标准图像高度

            ' Width and height are rounded to multiples of 4 with Math.Round, which rounds halves
            ' to even: a span of 1234 gives 308.5, then 308, so w = 1232, while 1238 gives 309.5,
            ' then 310, so w = 1240.
            w = Math.Round(w / 4)
            w = w * 4
            h = Math.Round(h / 4)
            h = h * 4

            If w = 0 Then
                w = w + 32
            End If
            If h = 0 Then
                h = h + 32
            End If

            '旋转裁图
            Dim bm As New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(bm)
            ' The source rectangle keeps its top-left corner at x_min, y_min, so the rounded size
            ' can reach up to 2 pixels past the original bounds on the right and bottom.
            Dim r As New Rectangle(x_min, y_min, w, h)
            g.DrawImage(CAM1_img, 0, 0, r, GraphicsUnit.Pixel)
            g.Dispose()

            ' A square canvas as wide as the diagonal holds the cut at any rotation angle. For a
            ' 300 by 400 cut the diagonal is 500; with last_w 380 and last_h 280 the final crop
            ' starts at c_x 60, c_y 110, centred on the canvas.
            Dim diagonal As Single = Math.Sqrt((bm.Width ^ 2) + (bm.Height ^ 2))
            '设置最后裁的坐标
            Dim c_x As Integer = (diagonal - last_w) / 2
            Dim c_y As Integer = (diagonal - last_h) / 2
            '******************************

            Dim bm2 As New Bitmap(diagonal, diagonal, Imaging.PixelFormat.Format24bppRgb)
            Dim g2 As Graphics = Graphics.FromImage(bm2)
            '图像旋转
            Dim start As New PointF((diagonal - bm.Width) / 2, (diagonal - bm.Height) / 2)
            g2.TranslateTransform(diagonal / 2, diagonal / 2)
            g2.RotateTransform(角度)
            g2.TranslateTransform(-diagonal / 2, -diagonal / 2)
            '******************************
            g2.Clear(Color.Black)

            ' Clear, called just before this draw, fills the whole canvas black regardless of the
            ' transform, so the corners the rotated image leaves uncovered come out black.
            g2.DrawImage(bm, start.X, start.Y)
            g2.Dispose()


            ' The final crop is taken only when last_w and last_h both exceed 100; otherwise both
            ' bitmaps are disposed and the region produces no output.
            If last_w > 100 And last_h > 100 Then

                bm.Dispose()
                bm = New Bitmap(last_w, last_h, Imaging.PixelFormat.Format24bppRgb)
                Dim g3 As Graphics = Graphics.FromImage(bm)
                Dim r2 As New Rectangle(c_x, c_y, last_w, last_h)
                ' Copies the centred last_w by last_h window from the rotated canvas into the new
                ' bm, which replaces the unrotated cut.
                g3.DrawImage(bm2, 0, 0, r2, GraphicsUnit.Pixel)
                g3.Dispose()

                ' With both 图像合并 and 身份证 unchecked the region is finished and saved here; with
                ' either checked it goes to 合并拍照 instead.
                If CheckBox图像合并.Checked = False And CheckBox身份证.Checked = False Then

                    ' Orientation correction, black-border filling and watermarking run in this
                    ' order, and each one replaces bm.
                    If Config.isCheckDir = 1 Then '纠正文字方向
                        Call CheckDirection(bm)
                    End If

                    If Config.是否黑边补白 = 1 Then
                        bm = 纠边黑边补白(bm)
                    End If
                    If myMainCam.isWaterMark = True Then
                        bm = ConfigWaterMark(bm) '增加水印
                    End If

                    Dim imgFile As String
                    Dim suffix As String = GetSuffix() '获取文件后缀
                    imgFile = ""
                    Dim prefix As String = "" '文件名称
                    ' 命名方式 chooses the file-name stem: 1 uses 命名规则 plus the current suffix, 2 a
                    ' timestamp, 3 the last barcode, 4 a name typed by the user and 5 a timestamp
                    ' inside a per-date subfolder.
                    If Config.命名方式 = 1 Then
                        If Config.命名规则 <> "" Then
                            prefix = Config.命名规则 + "_" + suffix
                        Else
                            prefix = suffix
                        End If
                    ElseIf Config.命名方式 = 2 Then '时间命名
                        ' Two captures in the same second are told apart by 不重复名称.
                        prefix = Format(Now, "yyyyMMddHHmmss")
                    ElseIf Config.命名方式 = 3 Then '条码命名
                        ' Repeated barcodes get a running number: reading the same code A three
                        ' times in a row gives A, A_1 and A_2. A different code resets BarCount to
                        ' 0 and is used bare, and an empty barcode falls back to a timestamp.
                        prefix = BarCodeStr
                        If prefix = "" Then
                            prefix = Format(Now, "yyyyMMddHHmmss")
                        Else
                            If BarString = prefix Then
                                BarCount += 1
                                suffix = CStr(BarCount)
                                prefix = prefix + "_" + suffix
                            Else
                                BarString = prefix
                                BarCount = 0
                            End If
                        End If

                        ' When FindChar reports a match in the barcode-based name, a timestamp is
                        ' used instead.
                        If FindChar(prefix) = True Then
                            prefix = Format(Now, "yyyyMMddHHmmss")
                        End If
                    ElseIf Config.命名方式 = 4 Then '手动输入
                        ' The naming dialog is skipped while WiseShoot or TimingShot is visible,
                        ' so automatic shooting is not held up by a modal dialog; FileNameStr then
                        ' keeps whatever value it already had.
                        If WiseShoot.Visible = False And TimingShot.Visible = False Then
                            InputFileName.ShowDialog()
                        End If
                        prefix = InputFileName.FileNameStr
                        If prefix = "" Then
                            prefix = Format(Now, "yyyyMMddHHmmss")
                        End If
                    ElseIf Config.命名方式 = 5 Then '素材方式
                        Dim path As String
                        ' The date folder is created under the output directory when missing. The
                        ' stem carries the folder name, so paths later built from TextBox文件目录 land
                        ' inside it.
                        path = TextBox文件目录.Text + "\" + 当前日期
                        If Dir(path, vbDirectory) = "" Then
                            MkDir(path)
                        End If
                        prefix = 当前日期 + "\" + Format(Now, "yyyyMMddHHmmss")

                    End If
                    ' Every naming mode passes through 不重复名称 before any extension is added.
                    prefix = 不重复名称(prefix)


                    If Not bm Is Nothing Then
                        bm.SetResolution(Config.XDPI, Config.YDPI)
                    End If

                    ' multiPDFpPro receives the finished image before any file is written. When
                    ' multiPDFCombine is set and 保留素材 is unchecked, the image, the canvas and the
                    ' frame are disposed and Exit Sub ends the whole capture, so no separate file,
                    ' thumbnail or list entry is made and the pVal reset at the end is not
                    ' reached.
                    multiPDFpPro(prefix, bm)

                    If CheckBox保留素材.Checked = False And multiPDFCombine = True Then
                        bm.Dispose()
                        bm2.Dispose()
                        CAM1_img.Dispose()
                        Exit Sub
                    End If


                    ' The ComboBox文件类型 index picks the format: 0 BMP, 1 JPEG, 2 TIFF, 3 PDF, 4
                    ' PNG, 5 GIF.
                    If ComboBox文件类型.SelectedIndex = 1 Then
                        prefix = prefix + ".jpg"
                        imgFile = TextBox文件目录.Text + "\" + prefix

                        ' JPEG is saved with the encoder whose MIME type is image/jpeg and a
                        ' Quality parameter taken from Config.图像质量.
                        Dim ParamsList As New EncoderParameters
                        ParamsList.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, Config.图像质量)
                        Dim CodecInfo As ImageCodecInfo = Nothing
                        Dim Codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
                        Dim codec As ImageCodecInfo
                        For Each codec In Codecs
                            If codec.MimeType = "image/jpeg" Then
                                CodecInfo = codec
                            End If
                        Next codec
                        If Not imgFile = "" Or Not CodecInfo Is Nothing Then
                            bm.Save(imgFile, CodecInfo, ParamsList)
                        End If
                    ElseIf ComboBox文件类型.SelectedIndex = 0 Then
                        prefix = prefix + ".bmp"
                        imgFile = TextBox文件目录.Text + "\" + prefix
                        Try
                            bm.Save(imgFile, Imaging.ImageFormat.Bmp)
                        Catch ex As Exception
                            ' A failed save reports the message, disposes both bitmaps and moves
                            ' to the next region, skipping the QR, thumbnail, list and suffix
                            ' steps for this one.
                            MsgBox(ex.Message) : bm.Dispose() : bm2.Dispose() : Continue For
                        End Try

                    ElseIf ComboBox文件类型.SelectedIndex = 2 Then
                        prefix = prefix + ".tif"
                        imgFile = TextBox文件目录.Text + "\" + prefix
                        Try
                            bm.Save(imgFile, Imaging.ImageFormat.Tiff)
                        Catch ex As Exception
                            MsgBox(ex.Message) : bm.Dispose() : bm2.Dispose() : Continue For
                        End Try

                    ElseIf ComboBox文件类型.SelectedIndex = 3 Then
                        prefix = prefix + ".pdf"
                        imgFile = TextBox文件目录.Text + "\" + prefix
                        导出PDF函数(imgFile, bm)
                        ' The PDF is written by 导出PDF函数 on the line above and then passed by path
                        ' to PdfEncrypt.
                        PdfEncrypt(imgFile)


                    ElseIf ComboBox文件类型.SelectedIndex = 4 Then
                        prefix = prefix + ".png"
                        imgFile = TextBox文件目录.Text + "\" + prefix
                        Try
                            bm.Save(imgFile, Imaging.ImageFormat.Png)
                        Catch ex As Exception
                            MsgBox(ex.Message) : bm.Dispose() : bm2.Dispose() : Continue For
                        End Try

                    ElseIf ComboBox文件类型.SelectedIndex = 5 Then
                        prefix = prefix + ".gif"
                        imgFile = TextBox文件目录.Text + "\" + prefix
                        Try
                            bm.Save(imgFile, Imaging.ImageFormat.Gif)
                        Catch ex As Exception
                            MsgBox(ex.Message) : bm.Dispose() : bm2.Dispose() : Continue For
                        End Try

                    End If

                    ' When QR is checked, the text GetQRString reads from the image is shown in
                    ' the qr window.
                    If Me.CheckBoxQR.Checked = True Then
                        qr.TextBox1.Text = GetQRString(bm)
                        qr.Show()
                        qr.Focus()

                    End If

                    Try
                        ' The thumbnail is appended to ImageList1 just before the item is added
                        ' with an image index equal to the old item count, which pairs each item
                        ' with its thumbnail. Any exception here is swallowed, and the saved file
                        ' stays on disk.
                        Dim bitThumb As Bitmap = GenThumbnail(bm) '生成缩略图
                        Me.ImageList1.Images.Add(bitThumb)
                        If Config.命名方式 = 5 Then
                            ' In date-folder mode the folder part is removed so the list shows
                            ' only the file name, while Name below keeps the full path.
                            prefix = Replace(prefix, 当前日期 + "\", "")
                        End If
                        ListView1.Items.Add(prefix, ListView1.Items.Count) '增加图像文件
                        ' The delete and properties menu handlers read the full path from Name.
                        ListView1.Items(ListView1.Items.Count - 1).Name = imgFile '用以保存完整的路径
                        ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                    Catch ex As Exception
                    End Try

                    ' isCopy is a one-shot request: the saved file is sent to CopyToPrint and the
                    ' flag is cleared, so only the first saved region of a capture is printed.
                    If isCopy = True Then
                        printpath = imgFile
                        CopyToPrint(imgFile) '已图片输出传到打印机
                        isCopy = False
                    End If
                Else
                    ' In multi-crop merge mode only the first region joins the merge set; the frame
                    ' stays for the later regions and is disposed after the loop.
                    If n < 2 Then
                        合并拍照(bm)
                        bm.Dispose()
                    End If
                End If

                bm.Dispose()
                bm2.Dispose()
                ' UpdateSuffix runs after each region that reached the final crop, whether it was
                ' saved or merged.
                Call UpdateSuffix() '更新文件名
            Else
                bm.Dispose()
                bm2.Dispose()
            End If
        Next

        ' isAllblack rises at most once per region, so it reaches 5 only in multi-crop mode when
        ' all five regions were too small; followUpPro then runs before CAM1_img is disposed
        ' below.
        If isAllblack = 5 Then  '以图像全黑重新拍照
            Call followUpPro()
        End If

        '将参数归零
        For kk = 0 To 39
            ' Zeroing pVal's 40 entries keeps the next capture from reusing this capture's
            ' regions.
            pVal(kk) = 0
        Next
        CAM1_img.Dispose()
    End Sub
    ''' <summary>
    ''' Builds CAM1_img from the main camera's raw buffers according to ComboBox颜色格式: index 1 is
    ''' greyscale, index 2 black and white, and anything else colour. It then routes the frame by
    ''' JoinInMainCam and the deskew setting to followUpPro, to 纠偏拍照, or through a join with the
    ''' secondary camera image, and plays snap.wav if enabled. Nothing happens unless isOpenMainCam
    ''' is True.
    ''' </summary>
    Sub 拍照()
        '拍照拍成的bitmap是CAM1_img

        If isOpenMainCam = True Then
            If Me.ComboBox颜色格式.SelectedIndex = 1 Then '灰度
                Dim img As Bitmap = Nothing

                ' For maxWidth 3264 and 1600, resolution index 0 without deskew reads insertBuf at
                ' fixed sizes, and every other case reads mainBuf at 图片宽度 by 图片高度. Odd RoateCount
                ' values swap the fixed width and height.
                If myMainCam.maxWidth = 3264 Then
                    If Not (ComboBox主头分辨率.SelectedIndex = 0 And Config.是否纠偏 = False) Then
                        toGray8Bit(mainBuf, 图片宽度, 图片高度)
                        ' The 8-bit bitmap is built over the buffer with a stride equal to the
                        ' width, one byte per pixel; toGray8Bit is run on that same buffer just
                        ' before.
                        img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                    Else
                        If RoateCount = 0 Or RoateCount = 2 Then
                            toGray8Bit(insertBuf, 3672, 2856)
                            img = New Bitmap(3672, 2856, 3672, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                        If RoateCount = 1 Or RoateCount = 3 Then
                            toGray8Bit(insertBuf, 2856, 3672)
                            img = New Bitmap(2856, 3672, 2856, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                    End If

                ElseIf myMainCam.maxWidth <> 1600 Then
                    toGray8Bit(mainBuf, 图片宽度, 图片高度)
                    img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                Else
                    If Not (ComboBox主头分辨率.SelectedIndex = 0 And Config.是否纠偏 = False) Then
                        toGray8Bit(mainBuf, 图片宽度, 图片高度)
                        img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                    Else
                        If RoateCount = 0 Or RoateCount = 2 Then
                            toGray8Bit(insertBuf, 2000, 1600)
                            img = New Bitmap(2000, 1600, 2000, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                        If RoateCount = 1 Or RoateCount = 3 Then
                            toGray8Bit(insertBuf, 1600, 2000)
                            img = New Bitmap(1600, 2000, 1600, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                    End If

                End If
                ' Indexed 8-bit bitmaps need a palette, and GetPalette supplies it before the
                ' clone. The clone lets img be disposed while CAM1_img lives on, and GetBmp is
                ' disposed because these paths do not use it.
                img.Palette = GetPalette()
                CAM1_img = img.Clone
                img.Dispose()
                If Not GetBmp Is Nothing Then
                    GetBmp.Dispose()
                End If
            ElseIf Me.ComboBox颜色格式.SelectedIndex = 2 Then '黑白
                Dim img As Bitmap = Nothing
                If myMainCam.maxWidth = 3264 Then
                    If Not (ComboBox主头分辨率.SelectedIndex = 0 And Config.是否纠偏 = False) Then
                        toGray8Bit(mainBuf, 图片宽度, 图片高度)
                        Dim threshold As Integer
                        ' otsu computes a threshold over the whole image (origin 0,0, full width
                        ' and height) from the grey buffer, and toBlackWhite8Bit applies it to
                        ' that same buffer.
                        threshold = otsu(mainBuf, 图片宽度, 图片高度, 0, 0, 图片宽度, 图片高度)
                        toBlackWhite8Bit(mainBuf, 图片宽度, 图片高度, threshold)
                        img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                    Else
                        If RoateCount = 0 Or RoateCount = 2 Then
                            toGray8Bit(insertBuf, 3672, 2856)
                            Dim threshold As Integer
                            threshold = otsu(insertBuf, 3672, 2856, 0, 0, 3672, 2856)
                            toBlackWhite8Bit(insertBuf, 3672, 2856, threshold)
                            img = New Bitmap(3672, 2856, 3672, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                        If RoateCount = 1 Or RoateCount = 3 Then
                            toGray8Bit(insertBuf, 2856, 3672)
                            Dim threshold As Integer
                            threshold = otsu(insertBuf, 2856, 3672, 0, 0, 2856, 3672)
                            toBlackWhite8Bit(insertBuf, 2856, 3672, threshold)
                            img = New Bitmap(2856, 3672, 2856, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                    End If
                ElseIf myMainCam.maxWidth <> 1600 Then
                    toGray8Bit(mainBuf, 图片宽度, 图片高度)
                    Dim threshold As Integer
                    threshold = otsu(mainBuf, 图片宽度, 图片高度, 0, 0, 图片宽度, 图片高度)
                    toBlackWhite8Bit(mainBuf, 图片宽度, 图片高度, threshold)
                    img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                Else
                    If Not (ComboBox主头分辨率.SelectedIndex = 0 And Config.是否纠偏 = False) Then
                        toGray8Bit(mainBuf, 图片宽度, 图片高度)
                        Dim threshold As Integer
                        threshold = otsu(mainBuf, 图片宽度, 图片高度, 0, 0, 图片宽度, 图片高度)
                        toBlackWhite8Bit(mainBuf, 图片宽度, 图片高度, threshold)
                        img = New Bitmap(图片宽度, 图片高度, 图片宽度, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(mainBuf))
                    Else
                        If RoateCount = 0 Or RoateCount = 2 Then
                            toGray8Bit(insertBuf, 2000, 1600)
                            Dim threshold As Integer
                            threshold = otsu(insertBuf, 2000, 1600, 0, 0, 2000, 1600)
                            toBlackWhite8Bit(insertBuf, 2000, 1600, threshold)
                            img = New Bitmap(2000, 1600, 2000, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                        If RoateCount = 1 Or RoateCount = 3 Then
                            toGray8Bit(insertBuf, 1600, 2000)
                            Dim threshold As Integer
                            threshold = otsu(insertBuf, 1600, 2000, 0, 0, 1600, 2000)
                            toBlackWhite8Bit(insertBuf, 1600, 2000, threshold)
                            img = New Bitmap(1600, 2000, 1600, System.Drawing.Imaging.PixelFormat.Format8bppIndexed, getptr(insertBuf))
                        End If
                    End If
                End If
                img.Palette = GetPalette()
                If Not img Is Nothing Then
                    CAM1_img = img.Clone
                    img.Dispose()
                End If
                If Not GetBmp Is Nothing Then
                    GetBmp.Dispose()
                End If


            Else
                If Config.isDelBackCol = False Then
                    ' Without background removal the colour frame is GetBmp itself, so GetBmp is
                    ' not disposed on this path.
                    CAM1_img = GetBmp
                Else
                    If myMainCam.maxWidth = 3264 Then
                        If Not (ComboBox主头分辨率.SelectedIndex = 0 And Config.是否纠偏 = False) Then
                            DelBackColor2(mainBuf, 图片宽度, 图片高度)
                            ' 24-bit rows take three bytes per pixel, so the stride is the width
                            ' times 3: 11016 for 3672, 8568 for 2856, 6000 for 2000 and 4800 for
                            ' 1600.
                            CAM1_img = New Bitmap(图片宽度, 图片高度, 图片宽度 * 3, Imaging.PixelFormat.Format24bppRgb, getptr(mainBuf))
                        Else
                            If RoateCount = 0 Or RoateCount = 2 Then
                                DelBackColor2(insertBuf, 3672, 2856)
                                CAM1_img = New Bitmap(3672, 2856, 11016, Imaging.PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If
                            If RoateCount = 1 Or RoateCount = 3 Then
                                DelBackColor2(insertBuf, 2856, 3672)
                                CAM1_img = New Bitmap(2856, 3672, 8568, Imaging.PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If
                        End If
                    ElseIf myMainCam.maxWidth <> 1600 Or Config.是否纠偏 = True Then
                        ' For maxWidth 1600 this branch is taken whenever deskew is on, whatever
                        ' the resolution index; only index 0 without deskew reads insertBuf below.
                        DelBackColor2(mainBuf, 图片宽度, 图片高度)
                        CAM1_img = New Bitmap(图片宽度, 图片高度, 图片宽度 * 3, Imaging.PixelFormat.Format24bppRgb, getptr(mainBuf))
                    Else
                        If ComboBox主头分辨率.SelectedIndex = 0 Then
                            If RoateCount = 0 Or RoateCount = 2 Then
                                DelBackColor2(insertBuf, 2000, 1600)
                                CAM1_img = New Bitmap(2000, 1600, 6000, Imaging.PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If
                            If RoateCount = 1 Or RoateCount = 3 Then
                                DelBackColor2(insertBuf, 1600, 2000)
                                CAM1_img = New Bitmap(1600, 2000, 4800, Imaging.PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If
                        Else
                            DelBackColor2(mainBuf, 图片宽度, 图片高度)
                            CAM1_img = New Bitmap(图片宽度, 图片高度, 图片宽度 * 3, Imaging.PixelFormat.Format24bppRgb, getptr(mainBuf))
                        End If
                    End If

                    If Not GetBmp Is Nothing Then
                        GetBmp.Dispose()
                    End If
                End If
            End If

            ' JoinInMainCam 0 means no join: the frame goes straight to followUpPro, or to 纠偏拍照
            ' when deskew is on. Values 1 to 3 act only while the secondary camera box is checked;
            ' otherwise the same routing applies.
            If JoinInMainCam = 0 Then
                If Config.是否纠偏 = False Then
                    followUpPro()
                Else
                    纠偏拍照()
                End If
            Else
                If CheckBox打开副摄像头.Checked = True Then
                    If JoinInMainCam = 1 Then
                        ' ratio converts panel coordinates to frame pixels and takes the larger of
                        ' the two camera-to-panel ratios; for example, it is 4.0 when width gives
                        ' 4.0 and height gives 3.5.
                        Dim heightRatio = myMainCam.height / Panel11.Height
                        Dim widthRatio = myMainCam.width / Panel11.Width
                        Dim ratio As Double = heightRatio
                        If heightRatio < widthRatio Then
                            ratio = widthRatio
                        End If
                        Dim joinedImg As Bitmap = New Bitmap(CAM1_img.Width, CAM1_img.Height)
                        Dim g As Graphics = Graphics.FromImage(joinedImg)
                        g.DrawImage(CAM1_img, 0, 0)
                        Dim jw As Integer
                        Dim jh As Integer
                        ' jw and jh measure how far the displayed image is shifted past the
                        ' panel's left or top edge, and are 0 when it is not. With secCamLeft 300,
                        ' Panel11.Left 100, 图片起始X -50 and ratio 4, the secondary image lands at x
                        ' = (300 - 100 - 50) * 4 = 600.
                        If 图片起始X >= 0 Then
                            jw = 0
                        Else
                            jw = -图片起始X

                        End If
                        If 图片起始Y >= 0 Then
                            jh = 0
                        Else
                            jh = -图片起始Y

                        End If

                        g.DrawImage(secIMG, CInt((Config.secCamLeft - Panel11.Left - jw) * ratio), CInt((Config.secCamTop - Panel11.Top - jh) * ratio))
                        g.Dispose()

                        ' The overlay is drawn on a copy; the old CAM1_img is then disposed and
                        ' replaced by that copy before followUpPro runs.
                        Me.CAM1_img.Dispose()
                        Me.CAM1_img = joinedImg
                        followUpPro()
                    ElseIf JoinInMainCam = 2 Then
                        主副图像合并函数(1)
                    ElseIf JoinInMainCam = 3 Then
                        主副图像合并函数(2)
                    End If

                Else
                    If Config.是否纠偏 = False Then
                        followUpPro()
                    Else
                        纠偏拍照()
                    End If
                End If
            End If

            ' The shutter sound plays only when enabled and when snap.wav exists in the
            ' application folder.
            If Config.addSound = 1 Then
                If File.Exists(My.Application.Info.DirectoryPath + "\snap.wav") Then
                    My.Computer.Audio.Play(My.Application.Info.DirectoryPath + "\snap.wav")
                End If

            End If

        End If

    End Sub

#End Region

#Region "右键菜单相关"

    ''' <summary>
    ''' Removes each selected entry from the list and deletes its file at the path stored in Name; a
    ''' failed delete shows its message and the loop goes on.
    ''' </summary>
    Private Sub 删除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Dim list As New List(Of String)
        Dim lvi As ListViewItem

        For Each lvi In ListView1.SelectedItems
            list.Add(lvi.Name)
            ' The thumbnail is removed at the item's index while that index is still valid, before
            ' the item itself; later thumbnails shift down by one.
            ImageList1.Images.RemoveAt(lvi.Index)
            ListView1.Items.Remove(lvi)
            Try
                File.Delete(lvi.Name)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        Next
        ' The items after a removed one keep their image numbers: each takes its own again.
        For Each lvi In ListView1.Items
            lvi.ImageIndex = lvi.Index
        Next
    End Sub

    ''' <summary>
    ''' Shows the properties of the selected file. With several items selected the last one wins,
    ''' and with none imgFile keeps its initial value.
    ''' </summary>
    Private Sub 属性ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 属性ToolStripMenuItem.Click
        Dim imgFile = ""
        For Each lvi As ListViewItem In ListView1.SelectedItems
            imgFile = lvi.Name
        Next

        FilePropertie.ShowPropertie(Me.Handle, imgFile)
    End Sub
#End Region


    Public Sub 数据复制(ByVal sender As System.Object, ByVal e As System.EventArgs)
        While True
            Thread.Sleep(5000)
        End While
    End Sub

End Class
