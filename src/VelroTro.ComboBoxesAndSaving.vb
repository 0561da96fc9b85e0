' Handles the camera form's pickers and the saving of captured frames. The main and second camera
' pickers keep their two selections apart by going back to the stored id when they clash. The
' resolution pickers write the width and height into myMainCam or mySecCam, then resize Panel10 or
' turn on a timer. followUpPro takes CAM1_img through a direction check, the watermark, naming,
' DPI and saving in the format chosen in ComboBox文件类型, then lists a thumbnail and may print.
' GetCamFormat, GetCamPixWidths and GetCamPixHeights all read the same triple-packed list that
' CAM_EnumFormat fills.
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

    Private Sub ComboBox副摄像头_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox副摄像头.SelectedIndexChanged
        ' Runs only while iscomboboxchang2 is set, so index changes made while it is cleared are
        ' ignored. When the new index equals the main camera's, the box is set back to
        ' mySecCam.id. That assignment raises this handler again, and when the restored index
        ' differs from the main one, the else path runs with it.
        If (iscomboboxchang2) Then
            If Not Me.CheckBox打开副摄像头.Checked Then

                If (Me.ComboBox副摄像头.SelectedIndex = Me.ComboBox主摄像头.SelectedIndex) Then
                    Me.ComboBox副摄像头.SelectedIndex = mySecCam.id
                    Return
                Else
                    mySecCam.id = Me.ComboBox副摄像头.SelectedIndex
                    Call changeSecCam()
                End If
            Else
                If (Me.ComboBox副摄像头.SelectedIndex = Me.ComboBox主摄像头.SelectedIndex) Then
                    Me.ComboBox副摄像头.SelectedIndex = mySecCam.id
                    Return
                Else
                    mySecCam.id = Me.ComboBox副摄像头.SelectedIndex
                    Call changeSecCam()
                End If
            End If
            ' Reached only after a change is accepted; both revert paths return before this.
            Call 副头尺寸大小初始化()
        End If
    End Sub

    Private Sub ComboBox副头分辨率_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox副头分辨率.SelectedIndexChanged
        If iscomboboxchang2 = True Then
            If CheckBox打开副摄像头.Checked Then
                ' The timer is turned on before the new size is stored, and only while the second
                ' camera is open. Otherwise the pick is not applied to mySecCam at all.
                Timer3切换.Enabled = True
                ' sImgHeight and sImgWidth are indexed directly by the picker index, so their
                ' order must match the items in ComboBox副头分辨率.
                mySecCam.height = sImgHeight(ComboBox副头分辨率.SelectedIndex)
                mySecCam.width = sImgWidth(ComboBox副头分辨率.SelectedIndex)
                Call 副头尺寸大小初始化()
            End If
        End If
    End Sub

    Private Sub ComboBox文件类型_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox文件类型.SelectedIndexChanged
        ' Only the index is stored; followUpPro reads ComboBox文件类型 itself when saving.
        Config.文件格式Index = ComboBox文件类型.SelectedIndex
        Panel2.Focus()
    End Sub

    Private Sub ComboBox颜色格式_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox颜色格式.SelectedIndexChanged
        Config.颜色格式Index = ComboBox颜色格式.SelectedIndex
        Panel2.Focus()
    End Sub

    Private Sub ComboBox主摄像头_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox主摄像头.SelectedIndexChanged
        If (isComboboxchange1) Then
            ' With no second camera open, any pick is passed on. With one open, a pick equal to
            ' the second camera's index is reverted to myMainCam.id, and re-picking the current
            ' camera does nothing. Both of those returns also skip the focus change and 隐藏自动对焦按键
            ' below.
            If Not isOpenSecCam Then
                CheckPix_ChangeMainCam()
            Else
                If (Me.ComboBox主摄像头.SelectedIndex = Me.ComboBox副摄像头.SelectedIndex) Then
                    Me.ComboBox主摄像头.SelectedIndex = myMainCam.id
                    Return
                ElseIf (Me.ComboBox主摄像头.SelectedIndex = myMainCam.id) Then
                    Return
                Else
                    CheckPix_ChangeMainCam()
                End If
            End If
        End If
        Panel2.Focus()
        隐藏自动对焦按键()
    End Sub

    Public Sub ConfigInit()
        ' The default folder is MyIMG under the user's Documents. It is shown in TextBox文件目录
        ' before ReadRegistry2 receives the same path, and getConfigParameter runs last.
        Dim filepath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\MyIMG"
        Me.TextBox文件目录.Text = filepath
        ReadRegistry2(filepath)
        getConfigParameter()
    End Sub

    ''' <summary>
    ''' Turns off the main-camera and saving controls, including Button默认. Nothing in this file
    ''' turns them back on.
    ''' </summary>
    Public Sub control_disable()
        Me.ComboBox主摄像头.Enabled = False
        Me.ComboBox主头分辨率.Enabled = False
        Me.ComboBox文件类型.Enabled = False
        Me.ComboBox颜色格式.Enabled = False
        Me.Button主图像设置.Enabled = False
        Me.CheckBox打水印.Enabled = False
        Me.Button配水印.Enabled = False
        Me.Button定时连拍.Enabled = False
        Me.Button主头拍照.Enabled = False
        Me.Button连拍.Enabled = False
        Me.Button浏览.Enabled = False

        Me.Button默认.Enabled = False
    End Sub

    Private Sub ComboBox主头分辨率_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox主头分辨率.SelectedIndexChanged

        ' For the 3264- and 1600-wide cameras, entry 0 of the picker is the full size and entry n
        ' maps to mImgWidth(n - 1). For example, with maxWidth 3264, index 0 gives 3264x2448 and
        ' index 2 gives mImgWidth(1). Other cameras map the index straight across.
        pSelecteIndex = Me.ComboBox主头分辨率.SelectedIndex
        If (myMainCam.maxWidth = 3264) Then
            If (Me.ComboBox主头分辨率.SelectedIndex <> 0) Then
                myMainCam.width = mImgWidth(Me.ComboBox主头分辨率.SelectedIndex - 1)
                myMainCam.height = mImgHeight(Me.ComboBox主头分辨率.SelectedIndex - 1)
            Else
                myMainCam.width = 3264
                myMainCam.height = 2448
            End If
        ElseIf (myMainCam.maxWidth <> 1600) Then
            myMainCam.width = mImgWidth(Me.ComboBox主头分辨率.SelectedIndex)
            myMainCam.height = mImgHeight(Me.ComboBox主头分辨率.SelectedIndex)
        Else
            If (Me.ComboBox主头分辨率.SelectedIndex <> 0) Then
                myMainCam.width = mImgWidth(Me.ComboBox主头分辨率.SelectedIndex - 1)
                myMainCam.height = mImgHeight(Me.ComboBox主头分辨率.SelectedIndex - 1)
            Else
                myMainCam.width = 1600
                myMainCam.height = 1200
            End If
        End If

        ' Kept as width*height, for example "1600*1200".
        Config.ResolutionStr = myMainCam.width & "*" & myMainCam.height
        If myMainCam.width * myMainCam.height > 320000 Then
            裁边间隔 = 4
        Else
            裁边间隔 = 4
        End If
        ' Timer2切换 is started only for user-driven changes, gated by the same flag the main camera
        ' picker uses.
        If isComboboxchange1 = True Then
            Timer2切换.Enabled = True
        End If
        ' goflag2 stays false while Panel10 is being moved and resized, and is set back to true
        ' once the layout is done.
        goflag2 = False
        ' The scale is the larger of the two main-to-Panel11 ratios, so the main frame fits
        ' Panel11. Panel10 then shows the second camera at that same scale. For example, main
        ' 1600x1200 in an 800x500 Panel11 gives max(2.4, 2) = 2.4, so a 640x480 second camera
        ' becomes 267x200.
        Dim ratio1 As Double = myMainCam.height / Panel11.Height
        Dim ratio2 As Double = myMainCam.width / Panel11.Width
        If (ratio1 < ratio2) Then
            ratio1 = ratio2
        End If
        Panel10.Width = System.Math.Round(mySecCam.width / ratio1)
        Panel10.Height = System.Math.Round((mySecCam.height / ratio1))
        ' If the scaled panel would fill Panel11, it is shrunk to 10 px less than Panel11 on that
        ' side, and the other side is recomputed from the second camera's aspect ratio.
        If (Panel10.Width >= Panel11.Width) Then
            Panel10.Width = Panel11.Width - 10
            Panel10.Height = System.Math.Round((Panel10.Width * mySecCam.height) / mySecCam.width)
        End If
        If (Panel10.Height >= Panel11.Height) Then
            Panel10.Height = Panel11.Height - 10
            Panel10.Width = System.Math.Round((Panel10.Height * mySecCam.width) / mySecCam.height)
        End If
        ' Pulls the stored position back so Panel10's right and bottom edges stay inside Panel11.
        ' Panel10 is moved only when this clamp fires.
        If (Config.secCamLeft + Panel10.Width) > Panel11.Left + Panel11.Width Then
            Config.secCamLeft = (Panel11.Left + Panel11.Width) - Panel10.Width
            Panel10.Left = Config.secCamLeft
        End If
        If (Config.secCamTop + Panel10.Height) > Panel11.Top + Panel11.Height Then
            Config.secCamTop = (Panel11.Top + Panel11.Height) - Panel10.Height
            Panel10.Top = Config.secCamTop
        End If
        goflag2 = True
        Panel2.Focus()
    End Sub

    ''' <summary>
    ''' Draws the watermark text, and a timestamp line if enabled, onto a new 24bpp copy and
    ''' disposes mbmp. Callers must switch to the returned bitmap. A 字体Index outside 0 to 4 keeps
    ''' 宋体, and a colorIndex outside 0 to 5 keeps opaque red, ignoring alpa.
    ''' </summary>
    Function ConfigWaterMark(ByVal mbmp As Bitmap) As Bitmap
        Dim watermarkImg As Bitmap
        Dim myFont, myFont2 As Font
        Dim g As Graphics
        Dim strHeight, strWidth, strHeight2, strWidth2 As Integer
        Dim loc As Point = New Point()
        Dim fontColor As Color
        Dim size As Size
        Dim mySolidBrush As SolidBrush
        Dim fontname As String
        Dim nowTimeStr As String
        Dim loc2 As Point = New Point()
        fontname = "宋体"
        fontColor = Color.Red
        Select Case mWaterMark.字体Index
            Case 0
                fontname = "宋体"
            Case 1
                fontname = "黑体"
            Case 2
                fontname = "幼圆"
            Case 3
                fontname = "楷体"
            Case 4
                fontname = "新宋体"
        End Select

        Select Case mWaterMark.colorIndex
            Case 0
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.White)
            Case 1
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.Black)
            Case 2
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.Red)
            Case 3
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.Blue)
            Case 4
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.Green)
            Case 5
                fontColor = Color.FromArgb(mWaterMark.alpa, Color.Yellow)
        End Select
        mySolidBrush = New SolidBrush(fontColor)
        ' A size of zero or less is replaced by 20, and the change is written back into
        ' mWaterMark.
        If mWaterMark.fontsize <= 0 Then
            mWaterMark.fontsize = 20
        End If

        myFont = New Font(fontname, mWaterMark.fontsize)
        size = TextRenderer.MeasureText(mWaterMark.水印内容, myFont)
        strWidth = size.Width
        size = TextRenderer.MeasureText(mWaterMark.水印内容, myFont)
        strHeight = size.Height
        ' offsetX and offsetY are percentages of the free space, measured from the bottom-right
        ' corner with a 5 px margin. For a 1000 px wide image and 200 px wide text, the free space
        ' is 795. Offset 0 gives X = 795 (the right edge), offset 100 gives 0 (the left edge), and
        ' offset 50 gives 795 - Round(397.5) = 397.
        loc.X = mbmp.Width - strWidth - 5 - System.Math.Round(((mbmp.Width - strWidth - 5) / 100) * mWaterMark.offsetX)
        loc.Y = mbmp.Height - strHeight - 5 - System.Math.Round(((mbmp.Height - strHeight - 5) / 100) * mWaterMark.offsetY)
        nowTimeStr = ""
        myFont2 = New Font(fontname, mWaterMark.fontsize)
        strWidth2 = 0
        strHeight2 = 0
        If mWaterMark.isAddTime = True Then
            nowTimeStr = Format(Now, "yyyy-M-d H:mm:ss")
            size = TextRenderer.MeasureText(nowTimeStr, myFont2)
            strWidth2 = size.Width
            size = TextRenderer.MeasureText(nowTimeStr, myFont2)
            strHeight2 = size.Height
            loc2.X = mbmp.Width - strWidth2 - 5 - System.Math.Round(((mbmp.Width - strWidth2 - 5) / 100) * mWaterMark.offsetX)
            ' With no text, the timestamp takes the text's place. Otherwise the two lines are
            ' placed as one block of both heights plus 2 px, with the timestamp drawn 2 px under
            ' the text.
            If mWaterMark.水印内容.Length <= 0 Then
                loc2.Y = mbmp.Height - strHeight2 - 5 - System.Math.Round(((mbmp.Height - strHeight2 - 5) / 100) * mWaterMark.offsetY)
            Else
                loc.Y = mbmp.Height - strHeight - strHeight2 - 2 - 5 - System.Math.Round(((mbmp.Height - strHeight - strHeight2 - 2 - 5) / 100) * mWaterMark.offsetY)
                loc2.Y = loc.Y + strHeight2 + 2
            End If

        End If

        ' The copy is 24bpp with no alpha, and the original is drawn at 0,0 at its own size.
        watermarkImg = New Bitmap(mbmp.Width, mbmp.Height, PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(watermarkImg)
        g.DrawImage(mbmp, 0, 0)

        g.DrawString(mWaterMark.水印内容, myFont, mySolidBrush, loc)
        g.DrawString(nowTimeStr, myFont2, mySolidBrush, loc2)
        g.Dispose()
        myFont.Dispose()
        myFont2.Dispose()
        mySolidBrush.Dispose()
        mbmp.Dispose()
        Return watermarkImg
    End Function

    Public Sub CopyToPrint(ByVal imgpath As String)
        PrintDocument1.DocumentName = imgpath ' 设置打印文档的名字 

        PrintDialog1.Document = PrintDocument1
        ' StandardPrintController prints with no progress dialog. PrintDialog1 is only given the
        ' document and is not shown, so Print starts the job at once.
        PrintDocument1.PrintController = New Printing.StandardPrintController

        PrintDocument1.Print() ' 开始打印 
    End Sub

    Public Sub CutBitmap()
        ' BeginInvoke queues 隐藏图像设置 on the form's UI thread and returns at once, so this can be
        ' called from a non-UI thread.
        Me.BeginInvoke(New EventHandler(AddressOf 隐藏图像设置))
    End Sub

    Public Function Delete_BackColor(ByVal path As String, ByVal tbmp As Bitmap) As Bitmap
        If Config.isDelBackCol Then
            ' The native routine takes the path as GB2312 bytes and changes the file itself. The
            ' bitmap is then copied from the file, as GDI+ needs the stream of a loaded picture
            ' open. When isDelBackCol is off, tbmp is returned unchanged.
            Dim file As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(path)
            DelBackColor(file)
            Dim fileStream As FileStream = New FileStream(path, FileMode.Open, FileAccess.Read)
            Using loaded As Image = Image.FromStream(fileStream, False)
                tbmp = New Bitmap(loaded)
            End Using
            fileStream.Flush()
            fileStream.Close()
        End If
        Return tbmp
    End Function

    Public Function FindChar(ByVal str As String) As Boolean
        Dim isHave As Boolean = False
        ' Returns True if the name holds any character Windows does not allow in file names, or
        ' "!" or "&". An empty string gives False. Barcode naming falls back to a timestamp when
        ' this is True.
        If str.IndexOf("\") >= 0 Or str.IndexOf("/") >= 0 Or str.IndexOf(":") >= 0 Or str.IndexOf("*") >= 0 Or str.IndexOf("?") >= 0 Or str.IndexOf("""") >= 0 Or str.IndexOf("<") >= 0 Or str.IndexOf(">") >= 0 Or str.IndexOf("|") >= 0 Or str.IndexOf("!") >= 0 Or str.IndexOf("&") >= 0 Then
            isHave = True
        End If
        Return isHave
    End Function

    Private Sub followUpPro()
        Dim fileName As String
        Dim fullFileName As String

        ' Runs CheckDirection on CAM1_img, and only when Config.isCheckDir equals 1.
        If Config.isCheckDir = 1 Then

            CheckDirection(CAM1_img)

        End If

        If myMainCam.isWaterMark = True Then

            ' ConfigWaterMark disposes the old bitmap, so CAM1_img must be reassigned here.
            CAM1_img = ConfigWaterMark(CAM1_img)

        End If


        ' The save below runs only when both the merge and the ID card boxes are off. Otherwise
        ' 合并拍照 gets the frame and it is disposed right after.
        If Me.CheckBox图像合并.Checked = False And Me.CheckBox身份证.Checked = False Then

            Dim suffix As String = GetSuffix()
            fullFileName = ""
            fileName = ""
            ' Naming modes: 1 is the optional 命名规则 prefix plus the GetSuffix value, 2 a
            ' yyyyMMddHHmmss timestamp, 3 the barcode, 4 a typed name, and 5 a timestamp inside a
            ' folder named after 当前日期. Any other value leaves the name empty before 不重复名称.
            If Config.命名方式 = 1 Then
                If Config.命名规则 <> "" Then

                    fileName = Config.命名规则 & "_" & suffix
                Else
                    fileName = suffix
                End If
            ElseIf Config.命名方式 = 2 Then
                fileName = Format(Now, "yyyyMMddHHmmss")
            ElseIf Config.命名方式 = 3 Then
                ' A repeated barcode gets a counter. Codes A, A, A, B give A, A_1, A_2, B, because
                ' a new code resets BarCount to 0 and is stored in BarString. An empty code, or a
                ' name that FindChar rejects, falls back to a timestamp.
                fileName = BarCodeStr
                If (fileName = "") Then
                    fileName = Format(Now, "yyyyMMddHHmmss")
                ElseIf (fileName = BarString) Then
                    BarCount = BarCount + 1
                    suffix = BarCount
                    fileName = fileName & "_" & suffix
                Else
                    BarString = fileName
                    BarCount = 0
                End If

                If FindChar(fileName) Then
                    fileName = Format(Now, "yyyyMMddHHmmss")

                End If

            ElseIf Config.命名方式 = 4 Then
                ' The dialog is skipped while WiseShoot or TimingShot is visible. In that case
                ' whatever name is left in FileNameStr is used.
                If WiseShoot.Visible = False And TimingShot.Visible = False Then
                    InputFileName.ShowDialog()
                End If

                fileName = InputFileName.FileNameStr
                If fileName = "" Then
                    fileName = Format(Now, "yyyyMMddHHmmss")
                End If
            ElseIf Config.命名方式 = 5 Then

                Dim fileDate As String = TextBox文件目录.Text & "\" & "" & 当前日期

                ' Creates the dated subfolder under the save folder if it is missing. fileName
                ' then carries that subfolder, so later paths land inside it.
                If Dir(fileDate, vbDirectory) = "" Then
                    MkDir(fileDate)
                End If
                fileName = 当前日期 & "\" & Format(Now, "yyyyMMddHHmmss")

            End If
            fileName = 不重复名称(fileName)


            If Not CAM1_img Is Nothing Then

                ' Uses the same branch layout as the resolution picker. The full-size entry of the
                ' 3264-wide camera gets 305 DPI, that of the 1600-wide camera gets 166, and every
                ' other case gets Config.XDPI and Config.YDPI.
                If myMainCam.maxWidth = 3264 Then
                    If (Me.ComboBox主头分辨率.SelectedIndex <> 0) Then
                        CAM1_img.SetResolution(Config.XDPI, Config.YDPI)
                    Else
                        CAM1_img.SetResolution(305, 305)
                    End If
                ElseIf myMainCam.maxWidth <> 1600 Then
                    CAM1_img.SetResolution(Config.XDPI, Config.YDPI)
                Else
                    If (Me.ComboBox主头分辨率.SelectedIndex <> 0) Then
                        CAM1_img.SetResolution(Config.XDPI, Config.YDPI)
                    Else
                        CAM1_img.SetResolution(166, 166)
                    End If

                End If


            End If
            ' multiPDFpPro receives the frame before any single-file save. When multiPDFCombine is
            ' on and 保留素材 is off, the method stops here: no file is written and nothing is listed.
            multiPDFpPro(fileName, CAM1_img)

            If Me.CheckBox保留素材.Checked = False And multiPDFCombine = True Then
                CAM1_img.Dispose()
                Return
            End If

            ' The index of ComboBox文件类型 picks the format: 0 bmp, 1 jpg, 2 tif, 3 pdf, 4 png, 5
            ' gif.
            If Me.ComboBox文件类型.SelectedIndex = 1 Then


                fileName = fileName & ".jpg"
                fullFileName = Me.TextBox文件目录.Text & "\" & fileName
                Dim jpegParameters As System.Drawing.Imaging.EncoderParameters = New EncoderParameters()
                ' JPEG quality comes from Config.图像质量. If more than one encoder reports
                ' image/jpeg, the last one wins.
                jpegParameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Config.图像质量)

                Dim ImageCodecInfos As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                Dim jpegCodec As System.Drawing.Imaging.ImageCodecInfo = Nothing
                Dim ImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo
                For Each ImageCodecInfo In ImageCodecInfos

                    If (ImageCodecInfo.MimeType = "image/jpeg") Then
                        jpegCodec = ImageCodecInfo
                    End If
                Next

                If Not fullFileName = "" Or Not jpegCodec Is Nothing Then
                    CAM1_img.Save(fullFileName, jpegCodec, jpegParameters)

                End If

            ElseIf Me.ComboBox文件类型.SelectedIndex = 0 Then
                fileName = fileName & ".bmp"

                fullFileName = Me.TextBox文件目录.Text & "\" & fileName

                ' A failed save of a bmp, tif, png or gif is shown, and nothing is listed.
                Try
                    CAM1_img.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Bmp)
                Catch ex As Exception
                    MsgBox(ex.Message) : CAM1_img.Dispose() : Return
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 2 Then
                fileName = fileName & ".tif"
                fullFileName = Me.TextBox文件目录.Text & "\" & fileName
                Try
                    CAM1_img.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Tiff)
                Catch ex As Exception
                    MsgBox(ex.Message) : CAM1_img.Dispose() : Return
                End Try


            ElseIf Me.ComboBox文件类型.SelectedIndex = 3 Then
                ' The PDF is written first, and PdfEncrypt then runs on the finished file at that
                ' path.
                fileName = fileName & ".pdf"
                fullFileName = Me.TextBox文件目录.Text & "\" & fileName

                导出PDF函数(fullFileName, CAM1_img)
                PdfEncrypt(fullFileName)

            ElseIf Me.ComboBox文件类型.SelectedIndex = 4 Then
                fileName = fileName & ".png"
                fullFileName = Me.TextBox文件目录.Text & "\" & fileName
                Try
                    CAM1_img.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Png)
                Catch ex As Exception
                    MsgBox(ex.Message) : CAM1_img.Dispose() : Return
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 5 Then
                fileName = fileName & ".gif"
                fullFileName = Me.TextBox文件目录.Text & "\" & fileName

                Try
                    CAM1_img.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Gif)
                Catch ex As Exception
                    MsgBox(ex.Message) : CAM1_img.Dispose() : Return
                End Try
            End If
            If Me.CheckBoxQR.Checked Then
                ' QR reading must happen before CAM1_img is disposed below.
                qr.TextBox1.Text = GetQRString(CAM1_img)
                qr.Show()
                qr.Focus()
            End If

            Try
                Dim thb As Bitmap = GenThumbnail(CAM1_img)
                ' The thumbnail's index in ImageList1 is taken to be ListView1's item count. This
                ' holds only while both lists grow together one entry at a time.
                ImageList1.Images.Add(thb)
                ' In mode 5, the list shows the name without its date folder, while Name keeps the
                ' full path.
                If Config.命名方式 = 5 Then
                    Dim prefix = 当前日期 & "\"
                    fileName = Replace(fileName, prefix, "")
                End If
                ListView1.Items.Add(fileName, ListView1.Items.Count)
                ' Any failure while building the thumbnail or the list entry is swallowed, so the
                ' frame is still disposed and printing still runs.
                ListView1.Items(ListView1.Items.Count - 1).Name = fullFileName
                ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
            Catch ex As Exception
            End Try
            CAM1_img.Dispose()
            UpdateSuffix()
            ' isCopy is a one-shot flag: it prints the file just saved, then clears itself.
            If isCopy = True Then
                printpath = fullFileName
                CopyToPrint(fullFileName)
                isCopy = False
            End If
        Else
            合并拍照(CAM1_img)
            CAM1_img.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fits bmp into a 100x75 transparent thumbnail, keeping the aspect ratio and centring it. bmp
    ''' is left untouched and the caller owns the result.
    ''' </summary>
    Private Function GenThumbnail(ByVal bmp As Bitmap) As Bitmap
        Dim thbmp As Bitmap
        Dim g As Graphics

        Dim originW As Integer = bmp.Width
        Dim originH As Integer = bmp.Height
        Dim scaleWidth As Integer = 100
        Dim scaleHeight As Integer = 75
        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0

        ' Only images under 100 px wide and also under 75 px high stay at their own size; all
        ' others are scaled.
        If originW < 100 And originH < 75 Then
            scaleWidth = originW
            scaleHeight = originH
        Else
            ' Images 4:3 or wider fill the width, narrower ones fill the height. For example,
            ' 1000x2000 gives height 75 and width 37.5, which rounds to 38, so offsetX = 31.
            If (originW / originH) >= 4 / 3 Then
                scaleWidth = 100
                scaleHeight = 100 * (originH / originW)
            Else
                scaleHeight = 75
                scaleWidth = 75 * (originW / originH)
            End If
        End If

        offsetY = (75 - scaleHeight) / 2
        offsetX = (100 - scaleWidth) / 2

        thbmp = New Bitmap(100, 75)
        g = Graphics.FromImage(thbmp)
        g.Clear(Color.Transparent)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim rect1 As Rectangle = New Rectangle(offsetX, offsetY, scaleWidth, scaleHeight)
        Dim rect2 As Rectangle = New Rectangle(0, 0, originW, originH)
        g.DrawImage(bmp, rect1, rect2, GraphicsUnit.Pixel)
        g.Dispose()
        Return thbmp
    End Function

    Private Sub Get_Set_Ctr()
        Dim parcurrentValue_tmp As Integer = 0
        Dim parautoFlag_tmp As Integer = 0
        Dim parmax_tmp As Integer = 0
        Dim parmin_tmp As Integer = 0
        Dim parstep_tmp As Integer = 0
        Dim parValueA_tmp, parValueB_tmp As Integer

        ' A stored brightness of 99 or less is kept if it lies in the device's reported range,
        ' replaced by the default otherwise, and sent to the device. A larger value is replaced by
        ' the default for display only, with no set call made.
        If Config.亮度值 <= 99 Then

            CAM_ProGetA(0, parmin_tmp, parmax_tmp, parstep_tmp, 亮度默认值, parcurrentValue_tmp, parautoFlag_tmp)
            ' Minimum and Maximum are set before Value so the new value falls inside the track
            ' bar's range.
            TrackBar亮度.Minimum = parmin_tmp
            TrackBar亮度.Maximum = parmax_tmp
            If Config.亮度值 < parmin_tmp Or Config.亮度值 > parmax_tmp Then
                Config.亮度值 = 亮度默认值
            End If
            CAM_ProSetA(0, Config.亮度值, 2)
            TrackBar亮度.Value = Config.亮度值
            Label亮度.Text = Config.亮度值
        Else
            parValueA_tmp = 0
            parValueB_tmp = 0
            CAM_ProGetA(0, parmin_tmp, parmax_tmp, parstep_tmp, 亮度默认值, parValueA_tmp, parValueB_tmp)
            TrackBar亮度.Minimum = parmin_tmp
            TrackBar亮度.Maximum = parmax_tmp
            Config.亮度值 = 亮度默认值
            TrackBar亮度.Value = Config.亮度值
            Label亮度.Text = Config.亮度值
        End If

        ' With auto exposure on, the default is only shown and nothing is sent to the device.
        If Config.是否自动曝光 = True Then
            parValueB_tmp = 0
            parValueA_tmp = 0
            CAM_CtlGetA(4, 曝光最小值, 曝光最大值, parstep_tmp, 曝光默认值, parValueB_tmp, parValueA_tmp)
            TrackBar曝光.Minimum = 曝光最小值
            TrackBar曝光.Maximum = 曝光最大值
            Config.曝光值 = 曝光默认值
            TrackBar曝光.Value = Config.曝光值
            Label曝光.Text = Config.曝光值
            CheckBox自动曝光.Checked = True

        Else
            ' For manual exposure, a stored value of 99 or less is checked against the device
            ' range and sent. A larger one becomes the minimum plus 2, or the default if that is
            ' out of range, and is then sent.
            If Config.曝光值 <= 99 Then

                parValueB_tmp = 0
                parValueA_tmp = 0
                CAM_CtlGetA(4, 曝光最小值, 曝光最大值, parstep_tmp, 曝光默认值, parValueB_tmp, parValueA_tmp)
                TrackBar曝光.Minimum = 曝光最小值
                TrackBar曝光.Maximum = 曝光最大值
                If Config.曝光值 < 曝光最小值 Or Config.曝光值 > 曝光最大值 Then
                    Config.曝光值 = 曝光默认值
                End If
                CAM_CtlSetA(4, Config.曝光值, 0)
                TrackBar曝光.Value = Config.曝光值
                Label曝光.Text = Config.曝光值

            Else
                parValueB_tmp = 0
                parValueA_tmp = 0
                CAM_CtlGetA(4, 曝光最小值, 曝光最大值, parstep_tmp, 曝光默认值, parValueB_tmp, parValueA_tmp)
                TrackBar曝光.Minimum = 曝光最小值
                TrackBar曝光.Maximum = 曝光最大值
                Config.曝光值 = 曝光最小值 + 2
                If Config.曝光值 < 曝光最小值 Or Config.曝光值 > 曝光最大值 Then
                    Config.曝光值 = 曝光默认值
                End If
                TrackBar曝光.Value = Config.曝光值
                CAM_CtlSetA(4, Config.曝光值, 0)
                Label曝光.Text = Config.曝光值
            End If
            CheckBox自动曝光.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' skRecogBarcodeImage fills a zeroed buffer, and the text runs up to the first zero byte. It
    ''' is decoded as GB2312 and cut before the last ":". For example, "ABC:1" becomes "ABC". If the
    ''' first byte is zero, or no zero appears in the first 1024 bytes, the result is "".
    ''' </summary>
    Public Function GetBarCode(ByVal imgptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer) As String

        Dim BarCodelen As Integer = 0, j As Integer
        Dim barptr() As Byte, barcodestring As String
        barcodestring = ""
        ReDim barptr(1024)
        For j = 0 To 1023

            barptr(j) = 0
        Next
        skRecogBarcodeImage(imgptr, ww, hh, barptr)
        For j = 0 To 1023

            If barptr(j) = 0 Then
                BarCodelen = j
                Exit For
            End If
        Next

        If BarCodelen > 0 Then


            Dim barbytes(BarCodelen - 1) As Byte

            For j = 0 To BarCodelen - 1

                barbytes(j) = barptr(j)
            Next
            barcodestring = Encoding.GetEncoding("gb2312").GetString(barbytes)
            barcodestring = barcodestring.Substring(0, barcodestring.LastIndexOf(":"))


        End If
        Return barcodestring
    End Function


    Private Function GetCamCount() As Integer
        Return CAM_GetDevCount()
    End Function

    Private Function GetCamFormat(ByVal id As Integer) As Integer
        Dim formatCount, formatSum, lastFormat, j As Integer
        Dim buf(1023) As Byte
        Dim formats(1023) As Integer

        ' formats is read as triples of format, width and height. Its 1024 entries hold at most 341
        ' of them.
        formatCount = CAM_EnumFormat(id, formats, buf)
        lastFormat = 0
        formatSum = 0

        ' Adds each format code that differs from the one before it, so neighbouring repeats count
        ' once. For example, codes 1, 1, 2 give 3, but 1, 2, 1 give 4.
        For j = 0 To formatCount * 3 - 1 Step 3
            If (formats(j) <> lastFormat) Then
                formatSum = formatSum + formats(j)
                lastFormat = formats(j)
            End If
        Next
        Return formatSum
    End Function

    ''' <summary>
    ''' Works in two passes: the first counts the entries matching format and sizes the array, the
    ''' second copies each match's height (the third value of its triple). No match gives an empty
    ''' array.
    ''' </summary>
    Private Function GetCamPixHeights(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim rvalue() As Integer

        Dim formatCount, filled, count, j As Integer
        Dim buf(1023) As Byte
        Dim formats(1023) As Integer
        formatCount = CAM_EnumFormat(id, formats, buf)
        count = 0
        filled = 0
        For j = 0 To formatCount * 3 - 1 Step 3
            If formats(j) = format Then
                count = count + 1
            End If
        Next
        ReDim rvalue(0 To count - 1)
        filled = 0
        For j = 0 To formatCount * 3 - 1 Step 3
            If formats(j) = format Then
                rvalue(filled) = formats(j + 2)
                filled = filled + 1
            End If
        Next

        Return rvalue
    End Function

    ''' <summary>
    ''' Mirrors GetCamPixHeights but takes the second value of each triple. Both walk the list in
    ''' the same order, so widths(i) pairs with heights(i).
    ''' </summary>
    Private Function GetCamPixWidths(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim rvalue() As Integer
        Dim formatCount, filled, count, j As Integer
        Dim buf(1023) As Byte
        Dim formats(1023) As Integer

        formatCount = CAM_EnumFormat(id, formats, buf)
        count = 0
        filled = 0
        For j = 0 To formatCount * 3 - 1 Step 3
            If formats(j) = format Then
                count = count + 1
            End If
        Next
        ReDim rvalue(0 To count - 1)
        filled = 0
        For j = 0 To formatCount * 3 - 1 Step 3
            If formats(j) = format Then
                rvalue(filled) = formats(j + 1)
                filled = filled + 1
            End If
        Next
        Return rvalue
    End Function

    ''' <summary>
    ''' Returns the last encoder reporting image/tiff, or Nothing if there is none.
    ''' </summary>
    Public Function GetTiffCodec() As ImageCodecInfo

        Dim codecs() As ImageCodecInfo
        codecs = ImageCodecInfo.GetImageEncoders()
        Dim codec As ImageCodecInfo
        Dim ImageCodec As ImageCodecInfo = Nothing
        For Each codec In codecs
            If codec.MimeType = "image/tiff" Then
                ImageCodec = codec
            End If
        Next

        Return ImageCodec

    End Function

End Class
