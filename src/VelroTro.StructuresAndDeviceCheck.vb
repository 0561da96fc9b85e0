' Declares the VelroTro form's settings, camera and watermark structures and its capture-related
' fields. It also merges the main camera image (CAM1_img) with the secondary camera image
' (secIMG), names the result, saves it in the chosen format and adds a thumbnail to the list view.
' A second routine whitens the dark border around a 24bpp bitmap. Small handlers copy checkbox
' states into Config and size the secondary preview panel from the secondary camera's aspect
' ratio. Two functions check a camera's PID against a fixed list. CAM1_img and secIMG must both be
' set before a merge, and mySecCam must hold real dimensions before the panel is sized.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

#Region "常量、枚举、结构"

#Region "结构定义"
    ''' <summary>
    ''' Settings record read as Config throughout the form; the merge routine reads 命名方式, 命名规则,
    ''' 图像质量, isCheckDir and XDPI/YDPI from it.
    ''' </summary>
    Public Structure configObject

        '文件格式
        Public 文件格式Index As Integer
        '图像颜色
        Public 颜色格式Index As Integer
        Public 图像序号 As Integer
        Public 水印内容 As String
        Public 字体Index As Integer
        Public fontsize As Integer
        Public alpa As Integer
        Public 水印颜色选择Index As Integer
        Public 水印偏移X As Integer
        Public 水印偏移Y As Integer
        Public 是否添加时间 As Boolean
        '副头位置
        Public secCamTop As Integer
        Public secCamLeft As Integer
        Public 亮度值 As Integer
        Public 曝光值 As Integer
        Public 是否自动曝光 As Boolean
        '保存命名方式,
        Public 命名方式 As Byte      '1-自增序号 2-时间 3-条形码 4-图像输入 5-子文件夹
        Public 命名规则 As String
        Public 命名后缀 As String

        ''' <summary>
        ''' Kept in step with mainCam.isJiuPian: the ID-card form's closing handler writes the same
        ''' saved value into both.
        ''' </summary>
        Public 是否纠偏 As Boolean
        ''' <summary>
        ''' Passed unchanged as the JPEG encoder Quality parameter when the merge saves JPG files.
        ''' </summary>
        Public 图像质量 As Integer  ' =80 --轻压  =50--标准压 =40-高压缩
        Public 是否多图裁剪 As Boolean '保留主图像 对副头还进行裁剪
        Public isDelBackCol As Boolean   '是否清除背景色透视被裁剪
        Public ResolutionStr As String  '分辨率, 200# 300#....
        Public RotateDir As Integer      '0-自动,1-顺时针旋转放入下一页需手动摆放方向2-自动

        Public isQrCheck As Integer   '0不检测,1:检测二维码,2:检测字符
        Public PrintType As Integer  '0:正常模式, 1:缩小打印。横向母片，一次缩小，输出为2张图像
        Public isAddMark As Integer  '0：不添加 1:添加
        Public isCheckDir As Integer
        Public PdfEncrypt As Integer  '0:不加密,1:加密
        Public addSound As Integer  '0不加声音，1-加声音
        Public 身份证间距 As Integer '0-不自动补齐间距1-自动补齐间距
        '分辨率
        Public XDPI As Integer
        Public YDPI As Integer

        ''' <summary>
        ''' Stored as 0 or 1 by the checkbox handlers further down, not as Boolean.
        ''' </summary>
        Public 是否黑边补白 As Integer  '是否黑边补白
        Public 是否去灰 As Integer

    End Structure

    ''' <summary>
    ''' isWaterMark decides whether the merge passes the bitmap through ConfigWaterMark.
    ''' </summary>
    Public Structure mainCam
        Public width As Integer, height As Integer, maxWidth As Integer, maxHeight As Integer, minWidth As Integer, minHeight As Integer
        Public id As Integer
        Public videoMode As Integer
        Public supportMode As Integer
        Public isJiuPian As Boolean
        Public isWaterMark As Boolean
        Public 亮度 As Integer
        Public 对比度 As Integer
        Public 曝光 As Integer
        Public 自动曝光 As Integer
    End Structure
    ''' <summary>
    ''' width and height give the aspect ratio used to size the secondary preview panel.
    ''' </summary>
    Public Structure secondCam
        Public videoMode As Integer   ' 0： 640*480 JPG 1：320*240 YUY2
        Public supportMode As Integer
        Public width As Integer, height As Integer
        Public id As Integer
    End Structure
    Public Structure Mywatermark  '水印结构
        Public 水印内容 As String
        Public 字体Index As Integer
        Public color As Color
        Public colorIndex As Integer
        Public offsetX As Integer
        Public offsetY As Integer
        Public isAddTime As Boolean
        Public fontsize As Integer
        Public alpa As Integer
    End Structure
#End Region

#End Region

    Public Delegate Sub CamCallFunc(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
    Public Delegate Sub DelegateHandler()
    Public Delegate Sub DelegateHandler2()
    Private Delegate Sub ThreadUivoid(ByVal strDes As String, ByVal name As String)

    ''' <summary>
    ''' CAM1_img and secIMG are the two inputs of the merge; both must be non-null when it runs.
    ''' </summary>
    Dim mySecCam As secondCam
    Dim CAM1_img As Bitmap
    '条形码命名规则

    '系统设置参数

    Dim secIMG As Bitmap
    ''' <summary>
    ''' Gates the panel sizing below; without an open secondary camera the panel is left as it is.
    ''' </summary>
    Dim isOpenSecCam As Boolean

    Private 副头宽高比 As Double
    ''' <summary>
    ''' Matched with InStr as a substring search, so a PID only has to appear somewhere inside this
    ''' space-separated string.
    ''' </summary>
    Const 所有PID = "0c456366 1b176684 0edc3080 63663370 1b171001 3c4da3e8 3c4da3e8 1b170209 1b171000 1b176684 0ac83370 1b17033a 090c5640"
    ''' <summary>
    ''' Holds the result of the last full PID check so the warning box appears only when a
    ''' previously accepted device fails.
    ''' </summary>
    Dim isMyDev As Boolean

    ''' <summary>
    ''' type 1 places the secondary image to the right of the main one; any other value stacks it
    ''' below. Example: a 2000x1500 main image and a 640x480 secondary image with type 1 give
    ''' 2640x1500, with the secondary image drawn at (2000, 510). With any other type the result is
    ''' 2000x1980, with the secondary image drawn at (680, 1500).
    ''' </summary>
    Public Sub 主副图像合并函数(ByVal type As Integer)
        '这里将主副图像合成为一张并保存。
        Dim strPath As String
        Dim strFileName As String

        ' Same reference as secIMG, not a copy, so disposing SecNewBmp at the end disposes secIMG
        ' itself; a later merge needs a fresh secIMG.
        Dim SecNewBmp As Bitmap = secIMG
        Dim newBmp As Bitmap
        If type = 1 Then
            newBmp = New Bitmap(CAM1_img.Width + SecNewBmp.Width, CAM1_img.Height)
        Else
            newBmp = New Bitmap(CAM1_img.Width, CAM1_img.Height + SecNewBmp.Height)
        End If
        Dim g As Graphics = Graphics.FromImage(newBmp)
        ' White fill covers whatever area the smaller image leaves uncovered.
        g.Clear(Color.White)
        g.DrawImage(CAM1_img, 0, 0)
        If type = 1 Then
            ' A secondary image taller than the main one gets a negative offset and is clipped at
            ' the top and bottom.
            g.DrawImage(SecNewBmp, CAM1_img.Width, (CAM1_img.Height - SecNewBmp.Height) \ 2)
        Else
            g.DrawImage(SecNewBmp, (CAM1_img.Width - SecNewBmp.Width) \ 2, CAM1_img.Height)
        End If
        g.Dispose()

        If Config.isCheckDir = 1 Then
            CheckDirection(newBmp)
        End If

        If myMainCam.isWaterMark Then '添加水印
            ' ConfigWaterMark returns a bitmap, and that bitmap replaces newBmp for every later
            ' step.
            newBmp = ConfigWaterMark(newBmp)
        End If
        '获取新图像编号
        Dim strSuffixNum As String '序号
        ' The number is read here, but UpdateSuffix runs only on the branch that writes files, so
        ' the counter advances only when a file is saved.
        strSuffixNum = GetSuffix()
        strPath = ""
        strFileName = ""
        If Config.命名方式 = 1 Then  '自增数字后缀命名(建议用于分类图像)+单个添加
            If Config.命名规则 <> "" Then
                ' Example: rule "Box" with suffix "12" gives "Box_12".
                strFileName = Config.命名规则 & "_" & strSuffixNum
            Else
                strFileName = strSuffixNum
            End If
        ElseIf Config.命名方式 = 2 Then  '时间后缀命名(建议用于多次分批录入)
            ' Two captures in the same second are told apart by 不重复名称.
            strFileName = Format(Now, "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 3 Then
            ' When the same barcode repeats, a counter is appended. The first "A1" saves as "A1"
            ' and resets BarCount to 0; the next "A1" becomes "A1_1", then "A1_2". An empty
            ' barcode, or a name that FindChar flags, falls back to the timestamp.
            strFileName = BarCodeStr '条码图像命名
            If strFileName = "" Then
                strFileName = Format(Now, "yyyyMMddHHmmss")
            Else
                If strFileName = BarString Then
                    BarCount = BarCount + 1
                    strSuffixNum = BarCount
                    strFileName = strFileName + "_" + strSuffixNum
                Else
                    BarString = strFileName
                    BarCount = 0
                End If
            End If
            If FindChar(strFileName) Then
                strFileName = Format(Now, "yyyyMMddHHmmss")
            End If

        ElseIf Config.命名方式 = 4 Then  '录入
            ' The dialog opens only when neither WiseShoot nor TimingShot is visible; otherwise
            ' the last FileNameStr is reused.
            If WiseShoot.Visible = False And TimingShot.Visible = False Then
                InputFileName.ShowDialog()
            End If
            strFileName = InputFileName.FileNameStr
            If strFileName = "" Then
                strFileName = Format(Now, "yyyyMMddHHmmss")
            End If
        ElseIf Config.命名方式 = 5 Then
            Dim strPath1 As String
            ' Mode 5 writes into a subfolder named 当前日期 under the output directory, creating it
            ' first. The subfolder is part of the file name so the paths built later land inside
            ' it.
            strPath1 = TextBox文件目录.Text & "\" & 当前日期
            If Dir(strPath1, FileAttribute.Directory) = "" Then
                MkDir(strPath1)
            End If
            strFileName = 当前日期 + "\" + Format(Now, "yyyyMMddHHmmss")
        End If
        ' Every naming mode passes through 不重复名称, including the timestamp names, which can collide
        ' within one second.
        strFileName = 不重复名称(strFileName)

        If Not newBmp Is Nothing Then
            newBmp.SetResolution(Config.XDPI, Config.YDPI)
        End If
        ' Receives the name before any extension is added and runs before the save branches.
        multiPDFpPro(strFileName, newBmp)

        ' Files are written, listed and counted unless 保留素材 is unchecked while multiPDFCombine is
        ' on. In that case the bitmaps are only disposed.
        If Not (CheckBox保留素材.Checked = False And multiPDFCombine = True) Then

            ' Format index: 0 BMP, 1 JPG, 2 TIF, 3 PDF, 4 PNG, 5 GIF. Any other index writes
            ' nothing but still adds a list entry whose Name is empty.
            If ComboBox文件类型.SelectedIndex = 1 Then
                '保存JPG格式
                strFileName = strFileName & ".jpg"
                strPath = TextBox文件目录.Text & "\" + strFileName
                Dim quality As Long = Config.图像质量
                Dim myEncoderParameters As New EncoderParameters()
                Dim myEncoderParameter As New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality)   '图片质量
                myEncoderParameters.Param(0) = myEncoderParameter
                Dim myImageCodecInfo As ImageCodecInfo
                Dim encoders As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()   '查找系统中已安装的所有图形编码解码器
                myImageCodecInfo = Nothing
                ' The loop does not exit early, so if several encoders report image/jpeg, the last
                ' one wins.
                For Each enc As ImageCodecInfo In encoders    '查找“标识符类型”为image/jpeg类型的那一个
                    If enc.MimeType = "image/jpeg" Then
                        myImageCodecInfo = enc
                    End If
                Next
                If strPath <> "" Or myImageCodecInfo IsNot Nothing Then
                    newBmp.SetResolution(Config.XDPI, Config.YDPI)

                    newBmp.Save(strPath, myImageCodecInfo, myEncoderParameters)

                End If

            ElseIf ComboBox文件类型.SelectedIndex = 0 Then  'BMP
                strFileName = strFileName & ".bmp"
                strPath = TextBox文件目录.Text & "\" + strFileName
                newBmp.SetResolution(Config.XDPI, Config.YDPI)
                newBmp.Save(strPath, System.Drawing.Imaging.ImageFormat.Bmp)

            ElseIf ComboBox文件类型.SelectedIndex = 2 Then  'TIF
                strFileName = strFileName & ".tif"
                strPath = TextBox文件目录.Text & "\" + strFileName
                newBmp.SetResolution(Config.XDPI, Config.YDPI)
                newBmp.Save(strPath, System.Drawing.Imaging.ImageFormat.Tiff)

            ElseIf ComboBox文件类型.SelectedIndex = 3 Then    'PDF
                ' The PDF branch sets no resolution itself. It passes the bitmap to 导出PDF函数 and
                ' then calls PdfEncrypt with the written path.
                strFileName = strFileName & ".pdf"
                strPath = TextBox文件目录.Text & "\" + strFileName

                导出PDF函数(strPath, newBmp)

                '加密 PDF 文件
                PdfEncrypt(strPath)

            ElseIf ComboBox文件类型.SelectedIndex = 4 Then  'PNG
                strFileName = strFileName & ".png"
                strPath = TextBox文件目录.Text & "\" + strFileName
                newBmp.SetResolution(Config.XDPI, Config.YDPI)
                newBmp.Save(strPath, System.Drawing.Imaging.ImageFormat.Png)
            ElseIf ComboBox文件类型.SelectedIndex = 5 Then  'GIF
                strFileName = strFileName & ".gif"
                strPath = TextBox文件目录.Text & "\" + strFileName

                newBmp.SetResolution(Config.XDPI, Config.YDPI)
                newBmp.Save(strPath, System.Drawing.Imaging.ImageFormat.Gif)
            End If


            '0 禁用 1：检测二维码 2：检测条码
            If CheckBoxQR.Checked Then
                ' The code is read from the final bitmap after the save, so the watermark and
                ' merge are included in what is decoded.
                qr.TextBox1.Text = GetQRString(newBmp)
                qr.Show()
                qr.Focus()
            End If

            '向listview添加
            Try
                Dim newBmp_Thumb As Bitmap
                newBmp_Thumb = GenThumbnail(newBmp)
                ImageList1.Images.Add(newBmp_Thumb)
                If Config.命名方式 = 5 Then
                    ' Only the list text drops the date folder prefix; the item's Name keeps the
                    ' full path.
                    strFileName = Replace(strFileName, 当前日期 + "\", "")
                End If

                ' The image index equals the item count before the add. That matches the ImageList
                ' entry added just above only while both lists stay the same length.
                ListView1.Items.Add(strFileName, ListView1.Items.Count)
                ListView1.Items(ListView1.Items.Count - 1).Name = strPath
                ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
            Catch ex As Exception

            End Try
            newBmp.Dispose()
            If Not SecNewBmp Is Nothing Then
                SecNewBmp.Dispose()
            End If
            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If
            UpdateSuffix()
        Else
            newBmp.Dispose()
            If Not SecNewBmp Is Nothing Then
                SecNewBmp.Dispose()
            End If
            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If
        End If

    End Sub

    '纠边黑边补白
    Public Function 纠边黑边补白(ByVal mbmp As Bitmap) As Bitmap

        ' Whitens the dark border in place. Each column is scanned from the top and from the
        ' bottom, and each row from the left and from the right. A scan stops once more than
        ' brightLimit pixels brighter than grayThreshold have been seen; the bright pixels need
        ' not be consecutive. Each scan records a stop position, and the strip from the edge to
        ' that stop is painted white. Example: a column that turns bright at row 20 reaches its
        ' sixth bright pixel at row 25. That stores 25-5+2=22, so rows 0 to 21 are whitened.
        Dim w As Integer = mbmp.Width
        Dim h As Integer = mbmp.Height
        Dim grayThreshold As Integer = 60
        Dim brightLimit As Integer = 5
        Dim row As Long, col As Long, Row1 As Long, Col1 As Long
        ' Holds one triple (stop, line, side 0 top, 1 left, 2 bottom, 3 right) per scanned line,
        ' 2*(w+h) triples in all.
        Dim arr(6 * (w + h)) As Integer
        Dim cnt As Integer = 0
        Dim red As Integer, green As Integer, blue As Integer, gray As Integer
        Dim num As Integer = 0

        ' Locking as Format24bppRgb fixes 3 bytes per pixel in B, G, R order. Rows are stride
        ' bytes apart, which may include padding, hence the row*stride+col*3 indexing.
        Dim bmpData As BitmapData = mbmp.LockBits(New Rectangle(0, 0, mbmp.Width, mbmp.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        Dim stride As Integer = bmpData.Stride
        Dim Scan0 As IntPtr = bmpData.Scan0
        Dim len As Integer = (mbmp.Height * stride) - 1
        Dim rgbValue(len) As Byte
        System.Runtime.InteropServices.Marshal.Copy(Scan0, rgbValue, 0, len)
        For col = 0 To w - 1
            num = 0
            For row = 0 To h - 1
                blue = rgbValue(row * stride + col * 3)
                green = rgbValue(row * stride + col * 3 + 1)
                red = rgbValue(row * stride + col * 3 + 2)
                ' Weighted gray: R=100, G=80, B=20 gives (300+480+20)/10 = 80, above the
                ' threshold.
                gray = (red * 3 + green * 6 + blue) / 10
                ' A line with too few bright pixels still records a stop at its far end. For a
                ' fully dark top scan that is h-4, so all but the last four rows get whitened.
                If row = h - 1 Then
                    arr(cnt) = row - brightLimit + 2
                    cnt = cnt + 1
                    arr(cnt) = col
                    cnt = cnt + 1
                    arr(cnt) = 0
                    cnt = cnt + 1
                    Exit For
                End If
                If gray > grayThreshold Then
                    num = num + 1
                    If num > brightLimit Then
                        arr(cnt) = row - brightLimit + 2
                        cnt = cnt + 1
                        arr(cnt) = col
                        cnt = cnt + 1
                        arr(cnt) = 0
                        cnt = cnt + 1
                        Exit For
                    End If
                End If
            Next
        Next

        For row = 0 To h - 1
            num = 0
            For col = 0 To w - 1
                blue = rgbValue(row * stride + col * 3)
                green = rgbValue(row * stride + col * 3 + 1)
                red = rgbValue(row * stride + col * 3 + 2)
                gray = (red * 3 + green * 6 + blue) / 10
                If col = w - 1 Then
                    arr(cnt) = col - brightLimit + 2
                    cnt = cnt + 1
                    arr(cnt) = row
                    cnt = cnt + 1
                    arr(cnt) = 1
                    cnt = cnt + 1
                    Exit For
                End If
                If gray > grayThreshold Then
                    num = num + 1
                    If num > brightLimit Then
                        arr(cnt) = col - brightLimit + 2
                        cnt = cnt + 1
                        arr(cnt) = row
                        cnt = cnt + 1
                        arr(cnt) = 1
                        cnt = cnt + 1
                        Exit For
                    End If
                End If
            Next
        Next

        ' The bottom and right scans store position+3 and fill from the far edge back to that
        ' position inclusive, mirroring the top and left scans.
        For col = 0 To w - 1
            num = 0
            For row = h - 1 To 0 Step -1
                blue = rgbValue(row * stride + col * 3)
                green = rgbValue(row * stride + col * 3 + 1)
                red = rgbValue(row * stride + col * 3 + 2)
                gray = (red * 3 + green * 6 + blue) / 10
                If row = 0 Then
                    arr(cnt) = row + brightLimit - 2
                    cnt = cnt + 1
                    arr(cnt) = col
                    cnt = cnt + 1
                    arr(cnt) = 2
                    cnt = cnt + 1
                    Exit For
                End If
                If gray > grayThreshold Then
                    num = num + 1
                    If num > brightLimit Then
                        arr(cnt) = row + brightLimit - 2
                        cnt = cnt + 1
                        arr(cnt) = col
                        cnt = cnt + 1
                        arr(cnt) = 2
                        cnt = cnt + 1
                        Exit For
                    End If
                End If
            Next
        Next

        For row = 0 To h - 1
            num = 0
            For col = w - 1 To 0 Step -1
                blue = rgbValue(row * stride + col * 3)
                green = rgbValue(row * stride + col * 3 + 1)
                red = rgbValue(row * stride + col * 3 + 2)
                gray = (red * 3 + green * 6 + blue) / 10
                If col = 0 Then
                    arr(cnt) = col + brightLimit - 2
                    cnt = cnt + 1
                    arr(cnt) = row
                    cnt = cnt + 1
                    arr(cnt) = 3
                    cnt = cnt + 1
                    Exit For
                End If
                If gray > grayThreshold Then
                    num = num + 1
                    If num > brightLimit Then
                        arr(cnt) = col + brightLimit - 2
                        cnt = cnt + 1
                        arr(cnt) = row
                        cnt = cnt + 1
                        arr(cnt) = 3
                        cnt = cnt + 1
                        Exit For
                    End If
                End If
            Next
        Next

        ' 填充
        For Row1 = 0 To (cnt / 3) - 1
            Dim pt As Integer, pr As Integer, dr As Integer
            pt = arr((Row1 * 3))
            pr = arr((Row1 * 3) + 1)
            dr = arr((Row1 * 3) + 2)
            If dr = 0 Then '填充上边
                For Col1 = 0 To pt - 1
                    rgbValue(Col1 * stride + pr * 3) = 255
                    rgbValue(Col1 * stride + pr * 3 + 1) = 255
                    rgbValue(Col1 * stride + pr * 3 + 2) = 255
                Next
            End If
            If dr = 1 Then ' 填充左边
                For Col1 = 0 To pt - 1
                    rgbValue(pr * stride + Col1 * 3) = 255
                    rgbValue(pr * stride + Col1 * 3 + 1) = 255
                    rgbValue(pr * stride + Col1 * 3 + 2) = 255
                Next
            End If
            If dr = 2 Then
                For Col1 = h - 1 To pt Step -1
                    rgbValue(Col1 * stride + pr * 3) = 255
                    rgbValue(Col1 * stride + pr * 3 + 1) = 255
                    rgbValue(Col1 * stride + pr * 3 + 2) = 255
                Next
            End If
            If dr = 3 Then
                For Col1 = w - 1 To pt Step -1
                    rgbValue(pr * stride + Col1 * 3) = 255
                    rgbValue(pr * stride + Col1 * 3 + 1) = 255
                    rgbValue(pr * stride + Col1 * 3 + 2) = 255
                Next
            End If
        Next
        ' The buffer is copied back before unlocking; the same bitmap object is returned, already
        ' modified.
        System.Runtime.InteropServices.Marshal.Copy(rgbValue, 0, Scan0, len)
        mbmp.UnlockBits(bmpData)

        Return mbmp
    End Function

    Private Sub CheckBox黑边补白_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox黑边补白.CheckedChanged
        If CheckBox黑边补白.Checked = False Then
            Config.是否黑边补白 = 0
        Else
            Config.是否黑边补白 = 1
        End If

    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        副头尺寸大小初始化()

    End Sub

    ''' <summary>
    ''' Resets the slider to 30, so the panel height is 180 px. With a 640x480 secondary camera the
    ''' ratio is 1.333 and the width is CInt(240.0) = 240.
    ''' </summary>
    Private Sub 副头尺寸大小初始化()
        If isOpenSecCam = True Then
            副头宽高比 = (mySecCam.width) / (mySecCam.height)
            TrackBar副头尺寸.Value = 30
            Panel10.Height = 6 * (TrackBar副头尺寸.Value)
            Panel10.Width = CInt(6 * (TrackBar副头尺寸.Value) * 副头宽高比)
        End If

    End Sub

    ''' <summary>
    ''' Height is always 6 pixels per slider step, and the width follows from the current secondary
    ''' aspect ratio.
    ''' </summary>
    Private Sub TrackBar副头尺寸_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar副头尺寸.Scroll
        If isOpenSecCam = True Then
            副头宽高比 = (mySecCam.width) / (mySecCam.height)

            Panel10.Height = 6 * (TrackBar副头尺寸.Value)
            Panel10.Width = CInt(6 * (TrackBar副头尺寸.Value) * 副头宽高比)
        End If
    End Sub

    Private Sub CheckBox去灰_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox去灰.CheckedChanged
        If CheckBox去灰.Checked = False Then
            Config.是否去灰 = 0
        Else
            Config.是否去灰 = 1
        End If

    End Sub
    ''' <summary>
    ''' Reads the PID into a 101-byte buffer, builds a string from the bytes up to the first zero
    ''' byte and looks it up in 所有PID. It updates isMyDev and shows the warning only when the
    ''' previous check had passed.
    ''' </summary>
    Private Function 判断PID是否通过(ByVal idCheck As Integer) As Boolean

        Dim path(100) As Byte
        Dim len As Integer = CAM_GetDevPID(idCheck, path)
        Dim strMy As String = ""
        Dim i As Integer = 0
        While (path(i) <> 0)
            strMy = strMy + Chr(path(i))
            i = i + 1
        End While
        If InStr(所有PID, strMy) > 0 Then
            isMyDev = True
            Return True
        Else
            If isMyDev = True Then
                MsgBox("请使用本公司的设备!")
            End If
            isMyDev = False
            Return False
        End If

    End Function
    ''' <summary>
    ''' Same lookup as 判断PID是否通过 but leaves isMyDev and the user alone, for checks that must not
    ''' change that state.
    ''' </summary>
    Private Function 只判断PID是否通过最初(ByVal idCheck As Integer) As Boolean

        Dim path(100) As Byte
        Dim len As Integer = CAM_GetDevPID(idCheck, path)
        Dim strMy As String = ""
        Dim i As Integer = 0
        While (path(i) <> 0)
            strMy = strMy + Chr(path(i))
            i = i + 1
        End While
        If InStr(所有PID, strMy) > 0 Then

            Return True
        Else

            Return False
        End If

    End Function

End Class
