' Joins two or four captured bitmaps into one page: side by side and centred vertically, stacked
' and centred horizontally, or laid out on an ID-card canvas. The page then goes through an
' optional direction check and watermark, is named by the configured naming mode and handed to
' multiPDFpPro. After that it either stops early or is saved in the chosen format, read for a QR
' code and listed as a thumbnail whose list item keeps the full path. The source bitmaps and merge
' settings in the fields must be set before the merge is called. The other members marshal camera
' and paper calls onto the UI thread and start renaming a listed file.
Imports System.Drawing.Imaging

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only its isWaterMark flag is read in this file.
    ''' </summary>
    Public myMainCam As mainCam
    ''' <summary>
    ''' The source images in left-to-right or top-to-bottom order; threeBmp and fourBmp are read
    ''' only when mergeCount is 4.
    ''' </summary>
    Dim oneBmp As Bitmap    '实例化一个位图变量
    Dim twoBmp As Bitmap    '实例化一个位图变量
    Dim threeBmp As Bitmap    '实例化一个位图变量
    Dim fourBmp As Bitmap    '实例化一个位图变量

    Dim mergeDire As Byte 'mergeDire 不为0时横向合并，为0时纵向合并
    ''' <summary>
    ''' Last barcode used as a name; with BarCount it turns repeats of one barcode A into A, A_1,
    ''' A_2, and a new barcode resets BarCount to 0.
    ''' </summary>
    Private BarString As String
    Private BarCount As Integer
    ''' <summary>
    ''' Selects the layout; a value other than 2 or 4 builds no page.
    ''' </summary>
    Private mergeCount As Integer
    ''' <summary>
    ''' When true and 保留素材 is unchecked, the merge returns right after multiPDFpPro, so no file is
    ''' saved and no thumbnail is listed.
    ''' </summary>
    Private multiPDFCombine As Boolean

    ''' <summary>
    ''' Joins the captured bitmaps into one page, names it, saves it and lists a thumbnail.
    ''' mergeCount must be 2 or 4, and every bitmap it counts must be set. Otherwise tmpPage stays
    ''' Nothing. The source bitmaps are disposed before the method returns, but for those that the
    ''' merge or ID-card window still shows, so each call needs freshly captured images.
    ''' </summary>
    Public Sub 图像合并函数()   '选择执行是横向合并或纵向合并
        '////////////////////////////////

        Dim tmpPage As Bitmap = Nothing
        Dim fileNamePre As String

        ' Example: images of 800x600 and 1000x700 give a 1800x700 canvas, with the first drawn at
        ' (0, 50) and the second at (800, 0).
        If mergeDire <> 0 Then '如果是横向合并
            Dim maxHeight = 0
            If mergeCount = 2 Then      '如果是两幅图像合并
                If oneBmp.Height > maxHeight Then
                    maxHeight = oneBmp.Height
                End If
                If twoBmp.Height > maxHeight Then
                    maxHeight = twoBmp.Height
                End If
                tmpPage = New Bitmap(oneBmp.Width + twoBmp.Width, maxHeight) '按两幅图像的总宽度和最大页高创建空白画布  
                Dim tmpGraphi As Graphics = Graphics.FromImage(tmpPage)
                tmpGraphi.Clear(Color.White)
                ' Integer division puts the odd pixel of an odd height difference below the image.
                tmpGraphi.DrawImage(oneBmp, 0, (maxHeight - oneBmp.Height) \ 2)
                tmpGraphi.DrawImage(twoBmp, oneBmp.Width, (maxHeight - twoBmp.Height) \ 2)
                tmpGraphi.Dispose()
            ElseIf mergeCount = 4 Then      '如果是四幅图像合并
                If oneBmp.Height > maxHeight Then
                    maxHeight = oneBmp.Height
                End If
                If twoBmp.Height > maxHeight Then
                    maxHeight = twoBmp.Height
                End If
                If threeBmp.Height > maxHeight Then
                    maxHeight = threeBmp.Height
                End If
                If fourBmp.Height > maxHeight Then
                    maxHeight = fourBmp.Height
                End If
                ' The width is the sum of all four widths, and each image starts where the
                ' previous ones end.
                tmpPage = New Bitmap(oneBmp.Width + twoBmp.Width + threeBmp.Width + fourBmp.Width, maxHeight) '按四幅图像的总宽度和最大页高创建空白画布  
                Dim tmpGraphi As Graphics = Graphics.FromImage(tmpPage)
                tmpGraphi.Clear(Color.White)
                tmpGraphi.DrawImage(oneBmp, 0, (maxHeight - oneBmp.Height) \ 2)
                tmpGraphi.DrawImage(twoBmp, oneBmp.Width, (maxHeight - twoBmp.Height) \ 2)
                tmpGraphi.DrawImage(threeBmp, oneBmp.Width + twoBmp.Width, (maxHeight - threeBmp.Height) \ 2)
                tmpGraphi.DrawImage(fourBmp, oneBmp.Width + twoBmp.Width + threeBmp.Width, (maxHeight - fourBmp.Height) \ 2)
                tmpGraphi.Dispose()
            End If

        Else   '如果是纵向合并
            ' Vertical layout mirrors the horizontal one: the canvas takes the widest width and
            ' the summed heights.
            Dim maxWidth = 0
            If mergeCount = 2 Then

                If oneBmp.Width > maxWidth Then
                    maxWidth = oneBmp.Width
                End If
                If twoBmp.Width > maxWidth Then
                    maxWidth = twoBmp.Width
                End If
                If CheckBox身份证.Checked Then '是身份证模式，按照间距来确定画布大小

                    ' The canvas is sized only from the first image's width, and the Double result
                    ' is rounded when it is stored as an Integer; a width of 1000 gives 2450x3470.
                    Dim canvasWidth As Integer = oneBmp.Width * 245 / 100
                    Dim canvasHeight As Integer = oneBmp.Width * 347 / 100
                    ' Half the gap between the two images, scaled by the first image's height.
                    ' With a height of 600 and a spacing entry of 2, halfGap is 120, so the gap is
                    ' 240. CInt throws if the text box is not numeric.
                    Dim halfGap As Integer = oneBmp.Height * CInt(TextBox身份证间距.Text) / 10


                    ' Example with a 1000x600 first image and a spacing of 2: halfGap is 120, the
                    ' first image lands at (725, 1015) and the second at y 1855.
                    tmpPage = New Bitmap(canvasWidth, canvasHeight) '按身份证比例创建空白画布
                    Dim tmpGraphi As Graphics = Graphics.FromImage(tmpPage)
                    tmpGraphi.Clear(Color.White)

                    ' The first image ends halfGap above the canvas middle and the second starts
                    ' halfGap below it, so the pair is centred around the middle.
                    tmpGraphi.DrawImage(oneBmp, (canvasWidth - oneBmp.Width) \ 2, (canvasHeight \ 2 - oneBmp.Height - halfGap))
                    tmpGraphi.DrawImage(twoBmp, (canvasWidth - twoBmp.Width) \ 2, (canvasHeight \ 2 + halfGap))
                    tmpGraphi.Dispose()

                Else '非身份证模式合并两个图像
                    ' Each image is centred on the widest width, and the second starts at the
                    ' first one's height.
                    tmpPage = New Bitmap(maxWidth, oneBmp.Height + twoBmp.Height) '按最大页宽和两幅图像的总高度创建空白画布
                    Dim tmpGraphi As Graphics = Graphics.FromImage(tmpPage)
                    tmpGraphi.Clear(Color.White)
                    tmpGraphi.DrawImage(oneBmp, (maxWidth - oneBmp.Width) \ 2, 0)
                    tmpGraphi.DrawImage(twoBmp, (maxWidth - twoBmp.Width) \ 2, oneBmp.Height)
                    tmpGraphi.Dispose()
                End If
            ElseIf mergeCount = 4 Then
                If oneBmp.Width > maxWidth Then
                    maxWidth = oneBmp.Width
                End If
                If twoBmp.Width > maxWidth Then
                    maxWidth = twoBmp.Width
                End If
                If threeBmp.Width > maxWidth Then
                    maxWidth = threeBmp.Width
                End If
                If fourBmp.Width > maxWidth Then
                    maxWidth = fourBmp.Width
                End If
                ' The four images are stacked in order, each one offset by the summed heights of
                ' those above it.
                tmpPage = New Bitmap(maxWidth, oneBmp.Height + twoBmp.Height + threeBmp.Height + fourBmp.Height) '按最大页宽和四幅图像的总高度创建空白画布
                Dim tmpGraphi As Graphics = Graphics.FromImage(tmpPage)
                tmpGraphi.Clear(Color.White)
                tmpGraphi.DrawImage(oneBmp, (maxWidth - oneBmp.Width) \ 2, 0)
                tmpGraphi.DrawImage(twoBmp, (maxWidth - twoBmp.Width) \ 2, oneBmp.Height)
                tmpGraphi.DrawImage(threeBmp, (maxWidth - threeBmp.Width) \ 2, oneBmp.Height + twoBmp.Height)
                tmpGraphi.DrawImage(fourBmp, (maxWidth - fourBmp.Width) \ 2, oneBmp.Height + twoBmp.Height + threeBmp.Height)
                tmpGraphi.Dispose()
            End If
        End If


        If Config.isCheckDir = 1 Then
            CheckDirection(tmpPage)
        End If

        ' ConfigWaterMark returns the page that replaces tmpPage for everything after this point.
        If myMainCam.isWaterMark = True Then
            tmpPage = ConfigWaterMark(tmpPage)
        End If

        Dim suffixStr As String
        ' The suffix is advanced only by UpdateSuffix at the end, so the early multi-PDF exit
        ' leaves it unchanged.
        suffixStr = GetSuffix() 'suffix是序号后缀，每次用完累加1，

        Dim savePath As String = ""
        fileNamePre = ""   '初始化文件前缀

        '获取文件名前缀，然后加上序号后缀，作为文件名，
        If Config.命名方式 = 1 Then  '手动输入文件名
            ' With a rule of "Doc" and a suffix of "7" the prefix is "Doc_7".
            If Config.命名规则 <> "" Then
                fileNamePre = Config.命名规则 & "_" & suffixStr
            Else
                fileNamePre = suffixStr
            End If

        ElseIf Config.命名方式 = 2 Then    '时间及序号
            ' The timestamp is to the second, so two shots in the same second get the same prefix
            ' before the final name call.
            fileNamePre = Format(Now, "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 3 Then    '条码或单号
            ' An empty barcode falls back to the timestamp, and a repeated one gets the counter
            ' appended.
            fileNamePre = BarCodeStr
            If fileNamePre = "" Then
                fileNamePre = Format(Now, "yyyyMMddHHmmss")
            Else
                If fileNamePre = BarString Then
                    BarCount = BarCount + 1   '判断是否与上一个同名，然后添加顺序序数
                    suffixStr = BarCount
                    fileNamePre = fileNamePre & "_" & suffixStr
                Else
                    BarString = fileNamePre
                    BarCount = 0
                End If
            End If

            ' When FindChar returns True for the prefix, the timestamp replaces it.
            If FindChar(fileNamePre) Then
                fileNamePre = Format(Now, "yyyyMMddHHmmss")
            End If

        ElseIf Config.命名方式 = 4 Then    '单次输入
            ' The dialog is skipped while WiseShoot or TimingShot is visible, so those modes reuse
            ' the last FileNameStr.
            If Not WiseShoot.Visible And Not TimingShot.Visible Then
                InputFileName.ShowDialog()
            End If

            fileNamePre = InputFileName.FileNameStr
            If fileNamePre = "" Then
                fileNamePre = Format(Now, "yyyyMMddHHmmss")
            End If
        ElseIf Config.命名方式 = 5 Then    '批量命名
            ' A subfolder named by 当前日期 is created under the output folder, and the prefix carries
            ' it so the file is saved inside it.
            Dim newFolder As String = TextBox文件目录.Text & "\" & 当前日期
            If Dir(newFolder, FileAttribute.Directory) = "" Then '判断是否已经有这个目录
                MkDir(newFolder)       '不存在即创建目录
            End If
            fileNamePre = 当前日期 & "\" & Format(Now, "yyyyMMddHHmmss")  '先手动设置文件名号，然后再加上序号
        End If
        ' Every naming mode passes through 不重复名称 before any extension is added.
        fileNamePre = 不重复名称(fileNamePre)

        If Not tmpPage Is Nothing Then
            tmpPage.SetResolution(Config.XDPI, Config.YDPI)
        End If

        ' multiPDFpPro gets the prefix without an extension.
        multiPDFpPro(fileNamePre, tmpPage)

        ' This branch skips saving, listing and UpdateSuffix, but disposes the page and the source
        ' images as the normal path does.
        If CheckBox保留素材.Checked = False And multiPDFCombine Then
            tmpPage.Dispose()

            If oneBmp IsNot Nothing AndAlso Not 窗口显示中(oneBmp) Then
                oneBmp.Dispose()
            End If

            If twoBmp IsNot Nothing AndAlso Not 窗口显示中(twoBmp) Then
                twoBmp.Dispose()
            End If

            If threeBmp IsNot Nothing AndAlso Not 窗口显示中(threeBmp) Then
                threeBmp.Dispose()
            End If

            If fourBmp IsNot Nothing AndAlso Not 窗口显示中(fourBmp) Then
                fourBmp.Dispose()
            End If
            Exit Sub
        End If

        ' Indices 0 to 5 are bmp, jpg, tif, pdf, png and gif; any other index saves nothing, but
        ' the item is still listed with an empty path.
        If ComboBox文件类型.SelectedIndex = 1 Then    '保存为jpg格式
            fileNamePre = fileNamePre & ".jpg"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            ' A new EncoderParameters has a single slot, which holds the quality value from
            ' Config.
            Dim ep As New EncoderParameters     '创建 EncoderParameters 保留图像质量
            ep.Param(0) = New EncoderParameter(Encoder.Quality, Config.图像质量)
            Dim myImageCodecInfo As ImageCodecInfo
            Dim myEncoders() As ImageCodecInfo
            myEncoders = ImageCodecInfo.GetImageEncoders
            myImageCodecInfo = Nothing
            ' If more than one encoder matched, the last one found would be used.
            For Each myEncoder As ImageCodecInfo In myEncoders   '获取文件存储编码信息
                If myEncoder.MimeType = "image/jpeg" Then
                    myImageCodecInfo = myEncoder
                End If
            Next

            If (savePath <> "" Or myImageCodecInfo IsNot Nothing) Then
                tmpPage.SetResolution(Config.XDPI, Config.YDPI)
                tmpPage.Save(savePath, myImageCodecInfo, ep) '存为jpeg文件
            End If

        ElseIf ComboBox文件类型.SelectedIndex = 0 Then    '保存为bmp格式
            fileNamePre = fileNamePre & ".bmp"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            tmpPage.SetResolution(Config.XDPI, Config.YDPI)
            tmpPage.Save(savePath, ImageFormat.Bmp) '存为bmp文件

        ElseIf ComboBox文件类型.SelectedIndex = 2 Then    '保存为Tiff格式
            fileNamePre = fileNamePre & ".tif"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            tmpPage.SetResolution(Config.XDPI, Config.YDPI)
            tmpPage.Save(savePath, ImageFormat.Tiff) '存为Tiff文件

        ElseIf ComboBox文件类型.SelectedIndex = 3 Then    '保存为PDF格式
            fileNamePre = fileNamePre & ".pdf"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            导出PDF函数(savePath, tmpPage)

            PdfEncrypt(savePath)   '保存时给PDF文件加密
        ElseIf ComboBox文件类型.SelectedIndex = 4 Then    '保存为Png格式
            fileNamePre = fileNamePre & ".png"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            tmpPage.SetResolution(Config.XDPI, Config.YDPI)
            tmpPage.Save(savePath, ImageFormat.Png) '存为Png文件
        ElseIf ComboBox文件类型.SelectedIndex = 5 Then    '保存为Gif格式
            fileNamePre = fileNamePre & ".gif"
            savePath = TextBox文件目录.Text & "\" & fileNamePre

            tmpPage.SetResolution(Config.XDPI, Config.YDPI)
            tmpPage.Save(savePath, ImageFormat.Gif) '存为Gif文件
        End If



        ' The QR code is read from the final page, after any watermark has been applied.
        If CheckBoxQR.Checked Then    '如果二维码选中了，检测二维码，显示到文本框中
            qr.TextBox1.Text = GetQRString(tmpPage)     '从bitmap中获取二维码字符串后，显示到对话框中
            qr.Show()
            qr.Focus()
        End If


        ' Errors from building the thumbnail or listing it are swallowed, so a failure leaves no
        ' list entry while disposal and UpdateSuffix still run.
        Try
            Dim Thumbnail As Bitmap = GenThumbnail(tmpPage)  '生成缩略图
            ImageList1.Images.Add(Thumbnail)
            If Config.命名方式 = 5 Then
                fileNamePre = Replace(fileNamePre, 当前日期 & "\", "")
            End If

            ' The image index is the item count before the add, which matches the thumbnail just
            ' added only while ImageList1 and ListView1 stay the same length.
            ListView1.Items.Add(fileNamePre, ListView1.Items.Count)
            ' The rename handler reads this full path back from Name.
            ListView1.Items(ListView1.Items.Count - 1).Name = savePath  '将文件名存起来
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Catch ex As Exception
        End Try

        ' The page is disposed after saving, QR reading and thumbnailing, because all of them read
        ' it.
        tmpPage.Dispose()

        If oneBmp IsNot Nothing AndAlso Not 窗口显示中(oneBmp) Then
            oneBmp.Dispose()
        End If

        If twoBmp IsNot Nothing AndAlso Not 窗口显示中(twoBmp) Then
            twoBmp.Dispose()
        End If

        If threeBmp IsNot Nothing AndAlso Not 窗口显示中(threeBmp) Then
            threeBmp.Dispose()
        End If

        If fourBmp IsNot Nothing AndAlso Not 窗口显示中(fourBmp) Then
            fourBmp.Dispose()
        End If

        ' The suffix is advanced only after a completed save-and-list pass.
        UpdateSuffix()

    End Sub

    ''' <summary>
    ''' True while the merge window shows bmp as the last shot, or the ID-card window as a side;
    ''' 合并拍照 disposes it when the next set replaces it.
    ''' </summary>
    Function 窗口显示中(ByVal bmp As Bitmap) As Boolean
        If CheckBox图像合并.Checked Then
            Return bmp Is ImagesJoin.PictureBox1.BackgroundImage
        End If
        Return bmp Is ShenFenZheng.PictureBox1.BackgroundImage Or bmp Is ShenFenZheng.PictureBox2.BackgroundImage
    End Function

    ''' <summary>
    ''' Used as the file prefix in naming mode 3.
    ''' </summary>
    Private BarCodeStr As String   '从扫描到的条码
    Public Config As configObject '配置的实例化 

    ''' <summary>
    ''' Invoke blocks the caller until 打开主摄像头 has run on the UI thread.
    ''' </summary>
    Public Sub 委托打开主摄像头()
        Me.Invoke(New EventHandler(AddressOf 打开主摄像头))
    End Sub

    Public Sub 纸张检测()
        ' BeginInvoke queues 数据复制 and returns at once, without waiting for it to run.
        Me.BeginInvoke(New EventHandler(AddressOf 数据复制), Nothing)
    End Sub

    Private Sub 重命名ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 重命名ToolStripMenuItem.Click
        ' Without a selection there is nothing to rename.
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        ' The edit is started on the first selected item, and its index is kept here.
        mIndex = ListView1.SelectedItems.Item(0).Index
        For Each item As ListViewItem In ListView1.SelectedItems
            oldFileName = item.Text

            Dim tempItemName As String = item.Name   'item.Name就是文件的全路径
            Dim index As Integer = tempItemName.LastIndexOf("\")      '用来截取文件道目录路径
            ' For "D:\Scan\a.jpg" LastIndexOf returns 7 and the folder is "D:\Scan\"; a path with
            ' no backslash gives an empty folder.
            renameFolder = Strings.Left(tempItemName, index + 1)  '用来截取文件的目录路径
        Next

        ListView1.SelectedItems.Item(0).BeginEdit()
    End Sub

    Private oldFileName As String
    Private mIndex As Integer

    Private renameFolder As String
    ''' <summary>
    ''' Names the naming-mode-5 subfolder, and the same text is stripped from the listed name.
    ''' </summary>
    Private 当前日期 As String
End Class
