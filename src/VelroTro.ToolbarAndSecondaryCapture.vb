' Handles the scanning form's toolbar, file-list menu and slider events, and captures from a
' second camera. The full-screen and exit handlers share the saved ScanForm bounds, and zoom, fit,
' actual-size and rotate act only while isOpenMainCam is set. ListView1 item Names hold full file
' paths, which the print, open, copy and capture code all use. A second-camera frame enters 副头处理:
' each frame is drawn into Panel10, kept in secIMG/secBuf when a capture flag is set, and handed
' to a new thread through isGetSecBmp. 副头拍照 then converts that image, builds a file name, saves it
' by file type and adds a thumbnail and list item.
Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enters full screen by hiding the side controls, stretching the borderless form and Panel11
    ''' over the primary screen, and docking the Panel8 toolbar at the bottom centre; Timer1 runs
    ''' only while full screen.
    ''' </summary>
    Private Sub ToolStripButton全屏_Click(sender As Object, e As EventArgs) Handles ToolStripButton全屏.Click
        Panel6.Visible = False
        TabControl1.Visible = False
        ListView1.Visible = False
        ' The windowed bounds are saved before any resize so that the exit handler can put them
        ' back.
        ScanFormTop = Me.Top
        ScanFormLeft = Me.Left
        ScanFormWidth = Me.Width
        ScanFormHeight = Me.Height
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Me.WindowState = FormWindowState.Normal
        Me.Top = 0
        Me.Left = 0
        Panel11.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Panel11.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Panel11.Top = 0
        Panel11.Left = 0
        Panel8.Top = Panel11.Height - Panel8.Height
        ' Centres the toolbar horizontally; for example, Panel11 width 1920 and Panel8 width 400
        ' give Left = 760.
        Panel8.Left = System.Math.Round((Panel11.Width - Panel8.Width) / 2)
        Panel8.BringToFront()
        Timer1.Enabled = True
        If isOpenMainCam = True Then SuitableSize()
    End Sub

    Private Sub ToolStripButton实际像素_Click(sender As Object, e As EventArgs) Handles ToolStripButton实际像素.Click
        ' Besides an open camera, JoinInMainCam must be 0; the rotate buttons below do not check
        ' it.
        If isOpenMainCam = True And JoinInMainCam = 0 Then RealitySize()
    End Sub

    Private Sub ToolStripButton适合大小_Click(sender As Object, e As EventArgs) Handles ToolStripButton适合大小.Click
        If isOpenMainCam = True And JoinInMainCam = 0 Then SuitableSize()
    End Sub

    ''' <summary>
    ''' Both of these buttons call ZoomIn, which lowers 放大倍数 by one step.
    ''' </summary>
    Private Sub ToolStripButton缩小_Click(sender As Object, e As EventArgs) Handles ToolStripButton缩小.Click
        If isOpenMainCam = True And JoinInMainCam = 0 Then ZoomIn()
    End Sub

    Private Sub ToolStripButton缩小1_Click(sender As Object, e As EventArgs) Handles ToolStripButton缩小1.Click
        If isOpenMainCam = True And JoinInMainCam = 0 Then ZoomIn()
    End Sub

    ''' <summary>
    ''' Undoes full screen: restores the saved bounds and border, then returns Panel11 to its docked
    ''' spot at (175, 5).
    ''' </summary>
    Private Sub ToolStripButton退出全屏_Click(sender As Object, e As EventArgs) Handles ToolStripButton退出全屏.Click
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.Top = ScanFormTop
        Me.Left = ScanFormLeft
        Me.Width = ScanFormWidth
        Me.Height = ScanFormHeight
        Panel6.Visible = True
        TabControl1.Visible = True
        ListView1.Visible = True
        Panel8.SendToBack()
        Panel11.Top = 5
        Panel11.Left = 175
        ' Panel6 is made visible first, and Panel11 fills the space down to its top, so with Top =
        ' 5 the height is Panel6.Top - 5.
        Panel11.Height = Panel6.Top - Panel11.Top
        Panel11.Width = GroupBox15.Width
        If isOpenMainCam = True Then SuitableSize()
        Timer1.Enabled = False
    End Sub

    Private Sub ToolStripButton右旋_Click(sender As Object, e As EventArgs) Handles ToolStripButton右旋.Click
        If isOpenMainCam = True Then RotateRight()
    End Sub

    Private Sub ToolStripButton右旋1_Click(sender As Object, e As EventArgs) Handles ToolStripButton右旋1.Click
        If isOpenMainCam = True Then RotateRight()
    End Sub

    Private Sub ToolStripButton左旋_Click(sender As Object, e As EventArgs) Handles ToolStripButton左旋.Click
        If isOpenMainCam = True Then RotateLeft()
    End Sub

    Private Sub ToolStripButton左旋1_Click(sender As Object, e As EventArgs) Handles ToolStripButton左旋1.Click
        If isOpenMainCam = True Then RotateLeft()
    End Sub

    ''' <summary>
    ''' Any PDF in the selection aborts the whole print; otherwise DocumentName is left holding the
    ''' full path of the last selected item.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim item As ListViewItem
        For Each item In ListView1.SelectedItems
            PrintDocument1.DocumentName = item.Name
            ' The check is the last three characters of the shown text, lowered, so "a.PDF" is
            ' caught too.
            If Strings.Right(item.Text, 3).ToLower = "pdf" Then MsgBox("暂不支持PDF文件打印") : Exit Sub
        Next item
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        For Each item In ListView1.SelectedItems
            If Strings.Right(item.Text, 3).ToLower = "pdf" Then MsgBox("暂不支持PDF文件打印预览") : Exit Sub
        Next
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1    '//设置预览时缩放的百分比
        PrintPreviewDialog1.WindowState = FormWindowState.Normal
        ' Mono's preview prints through a controller with a status dialog that it finds on the
        ' document (a print dialog leaves one there) and leaves its own there: it finds none, and
        ' printing gets back the one the document had.
        Dim printController As Printing.PrintController = PrintDocument1.PrintController
        PrintDocument1.PrintController = Nothing
        Dim result As DialogResult = PrintPreviewDialog1.ShowDialog
        ' The saved controller is put back whether the preview was accepted or cancelled.
        PrintDocument1.PrintController = printController
        If result = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If
    End Sub

    ''' <summary>
    ''' With an empty list intCount is -1, so the loop does not run.
    ''' </summary>
    Private Sub ToolStripMenuItem全选_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem全选.Click
        Dim i As Integer
        Dim intCount As Integer = 0
        intCount = ListView1.Items.Count - 1
        For i = 0 To intCount
            ListView1.Items(i).Selected = True
        Next i
    End Sub

    ''' <summary>
    ''' Runs only with the camera open; otherwise the slider moves but neither the camera nor Config
    ''' changes.
    ''' </summary>
    Private Sub TrackBar亮度_Scroll(sender As Object, e As EventArgs) Handles TrackBar亮度.Scroll
        If isOpenMainCam = True Then
            ' The value goes to the camera first and is then kept in Config and on the label.
            CAM_ProSetA(0, TrackBar亮度.Value, 0)
            Label亮度.Text = TrackBar亮度.Value
            Config.亮度值 = TrackBar亮度.Value
            Panel2.Focus()      '焦点切换到panel。避免摄像头预览中按空格键反复拍照
        End If
    End Sub

    Private Sub TrackBar曝光_Scroll(sender As Object, e As EventArgs) Handles TrackBar曝光.Scroll
        If isOpenMainCam = True Then
            CAM_CtlSetA(4, TrackBar曝光.Value, 0)
            Label曝光.Text = TrackBar曝光.Value
            Config.曝光值 = TrackBar曝光.Value
            Panel2.Focus()      '焦点切换到panel。避免摄像头预览中按空格键反复拍照
        End If
    End Sub

    Private Sub TrackBar图像质量_Scroll(sender As Object, e As EventArgs) Handles TrackBar图像质量.Scroll
        ' Kept as a percentage; 导出PDF函数 passes it as the JPEG Encoder.Quality when it writes its
        ' temporary image.
        Config.图像质量 = TrackBar图像质量.Value
        Label图像质量.Text = TrackBar图像质量.Value & "%"
    End Sub

    ''' <summary>
    ''' Advances the numeric suffix only in naming mode 1: the stored suffix is parsed, incremented,
    ''' stored, and then replaced by GetSuffix's string.
    ''' </summary>
    Sub UpdateSuffix()
        If Config.命名方式 = 1 Then
            ' Val reads the leading number, so "0007" gives 7 and the counter becomes 8; text with
            ' no leading digits gives 0, so the counter becomes 1.
            Dim SuffixInt As Integer = Val(Config.命名后缀)
            SuffixInt += 1
            Config.命名后缀 = SuffixInt
            Dim SuffixStr As String = GetSuffix()
            Config.命名后缀 = SuffixStr
            TextBox后缀.Text = Config.命名后缀
        End If
    End Sub

    ''' <summary>
    ''' Returns True without writing anything; the registry write is in WriteRegistry2.
    ''' </summary>
    Function WriteRegistry() As Boolean
        Return True
    End Function

    Function WriteRegistry2() As Boolean
        With My.Computer.Registry.CurrentUser
            Dim mk As Microsoft.Win32.RegistryKey
            ' Opened writable so that SetValue is allowed; the key must already exist under the
            ' current user hive.
            mk = .OpenSubKey("ljbpathconfig", True)
            mk.SetValue("savepath", TextBox文件目录.Text)  '在软件拥有单独的目录,无需再分子目录
        End With
        Return True
    End Function

    ''' <summary>
    ''' Lowers the zoom by 1 percent down to a floor of 5, shows the new percentage, and recomputes
    ''' the image start offset.
    ''' </summary>
    Private Sub ZoomIn()
        Dim myheight As Integer = 0
        Dim mywidth As Integer = 0
        ' At rotation counts 1 and 3 the picture is turned sideways, so width and height swap
        ' before scaling.
        If RoateCount = 0 Or RoateCount = 2 Then
            mywidth = ImgWidth
            myheight = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            mywidth = ImgHeight
            myheight = ImgWidth
        End If

        放大倍数 -= 1
        ' For example, 放大倍数 5 stays at 5, and 40 becomes 39.
        If 放大倍数 < 5 Then 放大倍数 = 5
        Dim w As Integer = Math.Round(mywidth * 放大倍数 / 100)
        Dim h As Integer = Math.Round(myheight * 放大倍数 / 100)
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
        ' Both branches start from half the difference between scaled size and panel size, which
        ' is negative when the image is smaller; for example, 1600x1200 at 39% gives 624x468, and
        ' in an 800x600 panel that is X = -88, Y = -66.
        If w < Panel11.Width And h < Panel11.Height Then
            图片起始X = Math.Round((w - Panel11.Width) / 2)
            图片起始Y = Math.Round((h - Panel11.Height) / 2)
        Else
            图片起始X = Math.Round((w - Panel11.Width) / 2)
            图片起始Y = Math.Round((h - Panel11.Height) / 2)
            ' When the scaled image overflows an axis, that offset is converted back to source
            ' pixels; for example, w = 1000 at 50% in an 800-wide panel gives (1000 - 800) / 2 =
            ' 100, then 100 * 100 / 50 = 200.
            If w >= Panel11.Width Then
                图片起始X = Math.Round((图片起始X * 100) / 放大倍数)
            End If
            If h >= Panel11.Height Then
                图片起始Y = Math.Round((图片起始Y * 100) / 放大倍数)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as ZoomIn, but the step is +2 percent and the ceiling is 400.
    ''' </summary>
    Private Sub ZoomOut()
        '放大显示
        Dim myheight As Integer = 0
        Dim mywidth As Integer = 0
        If RoateCount = 0 Or RoateCount = 2 Then
            mywidth = ImgWidth
            myheight = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            mywidth = ImgHeight
            myheight = ImgWidth
        End If

        放大倍数 += 2
        ' For example, 399 + 2 = 401 is clamped to 400.
        If 放大倍数 > 400 Then 放大倍数 = 400
        Dim w As Integer = Math.Round(mywidth * 放大倍数 / 100)
        Dim h As Integer = Math.Round(myheight * 放大倍数 / 100)
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
        If w < Panel11.Width And h < Panel11.Height Then
            图片起始X = Math.Round((w - Panel11.Width) / 2)
            图片起始Y = Math.Round((h - Panel11.Height) / 2)
        Else
            图片起始X = Math.Round((w - Panel11.Width) / 2)
            图片起始Y = Math.Round((h - Panel11.Height) / 2)
            If w >= Panel11.Width Then
                图片起始X = Math.Round((图片起始X * 100) / 放大倍数)
            End If
            If h >= Panel11.Height Then
                图片起始Y = Math.Round((图片起始Y * 100) / 放大倍数)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens each selected file by its full path through ShellExecute; this is refused while
    ''' multi-page PDF mode is on.
    ''' </summary>
    Private Sub 打开ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 打开ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        If CheckBox多页PDF.Checked = True Then MsgBox("当前为多页PDF状态，如需预览请先停止多页PDF!") : Exit Sub
        For Each item As ListViewItem In ListView1.SelectedItems
            ShellExecute(0, vbNullString, item.Name, vbNullString, vbNullString, 3)
        Next item
    End Sub

    ''' <summary>
    ''' On success the camera is flagged open for the rest of the form and the view is fitted with
    ''' SuitableSize.
    ''' </summary>
    Sub 打开主摄像头(sender As Object, e As EventArgs)
        Try
            ' OpenCamera returns 0 on success; any other result leaves isOpenMainCam unchanged,
            ' and an exception is shown.
            If OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height) <> 0 Then
                ' A failed open clears both change flags.
                isChangeMainCam = False
                isChangePix = False
                Exit Sub
            Else
                isOpenMainCam = True
                FilePropertie.isOpen = True
                SuitableSize()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes a one-page PDF: the bitmap is JPEG-encoded to a temporary file at the configured
    ''' quality and DPI, that file becomes the only page between pdf_start and pdf_end, and then it
    ''' is deleted.
    ''' </summary>
    Private Sub 导出PDF函数(ByVal savePdfPath As String, ByVal xbm As Bitmap)
        Dim tempPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\tempxx.jpg"
        Dim myEncoderParameter As New EncoderParameters()
        myEncoderParameter.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
        Dim myImageCodecInfo As ImageCodecInfo = Nothing
        ' The last encoder whose MIME type is image/jpeg wins; if none matches, myImageCodecInfo
        ' stays Nothing.
        Dim ImageCodecInfo() As ImageCodecInfo = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For Each t As ImageCodecInfo In ImageCodecInfo
            If t.MimeType = "image/jpeg" Then
                myImageCodecInfo = t
            End If
        Next
        xbm.SetResolution(Config.XDPI, Config.YDPI)
        xbm.Save(tempPath, myImageCodecInfo, myEncoderParameter)

        ' The pdf_ functions take paths as GB2312-encoded byte arrays rather than .NET strings.
        Dim SavePath As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(savePdfPath)
        pdf_start(SavePath)

        Dim ImgPath As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(tempPath)
        pdf_addPage(ImgPath)

        ' pdf_end must run before the temporary file is deleted, since pdf_addPage was only given
        ' its path.
        pdf_end()
        File.Delete(tempPath)
    End Sub

    ''' <summary>
    ''' Joins the listed images into one timestamped PDF in the save folder: JPG paths are added as
    ''' they are, other files are re-encoded to a temporary JPEG first, and paths that don't exist
    ''' are skipped.
    ''' </summary>
    Private Sub 导出多页PDF函数(ByVal listPaths As System.Collections.Generic.List(Of String))
        Dim savePdfPath As String = TextBox文件目录.Text & "\"  '保存路径
        ' The name is 14 digits of local time down to the second, plus .pdf.
        savePdfPath &= Format(Now(), "yyyyMMddHHmmss") & ".pdf"
        Dim SavePath As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(savePdfPath)
        pdf_start(SavePath)
        For i = 0 To listPaths.Count - 1
            If File.Exists(listPaths.Item(i)) = True Then
                ' The extension test is case-sensitive, so "a.JPG" takes the re-encoding path.
                If Strings.Right(listPaths(i), 3) <> "jpg" Then
                    Dim tempPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\tempxx.jpg"

                    Dim PDFfileStream As New FileStream(listPaths(i), FileMode.Open, FileAccess.Read)
                    ' GDI+ reads the picture from the stream while it draws, so the stream stays
                    ' open until the picture is disposed.
                    Dim PDFPhoto As Bitmap = Bitmap.FromStream(PDFfileStream, False)

                    Dim xbm As Bitmap
                    ' Drawing into a new Bitmap gives a 32-bit ARGB copy at the same pixel size,
                    ' which is then saved as JPEG.
                    xbm = New System.Drawing.Bitmap(PDFPhoto.Width, PDFPhoto.Height)
                    Using g As Graphics = Graphics.FromImage(xbm)
                        g.DrawImage(PDFPhoto, 0, 0, PDFPhoto.Width, PDFPhoto.Height)
                        Dim myEncoderParameter As New EncoderParameters()
                        myEncoderParameter.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
                        Dim myImageCodecInfo As ImageCodecInfo = Nothing
                        Dim ImageCodecInfo() As ImageCodecInfo = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                        For Each t As ImageCodecInfo In ImageCodecInfo
                            If t.MimeType = "image/jpeg" Then
                                myImageCodecInfo = t
                            End If
                        Next
                        xbm.SetResolution(Config.XDPI, Config.YDPI)
                        xbm.Save(tempPath, myImageCodecInfo, myEncoderParameter)
                    End Using
                    Dim ImgPath As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(tempPath)
                    pdf_addPage(ImgPath)
                    ' Every page uses the same temporary path, so each page has to be added and
                    ' deleted before the next one overwrites it.
                    File.Delete(tempPath)
                    xbm.Dispose()
                    PDFPhoto.Dispose()
                    PDFfileStream.Flush()
                    PDFfileStream.Close()

                Else
                    Dim ImgPath As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(listPaths(i))
                    pdf_addPage(ImgPath)
                End If
            End If
        Next
        pdf_end()
        ' Encryption runs on the finished file, after pdf_end.
        PdfEncrypt(savePdfPath)
        '判定是否删除素材
        If CheckBox保留素材.Checked = False Then
            ' Deletes every listed path, including ones skipped above because they were missing;
            ' File.Delete does not throw for a missing file.
            For i = 0 To listPaths.Count - 1
                File.Delete(listPaths(i))
            Next
        End If
        If CheckBox保留素材.Checked = False Then 删除ToolStripMenuItem_Click(Nothing, Nothing)
        MsgBox("合并完成！文件位置：" & savePdfPath)
    End Sub

    ''' <summary>
    ''' Puts the selected files' full paths on the clipboard as a file list that can be pasted
    ''' elsewhere.
    ''' </summary>
    Private Sub 复制ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 复制ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Clipboard.SetDataObject(DBNull.Value)
        Dim ValueArr As String() = 选中文件().ToArray()
        ' FileNameW carries a Unicode path and FileDrop every path, so the files can be pasted in
        ' Explorer; True keeps them on the clipboard after the program exits.
        Dim data As New DataObject("FileNameW", ValueArr)
        data.SetData(DataFormats.FileDrop, ValueArr)
        Clipboard.SetDataObject(data, True)
    End Sub

    ''' <summary>
    ''' Handles one second-camera frame; goflag2 is False while this runs and is set True on every
    ''' exit path.
    ''' </summary>
    Private Sub 副头处理(ByVal imgptr As IntPtr, ByVal size As Integer)
        goflag2 = False
        If Timer3切换.Enabled = True Then goflag2 = True : Exit Sub
        ' Frames are dropped while Timer3切换 is running or when there is no buffer.
        If imgptr = Nothing Then goflag2 = True : Exit Sub

        ' This Bitmap reads the camera buffer in place, with rows packed at three bytes per pixel,
        ' so it is only valid during this call and is disposed at the end.
        Dim ImgSrc As Bitmap = New Bitmap(mySecCam.width, mySecCam.height, mySecCam.width * 3, Imaging.PixelFormat.Format24bppRgb, imgptr)

        If isJoinTakePhoto = True Then
            getbuf(secBuf, imgptr, mySecCam.width, mySecCam.height)
            ' Colour format 1 makes secBuf 8-bit gray; format 2 also thresholds it to black and
            ' white at the otsu value; any other format keeps colour.
            If ComboBox颜色格式.SelectedIndex = 1 Then
                toGray8Bit(secBuf, mySecCam.width, mySecCam.height)
                ' The indexed bitmap uses one byte per pixel, so its stride is the width, and it
                ' reads from getptr(secBuf) rather than from a copy.
                secIMG = New Bitmap(mySecCam.width, mySecCam.height, mySecCam.width, Imaging.PixelFormat.Format8bppIndexed, getptr(secBuf))
                secIMG.Palette = GetPalette() '#对bitmap去调色板
            ElseIf ComboBox颜色格式.SelectedIndex = 2 Then
                toGray8Bit(secBuf, mySecCam.width, mySecCam.height)
                Dim threshold As Integer = otsu(secBuf, mySecCam.width, mySecCam.height, 0, 0, mySecCam.width, mySecCam.height)
                toBlackWhite8Bit(secBuf, mySecCam.width, mySecCam.height, threshold)
                secIMG = New Bitmap(mySecCam.width, mySecCam.height, mySecCam.width, Imaging.PixelFormat.Format8bppIndexed, getptr(secBuf))
                secIMG.Palette = GetPalette() '#对bitmap去调色板
            Else
                ' The frame is copied by drawing it, because ImgSrc points at the camera buffer
                ' and is disposed below.
                secIMG = New System.Drawing.Bitmap(ImgSrc.Width, ImgSrc.Height)     '克隆一个
                Dim g = System.Drawing.Graphics.FromImage(secIMG)
                g.DrawImage(ImgSrc, 0, 0)
                g.Dispose()
            End If

            isJoinTakePhoto = False
        End If


        ' The flag is cleared before the thread starts, so a later frame cannot start a second
        ' capture from the same request.
        If isGetSecBmp = True Then
            secIMG = New Bitmap(ImgSrc.Width, ImgSrc.Height)     '克隆一个
            Dim g = System.Drawing.Graphics.FromImage(secIMG)
            g.DrawImage(ImgSrc, 0, 0)
            g.Dispose()
            isGetSecBmp = False
            getbuf(secBuf, imgptr, mySecCam.width, mySecCam.height)
            Dim takePhotoThread As New System.Threading.Thread(AddressOf SecCamTakePhoto)
            takePhotoThread.Start()
        End If
        If Not ImgSrc Is Nothing Then
            ' CreateGraphics paints straight onto the panel, stretched to its size, and nothing is
            ' kept; the next frame or repaint replaces it.
            Using g As Graphics = Panel10.CreateGraphics
                g.DrawImage(ImgSrc, 0, 0, Panel10.Width, Panel10.Height)
            End Using
            ImgSrc.Dispose()
            ImgSrc = Nothing

        End If
        goflag2 = True
    End Sub

    ''' <summary>
    ''' Saves a second-camera shot. It starts from secIMG, rebuilds gray or black-and-white images
    ''' from secBuf, applies the watermark, then names, saves and lists the file.
    ''' </summary>
    Private Sub 副头拍照()
        Dim secBmp As Bitmap = secIMG
        ' For formats 1 and 2 a clone of the indexed wrapper is kept and the wrapper itself is
        ' disposed.
        If ComboBox颜色格式.SelectedIndex = 1 Then
            toGray8Bit(secBuf, mySecCam.width, mySecCam.height)
            Dim mapbmp As New Bitmap(mySecCam.width, mySecCam.height, mySecCam.width, Imaging.PixelFormat.Format8bppIndexed, getptr(secBuf))
            mapbmp.Palette = GetPalette() '#对bitmap去调色板
            secBmp = mapbmp.Clone
            mapbmp.Dispose()
        ElseIf ComboBox颜色格式.SelectedIndex = 2 Then
            toGray8Bit(secBuf, mySecCam.width, mySecCam.height)
            Dim threshold As Integer = otsu(secBuf, mySecCam.width, mySecCam.height, 0, 0, mySecCam.width, mySecCam.height)
            toBlackWhite8Bit(secBuf, mySecCam.width, mySecCam.height, threshold)
            Dim mapbmp As New Bitmap(mySecCam.width, mySecCam.height, mySecCam.width, Imaging.PixelFormat.Format8bppIndexed, getptr(secBuf))
            mapbmp.Palette = GetPalette() '#对bitmap去调色板
            secBmp = mapbmp.Clone
            mapbmp.Dispose()
        End If


        '加水印
        If myMainCam.isWaterMark = True Then secBmp = ConfigWaterMark(secBmp)

        '开始处理文件名
        Dim Suffix As String = GetSuffix()
        ' Naming mode 1 is rule_suffix, or just the suffix when the rule is empty; for example,
        ' rule A and suffix 12 give "A_12".
        Dim filename As String = ""
        Dim fullFileName As String = ""
        If Config.命名方式 = 1 Then
            If Config.命名规则 <> "" Then
                filename = Config.命名规则 & "_" & Suffix
            Else
                filename = Suffix
            End If
        ElseIf Config.命名方式 = 2 Then
            filename = Format(Now(), "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 3 Then     '时间
            filename = Format(Now(), "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 4 Then     '条码
            ' The name dialog is skipped while WiseShoot or TimingShot is visible, and an empty
            ' answer falls back to the timestamp.
            If WiseShoot.Visible = False And TimingShot.Visible = False Then
                InputFileName.ShowDialog()
            End If
            filename = InputFileName.FileNameStr
            If filename = "" Then
                filename = Format(Now(), "yyyyMMddHHmmss")
            End If
        ElseIf Config.命名方式 = 5 Then
            ' Mode 5 puts the file in a per-day subfolder under the save folder, creating it if it
            ' is missing.
            Dim dateFolder As String = TextBox文件目录.Text & "\" & 当前日期
            If Dir(dateFolder, FileAttribute.Directory) = "" Then MkDir(dateFolder)
            filename = 当前日期 & "\" & Format(Now(), "yyyyMMddHHmmss")
        End If
        ' Any other mode leaves filename empty here before it goes to 不重复名称.
        filename = 不重复名称(filename)
        ' This 140 DPI applies to the copy given to multiPDFpPro; each save below sets the
        ' configured DPI again.
        If secBmp Is Nothing = False Then secBmp.SetResolution(140, 140)
        multiPDFpPro(filename, secBmp)      '处理手动多页PDF


        '判定是否手动合并模式
        If CheckBox保留素材.Checked = False And multiPDFCombine = True Then secBmp.Dispose() : CAM1_img.Dispose() : Exit Sub

        '开始判定文件类型
        If ComboBox文件类型.SelectedIndex = 1 Then
            ' File type index 0 is BMP, 1 JPG, 2 TIF, 3 PDF (through 导出PDF函数 plus encryption), 4
            ' PNG and 5 GIF; the JPG here is saved at GDI+'s default quality, not Config.图像质量.
            filename &= ".jpg"
            fullFileName = TextBox文件目录.Text & "\" & filename
            secBmp.SetResolution(Config.XDPI, Config.YDPI)
            secBmp.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        ElseIf ComboBox文件类型.SelectedIndex = 0 Then
            filename &= ".bmp"
            fullFileName = TextBox文件目录.Text & "\" & filename
            secBmp.SetResolution(Config.XDPI, Config.YDPI)
            secBmp.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Bmp)
        ElseIf ComboBox文件类型.SelectedIndex = 2 Then
            filename &= ".tif"
            fullFileName = TextBox文件目录.Text & "\" & filename
            secBmp.SetResolution(Config.XDPI, Config.YDPI)
            secBmp.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Tiff)
        ElseIf ComboBox文件类型.SelectedIndex = 3 Then
            filename &= ".pdf"
            fullFileName = TextBox文件目录.Text & "\" & filename
            导出PDF函数(fullFileName, secBmp)
            PdfEncrypt(fullFileName)
        ElseIf ComboBox文件类型.SelectedIndex = 4 Then
            filename &= ".png"
            fullFileName = TextBox文件目录.Text & "\" & filename
            secBmp.SetResolution(Config.XDPI, Config.YDPI)
            secBmp.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Png)
        ElseIf ComboBox文件类型.SelectedIndex = 5 Then
            filename &= ".gif"
            fullFileName = TextBox文件目录.Text & "\" & filename
            secBmp.SetResolution(Config.XDPI, Config.YDPI)
            secBmp.Save(fullFileName, System.Drawing.Imaging.ImageFormat.Gif)
        End If


        ' Any failure while listing is ignored, and then UpdateSuffix does not run, so the suffix
        ' does not advance.
        Try
            Dim b As Bitmap = GenThumbnail(secBmp)
            ImageList1.Images.Add(b)
            ' In date-folder mode the shown text drops the folder part, while Name keeps the full
            ' path.
            If Config.命名方式 = 5 Then filename = Replace(filename, 当前日期 & "\", "")
            ' The image index is the item count before the add, so it points at the thumbnail just
            ' added only while ImageList1 and ListView1 grow together.
            ListView1.Items.Add(filename, ListView1.Items.Count)
            ListView1.Items(ListView1.Items.Count - 1).Name = fullFileName
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()  '滚动滑块到底部
            UpdateSuffix()
        Catch ex As Exception
        End Try
        ' The saved image is disposed here whether or not listing succeeded.
        secBmp.Dispose()


    End Sub

    '第二摄像头显示图像
    Public Sub 副头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        副头处理(secFramePtr, 0)
    End Sub

End Class
