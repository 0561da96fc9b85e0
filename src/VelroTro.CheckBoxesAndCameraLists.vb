' Check box handlers and camera set-up routines for a capture form share state through fields such
' as mergeCount, mergeDire, JoinInMainCam, the Config settings and the isOpenMainCam/isOpenSecCam
' flags. Paired boxes behave like radio buttons: each handler sets its partner, which raises the
' partner's CheckedChanged only when its state actually flips, so the cascade stops after one hop.
' CheckPix_OpenMainCam and CheckAndOpenSecCam enumerate devices, map a camera's supported-mode
' value to a format index, fill the resolution lists and then open the device if the PID check
' passes. While a combo box is being filled, iscomboboxchang2 or isComboboxchange1 is held False
' and is set back to True only after an open attempt.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports System.Drawing.Drawing2D

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the secondary camera list, picks a device, format and resolution, then opens it. Each
    ''' name is decoded as GB2312 up to the first zero byte, so a name must be zero-terminated
    ''' within the 2049-byte buffer, because otherwise IndexOf returns -1 and GetString throws. With
    ''' two or more cameras, the secondary gets index 0 unless the main camera is 0, in which case
    ''' it gets index 1. If the PID check refuses the device, nothing is opened and iscomboboxchang2
    ''' stays False.
    ''' </summary>
    Sub CheckAndOpenSecCam()
        ComboBox副摄像头.Items.Clear()
        Dim sCameraCount, formatIndex, lastCamera, camIndex As Integer
        Dim buf(2048) As Byte
        Dim myName As String
        sCameraCount = CAMAPI_CameraCount()
        If sCameraCount <= 0 Then
            CheckBox打开副摄像头.Enabled = False
            Exit Sub
        End If
        CheckBox打开副摄像头.Enabled = True
        lastCamera = sCameraCount - 1
        For camIndex = 0 To lastCamera Step 1
            CAMAPI_CameraName(camIndex, buf, 2048)
            myName = System.Text.Encoding.GetEncoding("gb2312").GetString(buf, 0, Array.IndexOf(buf, CByte(0)))
            ComboBox副摄像头.Items.Add(myName)
        Next
        iscomboboxchang2 = False
        If sCameraCount > 1 Then
            If myMainCam.id <> 0 Then
                ComboBox副摄像头.SelectedIndex = 0
                mySecCam.id = ComboBox副摄像头.SelectedIndex
            Else
                ComboBox副摄像头.SelectedIndex = 1
                mySecCam.id = ComboBox副摄像头.SelectedIndex
            End If
        ElseIf sCameraCount = 1 Then
            ComboBox副摄像头.SelectedIndex = 0
            mySecCam.id = ComboBox副摄像头.SelectedIndex
        End If
        If mySecCam.id < 0 Then
            mySecCam.id = 0
            ComboBox副摄像头.SelectedIndex = 0
        End If
        mySecCam.supportMode = GetCamFormat(mySecCam.id)
        formatIndex = 1
        ' The format index is the lowest bit set in supportMode: 1, 3, 5 and 7 give format 1 with
        ' videoMode 1; 2 and 6 give format 2; 4 gives format 4, both with videoMode 0. Any other
        ' value leaves formatIndex at 1 and videoMode unchanged.
        Select Case mySecCam.supportMode
            Case 1
                mySecCam.videoMode = 1
                formatIndex = 1
            Case 2
                mySecCam.videoMode = 0
                formatIndex = 2
            Case 3
                mySecCam.videoMode = 1
                formatIndex = 1
            Case 4
                mySecCam.videoMode = 0
                formatIndex = 4
            Case 5
                mySecCam.videoMode = 1
                formatIndex = 1
            Case 6
                mySecCam.videoMode = 0
                formatIndex = 2
            Case 7
                mySecCam.videoMode = 1
                formatIndex = 1
        End Select
        sImgWidth = GetCamPixWidths(mySecCam.id, formatIndex)
        sImgHeight = GetCamPixHeights(mySecCam.id, formatIndex)
        If sImgWidth Is Nothing Then Exit Sub
        Dim count As Integer
        Dim index As Integer
        ComboBox副头分辨率.Items.Clear()
        count = sImgWidth.Length - 1
        For index = 0 To count Step 1
            ComboBox副头分辨率.Items.Add(sImgWidth(index) & "*" & sImgHeight(index))
        Next
        '获取分辨率合适的index  
        Dim subIndexNum As Integer = 0
        count = sImgWidth.Length - 1
        For index = 0 To count Step 1
            If sImgWidth(index) * sImgHeight(index) <= 307200 Then '640*480
                subIndexNum = index
                Exit For
            End If
        Next
        mySecCam.width = sImgWidth(subIndexNum)
        mySecCam.height = sImgHeight(subIndexNum)
        ComboBox副头分辨率.SelectedIndex = subIndexNum
        Dim PIDbool As Boolean = 判断PID是否通过(mySecCam.id)
        If PIDbool = True Then
            Try
                ' A nonzero return means the open failed. Unchecking the box then runs that box's
                ' unchecked branch, which clears both combo lists and hides Panel10, while
                ' isOpenSecCam stays False. Exceptions thrown during the open are swallowed.
                If OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height) <> 0 Then
                    iscomboboxchang2 = True
                    CheckBox打开副摄像头.Checked = False
                    MsgBox("打开副头失败!")
                    Exit Sub
                End If
                isOpenSecCam = True
            Catch ex As Exception
            End Try
            iscomboboxchang2 = True
        End If
    End Sub


    Private Sub CheckBoxDelBackCol_CheckedChanged(sender As System.Object, e As System.EventArgs)

    End Sub


    Private Sub CheckBoxDir_CheckedChanged(sender As System.Object, e As System.EventArgs)


    End Sub


    ''' <summary>
    ''' Forms a two-way exclusive pair with CheckBoxTwo. For example, unchecking Four sets
    ''' mergeCount to 2 and checks Two, whose handler sets mergeCount to 2 again and clears Four,
    ''' which is already clear, so no further event fires.
    ''' </summary>
    Private Sub CheckBoxFour_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxFour.CheckedChanged
        If Me.CheckBoxFour.Checked = False Then
            mergeCount = 2
            Me.CheckBoxTwo.Checked = True
        Else
            mergeCount = 4
            Me.CheckBoxTwo.Checked = False
        End If
    End Sub
    Private Sub CheckBoxPDF加密_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxPDF加密.CheckedChanged
        If Me.CheckBoxPDF加密.Checked = False Then
            Config.PdfEncrypt = 0
        Else
            Config.PdfEncrypt = 1
        End If
    End Sub
    ''' <summary>
    ''' Turning QR on clears the image-merge and ID-card boxes, and the image-merge box clears QR in
    ''' turn when it is checked. Turning QR off only stores 0.
    ''' </summary>
    Private Sub CheckBoxQR_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxQR.CheckedChanged
        If Me.CheckBoxQR.Checked = False Then

            Config.isQrCheck = 0
        Else
            Me.CheckBox图像合并.Checked = False
            Me.CheckBox身份证.Checked = False
            Config.isQrCheck = 1
        End If
    End Sub
    Private Sub CheckBoxSound_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxSound.CheckedChanged
        If Me.CheckBoxSound.Checked = False Then
            Config.addSound = 0
        Else
            Config.addSound = 1

        End If
    End Sub
    Private Sub CheckBoxTwo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxTwo.CheckedChanged
        If Me.CheckBoxTwo.Checked = False Then
            mergeCount = 4
            Me.CheckBoxFour.Checked = True
        Else
            mergeCount = 2
            Me.CheckBoxFour.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Paired with CheckBox水平: mergeDire is 0 when the vertical box is checked and 1 when the
    ''' horizontal box is checked.
    ''' </summary>
    Private Sub CheckBox垂直_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox垂直.CheckedChanged
        If Me.CheckBox垂直.Checked = False Then
            CheckBox水平.Checked = True
            mergeDire = 1
        Else
            CheckBox水平.Checked = False
            mergeDire = 0
        End If
    End Sub
    ''' <summary>
    ''' The unchecked branch closes the secondary device only if it was actually opened, then resets
    ''' the flag and hides its preview panel. Checking requires at least two cameras; with fewer,
    ''' the box unchecks itself, which re-enters this handler through the unchecked branch.
    ''' </summary>
    Private Sub CheckBox打开副摄像头_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox打开副摄像头.CheckedChanged
        If CheckBox打开副摄像头.Checked = False Then
            ComboBox副摄像头.Items.Clear()
            ComboBox副头分辨率.Items.Clear()
            If isOpenSecCam Then
                CloseCamera2()
            End If
            isOpenSecCam = False
            Panel10.Visible = False
        Else
            Dim count As Integer = CAMAPI_CameraCount()
            If count <= 1 Then
                CheckBox打开副摄像头.Checked = False
                Exit Sub
            End If
            Call CheckAndOpenSecCam()
            ' A refused device, a failed open (which unchecked the box) or no resolution list shows
            ' no picture.
            If Not isOpenSecCam Then Exit Sub
            ' If either saved coordinate is 0, the preview starts at Panel11's top-left corner.
            If Config.secCamLeft = 0 Or Config.secCamTop = 0 Then
                Panel10.Top = Panel11.Top
                Panel10.Left = Panel11.Left
            Else
                Panel10.Top = Config.secCamTop
                Panel10.Left = Config.secCamLeft
            End If
            ' Uses the larger of the main camera's height and width scale factors, so the
            ' secondary preview is shrunk by the same factor as the main image. For example, a
            ' 2592*1944 main image in a 648*486 Panel11 gives a ratio of 4, so a 640*480 secondary
            ' camera is shown at 160*120.
            Dim ratio As Double = myMainCam.height / Panel11.Height
            Dim tmpRatio As Double = myMainCam.width / Panel11.Width
            If ratio < tmpRatio Then
                ratio = tmpRatio
            End If
            Panel10.Width = mySecCam.width / ratio
            Panel10.Height = mySecCam.height / ratio
            Panel10.Visible = True
            副头尺寸大小初始化()
        End If


    End Sub
    ''' <summary>
    ''' Keeps the main camera's watermark flag and the saved Config.isAddMark setting in step.
    ''' </summary>
    Private Sub CheckBox打水印_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox打水印.CheckedChanged
        If CheckBox打水印.Checked = False Then
            myMainCam.isWaterMark = False
            Config.isAddMark = 0
        Else
            myMainCam.isWaterMark = True
            Config.isAddMark = 1
        End If
    End Sub


    ''' <summary>
    ''' Unchecking ends the multi-page document: the page count and label go back to 0, pdf_end
    ''' runs, and PdfEncrypt is applied to multiPDFpath. UpdateSuffix is called only when the
    ''' keep-source box is clear. Checking starts collection and switches off image merging.
    ''' </summary>
    Private Sub CheckBox多页PDF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox多页PDF.CheckedChanged
        If Me.CheckBox多页PDF.Checked = False Then
            thePdfCount = 0
            multiPDFCombine = False
            pdf_end()
            Me.CheckBox多页PDF.Text = "开始多页PDF"
            Me.Label12.Text = "页数: " + CStr(thePdfCount)
            Me.Label12.Enabled = False
            PdfEncrypt(multiPDFpath)
            If CheckBox保留素材.Checked = False Then
                UpdateSuffix()
            End If
        Else
            multiPDFCombine = True
            Me.CheckBox多页PDF.Text = "停止多页PDF"
            Me.Label12.Enabled = True
            If Me.CheckBox图像合并.Checked = True Then
                Me.CheckBox图像合并.Checked = False
            End If

        End If
    End Sub

    Private Sub CheckBox水平_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox水平.CheckedChanged

        If Me.CheckBox水平.Checked = False Then
            CheckBox垂直.Checked = True
            mergeDire = 0
        Else
            CheckBox垂直.Checked = False
            mergeDire = 1
        End If
    End Sub

    ''' <summary>
    ''' Unchecking closes the merge window and disposes the four buffered bitmaps, but the fields
    ''' still reference them afterwards. Checking clears the ID-card and QR modes and re-syncs the
    ''' direction and count pairs from the stored mergeDire and mergeCount values. It also resets
    ''' takePhotoCount.
    ''' </summary>
    Private Sub CheckBox图像合并_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox图像合并.CheckedChanged
        If CheckBox图像合并.Checked = False Then
            ImagesJoin.Close()
            GroupBoxPCount.Enabled = False
            GroupBoxDir.Enabled = False
            Me.Button主头拍照.Text = "拍照"
            If oneBmp IsNot Nothing Then
                oneBmp.Dispose()
            End If
            If twoBmp IsNot Nothing Then
                twoBmp.Dispose()
            End If
            If threeBmp IsNot Nothing Then
                threeBmp.Dispose()
            End If
            If fourBmp IsNot Nothing Then
                fourBmp.Dispose()
            End If
        Else
            CheckBox身份证.Checked = False
            CheckBoxQR.Checked = False
            Me.Button主头拍照.Text = "合并拍照"
            GroupBoxPCount.Enabled = True
            GroupBoxDir.Enabled = True
            If mergeDire <> 0 Then
                CheckBox垂直.Checked = False
                CheckBox水平.Checked = True
            Else
                CheckBox垂直.Checked = True
                CheckBox水平.Checked = False
            End If
            If mergeCount = 2 Then
                CheckBoxTwo.Checked = True
                CheckBoxFour.Checked = False
            Else
                CheckBoxTwo.Checked = False
                CheckBoxFour.Checked = True
            End If
            '*******************判断摄像头是否在合并预览界面上部 
            ImagesJoin.Show()
            takePhotoCount = 0
            ' When there is room, the main form is centred in the space left beside the merge
            ' window, and the merge window sits just to its right. For example, with a working
            ' width of 1920, a 400-wide merge window and a 1000-wide form, 1000 ≤ 1520, so Left =
            ' (1920-400-1000)/2 = 260 and the merge window's Left = 1261.
            If Me.Width <= Screen.PrimaryScreen.WorkingArea.Width - ImagesJoin.Width Then
                Me.Left = ((Screen.PrimaryScreen.WorkingArea.Width - ImagesJoin.Width - Me.Width) / 2)
                Me.Top = ((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)
                ImagesJoin.Top = Me.Top + 25
                ImagesJoin.Left = Me.Left + Me.Width + 1
                ImagesJoin.TopMost = True
            Else
                ImagesJoin.Top = Me.Top + ImagesJoin.Height + 50
                ImagesJoin.Left = Me.Width - ImagesJoin.Width - 25
                ImagesJoin.TopMost = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three join boxes are mutually exclusive and set JoinInMainCam to 1 (overlay), 2 (top and
    ''' bottom) or 3 (left and right). The value drops to 0 only once all three are clear. Checking
    ''' any of them re-runs SuitableSize when the main camera is open.
    ''' </summary>
    Private Sub CheckBox与主画合并_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox与主画合并.CheckedChanged
        If CheckBox与主画合并.Checked = False Then
            If CheckBox与主画合并.Checked = False And CheckBox上下合并.Checked = False And CheckBox左右合并.Checked = False Then
                JoinInMainCam = 0
            End If
        Else
            JoinInMainCam = 1
            CheckBox上下合并.Checked = False
            CheckBox左右合并.Checked = False
            If isOpenMainCam Then
                SuitableSize()
            End If
            ' A negative image start offset becomes a positive margin. The first check pulls the
            ' panel down if its bottom edge lies above Panel11.Top+yy. The following checks then
            ' clamp Panel10 inside Panel11. For example, with Panel11 at Top 0 and Height 480, a
            ' 120-high panel at Top 400 is moved to Top 360.
            Dim xx, yy As Integer '通过改变副摄像头的start位置使之符合合并参数设定
            If 图片起始X >= 0 Then
                xx = 0
            Else
                xx = -1 * 图片起始X
            End If
            If 图片起始Y >= 0 Then
                yy = 0
            Else
                yy = -1 * 图片起始Y
            End If
            If Panel10.Top + Panel10.Height < (Panel11.Top + yy) Then
                Panel10.Top = Panel11.Top + yy
            End If
            If Panel10.Top < (Panel11.Top) Then
                Panel10.Top = (Panel11.Top)
            End If
            If Panel10.Top + Panel10.Height > (Panel11.Top + Panel11.Height) Then
                Panel10.Top = Panel11.Top + Panel11.Height - Panel10.Height
            End If
            If Panel10.Left + Panel10.Width < Panel11.Left + xx Then
                Panel10.Left = (Panel11.Left + xx)
            End If
            If Panel10.Left < (Panel11.Left) Then
                Panel10.Left = (Panel11.Left)
            End If
            If Panel10.Left + (Panel10.Width) > (Panel11.Left + Panel11.Width) Then
                Panel10.Left = Panel11.Left + Panel11.Width - Panel10.Width
            End If
        End If
    End Sub

    Private Sub CheckBox上下合并_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox上下合并.CheckedChanged
        If CheckBox上下合并.Checked = False Then
            If CheckBox与主画合并.Checked = False And CheckBox上下合并.Checked = False And CheckBox左右合并.Checked = False Then
                JoinInMainCam = 0
            End If
        Else
            JoinInMainCam = 2
            CheckBox与主画合并.Checked = False
            CheckBox左右合并.Checked = False
            If isOpenMainCam Then
                SuitableSize()
            End If
        End If
    End Sub

    Private Sub CheckBox左右合并_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox左右合并.CheckedChanged
        If CheckBox左右合并.Checked = False Then
            If CheckBox与主画合并.Checked = False And CheckBox上下合并.Checked = False And CheckBox左右合并.Checked = False Then
                JoinInMainCam = 0
            End If
        Else
            JoinInMainCam = 3
            CheckBox与主画合并.Checked = False
            CheckBox上下合并.Checked = False
            If isOpenMainCam Then
                SuitableSize()
            End If
        End If
    End Sub
    Private Sub CheckBox自动纠偏_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox自动纠偏.CheckedChanged
        If CheckBox自动纠偏.Checked = False Then
            myMainCam.isJiuPian = False
            Config.是否纠偏 = False
            Me.RadioButton单图.Enabled = False
            Me.RadioButton多图.Enabled = False
            Me.CheckBox黑边补白.Enabled = False
        Else
            myMainCam.isJiuPian = True
            Config.是否纠偏 = True
            Me.RadioButton单图.Enabled = True
            Me.RadioButton多图.Enabled = True
            Me.CheckBox黑边补白.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Unchecking enables the manual slider and sends the default value with flag 0. Checking sends
    ''' the slider's current value with flag 1, but only when the main camera is open; the saved
    ''' setting is stored either way.
    ''' </summary>
    Private Sub CheckBox自动曝光_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox自动曝光.CheckedChanged
        If CheckBox自动曝光.Checked = False Then
            TrackBar曝光.Enabled = True
            Config.是否自动曝光 = False
            CAM_CtlSetA(4, 曝光默认值, 0) '自动曝光恢复默认值
        Else
            TrackBar曝光.Enabled = False
            If isOpenMainCam Then
                CAM_CtlSetA(4, TrackBar曝光.Value, 1) '自动曝光后调整默认自动曝光值
            End If
            Config.是否自动曝光 = True
        End If
    End Sub
    ''' <summary>
    ''' Reads each camera's eight-byte PID and returns True at the first device that matches any of
    ''' the fifteen fixed byte patterns. It returns False when no camera matches or when there are
    ''' no cameras.
    ''' </summary>
    Public Function CheckDevice() As Boolean
        Dim sCameraCount, z, haha As Integer
        Dim pid(7) As Byte
        sCameraCount = CAMAPI_CameraCount()
        haha = 0
        z = sCameraCount - 1
        For haha = 0 To z Step 1
            CAM_GetDevPID(haha, pid)
            If (pid(0) = 48 And pid(1) = 99 And pid(2) = 52 And pid(3) = 53 And pid(4) = 54 And pid(5) = 51 And pid(6) = 54 And pid(7) = 54) Or (pid(0) = 48 And pid(1) = 49 And pid(2) = 52 And pid(3) = 53 And pid(4) = 54 And pid(5) = 51 And pid(6) = 54 And pid(7) = 54) Or (pid(0) = 48 And pid(1) = 99 And pid(2) = 52 And pid(3) = 53 And pid(4) = 54 And pid(5) = 51 And pid(6) = 52 And pid(7) = 48) Or (pid(0) = 48 And pid(1) = 97 And pid(2) = 99 And pid(3) = 56 And pid(4) = 51 And pid(5) = 51 And pid(6) = 55 And pid(7) = 48) Or (pid(0) = 48 And pid(1) = 97 And pid(2) = 99 And pid(3) = 56 And pid(4) = 51 And pid(5) = 52 And pid(6) = 50 And pid(7) = 48) Or (pid(0) = 49 And pid(1) = 98 And pid(2) = 49 And pid(3) = 55 And pid(4) = 48 And pid(5) = 53 And pid(6) = 49 And pid(7) = 50) Or (pid(0) = 49 And pid(1) = 98 And pid(2) = 49 And pid(3) = 55 And pid(4) = 48 And pid(5) = 50 And pid(6) = 48 And pid(7) = 57) Or (pid(0) = 49 And pid(1) = 98 And pid(2) = 49 And pid(3) = 55 And pid(4) = 54 And pid(5) = 54 And pid(6) = 56 And pid(7) = 52) Or (pid(0) = 48 And pid(1) = 101 And pid(2) = 100 And pid(3) = 99 And pid(4) = 51 And pid(5) = 48 And pid(6) = 56 And pid(7) = 48) Or (pid(0) = 48 And pid(1) = 48 And pid(2) = 99 And pid(3) = 99 And pid(4) = 48 And pid(5) = 48 And pid(6) = 98 And pid(7) = 98) Or (pid(0) = 48 And pid(1) = 57 And pid(2) = 48 And pid(3) = 99 And pid(4) = 53 And pid(5) = 54 And pid(6) = 52 And pid(7) = 48) Or (pid(0) = 102 And pid(1) = 49 And pid(2) = 98 And pid(3) = 54 And pid(4) = 97 And pid(5) = 52 And pid(6) = 48 And pid(7) = 49) Or (pid(0) = 102 And pid(1) = 49 And pid(2) = 98 And pid(3) = 54 And pid(4) = 97 And pid(5) = 52 And pid(6) = 48 And pid(7) = 50) Or (pid(0) = 102 And pid(1) = 49 And pid(2) = 98 And pid(3) = 54 And pid(4) = 97 And pid(5) = 52 And pid(6) = 48 And pid(7) = 97) Or (pid(0) = 102 And pid(1) = 49 And pid(2) = 98 And pid(3) = 54 And pid(4) = 97 And pid(5) = 52 And pid(6) = 48 And pid(7) = 98) Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Returns Object under Option Strict Off. Images at or above 5038848 pixels are halved in each
    ''' dimension before being BMP-encoded for GetDirectionFromBMP, but the rotation is always
    ''' applied to the full-size image. For example, 4000*3000 has 12000000 pixels, so a 2000*1500
    ''' copy is analysed.
    ''' </summary>
    Private Function CheckDirection(ByVal inputImage As Bitmap)
        Dim direntationInt As Integer
        If (inputImage.Width * inputImage.Height) < 5038848 Then
            Dim bgra(0) As Byte
            Dim MemoryStream As New System.IO.MemoryStream
            inputImage.Save(MemoryStream, System.Drawing.Imaging.ImageFormat.Bmp)
            bgra = MemoryStream.ToArray
            MemoryStream.Close()
            MemoryStream.Dispose()
            direntationInt = GetDirectionFromBMP(bgra)
            bgra = New Byte(0) {}
        Else
            Dim minImage As Bitmap = New Bitmap(inputImage.Width \ 2, inputImage.Height \ 2)
            Dim g As Graphics = Graphics.FromImage(minImage)
            g.DrawImage(inputImage, 0, 0, minImage.Width, minImage.Height)
            g.Dispose()
            Dim bgra(0) As Byte
            Dim MemoryStream As New System.IO.MemoryStream
            minImage.Save(MemoryStream, System.Drawing.Imaging.ImageFormat.Bmp)
            bgra = MemoryStream.ToArray
            MemoryStream.Close()
            MemoryStream.Dispose()
            direntationInt = GetDirectionFromBMP(bgra)
            minImage.Dispose()
            bgra = New Byte(0) {}
        End If
        ' Codes 1, 2 and 3 rotate by 270, 180 and 90 degrees; 0 or any other code returns the
        ' image unchanged. RotateFlip alters the caller's bitmap in place before it is copied onto
        ' a new canvas, whose dimensions are swapped for the quarter turns.
        If direntationInt = 0 Then

        ElseIf direntationInt = 1 Then
            Dim myImage As New Bitmap(inputImage.Height, inputImage.Width)
            Dim g As Graphics = Graphics.FromImage(myImage)
            inputImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
            g.DrawImage(inputImage, 0, 0)
            g.Dispose()
            inputImage = myImage.Clone
            myImage.Dispose()

        ElseIf direntationInt = 2 Then
            Dim myImage As New Bitmap(inputImage.Width, inputImage.Height)
            Dim g As Graphics = Graphics.FromImage(myImage)
            inputImage.RotateFlip(RotateFlipType.Rotate180FlipNone)
            g.DrawImage(inputImage, 0, 0)
            g.Dispose()
            inputImage = myImage.Clone
            myImage.Dispose()


        ElseIf direntationInt = 3 Then
            Dim myImage As New Bitmap(inputImage.Height, inputImage.Width)
            Dim g As Graphics = Graphics.FromImage(myImage)
            inputImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
            g.DrawImage(inputImage, 0, 0)
            g.Dispose()
            inputImage = myImage.Clone
            myImage.Dispose()

        End If
        Return inputImage
    End Function
    ''' <summary>
    ''' An empty suffix returns False and leaves Config untouched. Otherwise both the suffix and the
    ''' naming rule are saved.
    ''' </summary>
    Public Function CheckNameRule() As Boolean
        If Me.TextBox后缀.Text = "" Then
            Return False
        Else
            Config.命名后缀 = Me.TextBox后缀.Text
            Config.命名规则 = Me.TextBox命名.Text
            Return True
        End If
    End Function
    ''' <summary>
    ''' Runs only when CheckPaper returns 0. ManualFocus fires once, on the second consecutive
    ''' matching frame, which is when the counter exceeds 1. Further matching frames do nothing
    ''' while isSteady2 is True, and a differing frame clears both the flag and the count so that
    ''' focusing can happen again.
    ''' </summary>
    Public Sub CheckPaperAndFocus()
        If CheckPaper(CMP_SRC, ImgWidth, ImgHeight) = 0 Then
            RangeValue = 80
            If CompareBuf2(CMP_SRC, CMP_BUF, ImgWidth, ImgHeight, xcValue, RangeValue) >= 0 Then
                SteadyCount2 = SteadyCount2 + 1
                If SteadyCount2 > 1 Then
                    If isSteady2 = False Then
                        isSteady2 = True
                        SteadyCount2 = 0
                        ManualFocus()

                    End If
                End If
            Else
                isSteady2 = False
                SteadyCount2 = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks the widest resolution, taking the first one on ties because the comparison is strict.
    ''' Unlike the open routine, an unknown supportMode is not rejected here, and j stays 1.
    ''' </summary>
    Public Sub CheckPix_ChangeMainCam()
        If CAMAPI_CameraCount() <= 0 Then
            Exit Sub
        End If

        Dim lastIndex As Integer
        myMainCam.id = ComboBox主摄像头.SelectedIndex
        myMainCam.supportMode = GetCamFormat(myMainCam.id)
        Dim j As Integer = 1
        Select Case myMainCam.supportMode
            Case 1
                j = 1
            Case 2
                j = 2
            Case 3
                j = 1

            Case 4
                j = 4
            Case 5
                j = 1

            Case 6
                j = 2
            Case 7
                j = 1
        End Select
        mImgWidth = GetCamPixWidths(myMainCam.id, j)
        mImgHeight = GetCamPixHeights(myMainCam.id, j)
        If mImgWidth Is Nothing Then Exit Sub '黑屏处理
        Dim maxint As Integer = mImgWidth(0)
        Dim index, maxindex As Integer
        maxindex = 0
        lastIndex = mImgWidth.Length - 1
        For index = 0 To lastIndex Step 1
            If maxint < mImgWidth(index) Then
                maxint = mImgWidth(index)
                maxindex = index
            End If
        Next
        myMainCam.maxWidth = mImgWidth(maxindex)
        myMainCam.maxHeight = mImgHeight(maxindex)
        myMainCam.width = myMainCam.maxWidth
        myMainCam.height = myMainCam.maxHeight
        ComboBox主头分辨率.Items.Clear()
        ' When the maximum width is 3264, an extra entry goes first, so the selection is shifted
        ' by one. When it is 1600, the plain list is skipped, and a different extra entry plus the
        ' list is added with index 0 selected. Any other width shows the plain list with the
        ' widest entry selected.
        If myMainCam.maxWidth = 3264 Then
            ComboBox主头分辨率.Items.Add("3672*2856")
        End If
        If myMainCam.maxWidth <> 1600 Then
            lastIndex = mImgWidth.Length - 1
            For index = 0 To lastIndex Step 1
                ComboBox主头分辨率.Items.Add(mImgWidth(index) & "*" & mImgHeight(index))
            Next
        End If
        If myMainCam.maxWidth = 3264 Then
            ComboBox主头分辨率.SelectedIndex = maxindex + 1
        ElseIf myMainCam.maxWidth = 1600 Then
            ComboBox主头分辨率.Items.Add("2000*1600")
            lastIndex = mImgWidth.Length - 1
            For index = 0 To lastIndex Step 1
                ComboBox主头分辨率.Items.Add(mImgWidth(index) & "*" & mImgHeight(index))
            Next
            ComboBox主头分辨率.SelectedIndex = 0 '选择最大值
        Else
            ComboBox主头分辨率.SelectedIndex = maxindex
        End If
    End Sub
    ''' <summary>
    ''' Fills the main camera list and defaults to index 0, switching to index 1 when several
    ''' cameras exist and 只判断PID是否通过最初 rejects camera 0. An unknown supportMode exits before
    ''' anything is opened.
    ''' </summary>
    Public Sub CheckPix_OpenMainCam()
        Dim count As Integer = CAMAPI_CameraCount()
        If count <= 0 Then
            Exit Sub
        End If
        ComboBox主摄像头.Items.Clear()
        ComboBox副摄像头.Items.Clear()
        Dim j, lastIndex As Integer
        Dim buf(2048) As Byte
        Dim myName As String
        Dim lastCamera = count - 1
        For j = 0 To lastCamera Step 1
            CAMAPI_CameraName(j, buf, 2048)
            myName = System.Text.Encoding.GetEncoding("gb2312").GetString(buf, 0, Array.IndexOf(buf, CByte(0)))
            ComboBox主摄像头.Items.Add(myName)
        Next
        isComboboxchange1 = False
        '先把默认值赋 上
        ComboBox主摄像头.SelectedIndex = 0
        If count > 1 Then
            Dim exchang As Boolean = 只判断PID是否通过最初(0)
            If exchang Then

            Else
                ComboBox主摄像头.SelectedIndex = 1
            End If
        End If
        myMainCam.id = ComboBox主摄像头.SelectedIndex
        myMainCam.supportMode = GetCamFormat(myMainCam.id)
        j = 1
        Select Case myMainCam.supportMode
            Case 1
                j = 1
            Case 2
                j = 2
            Case 3
                j = 1
            Case 4
                j = 4
            Case 5
                j = 1
            Case 6
                j = 2
            Case 7
                j = 1
            Case Else
                Exit Sub
        End Select
        mImgWidth = GetCamPixWidths(myMainCam.id, j)
        mImgHeight = GetCamPixHeights(myMainCam.id, j)
        If mImgWidth Is Nothing Then Exit Sub '黑屏处理
        Dim maxint As Integer = mImgWidth(0)
        Dim index, maxindex As Integer
        maxindex = 0
        lastIndex = mImgWidth.Length - 1
        For index = 0 To lastIndex Step 1
            If maxint < mImgWidth(index) Then
                maxint = mImgWidth(index)
                maxindex = index
            End If
        Next
        myMainCam.maxWidth = mImgWidth(maxindex)
        myMainCam.maxHeight = mImgHeight(maxindex)
        myMainCam.width = myMainCam.maxWidth
        myMainCam.height = myMainCam.maxHeight
        '获取合适的分辨率 begin
        ComboBox主头分辨率.Items.Clear()
        ' Config.ResolutionStr must contain '*', because otherwise Substring receives -1 and
        ' throws. For example, "1920*1080" splits at index 4 into "1920" and "1080". A matching
        ' entry replaces maxindex, so the saved size is selected; with no match, the widest size
        ' stays.
        Dim index1 As Integer = Config.ResolutionStr.LastIndexOf("*")
        Dim str1, str2 As String
        str1 = Config.ResolutionStr.Substring(0, index1)
        str2 = Config.ResolutionStr.Substring(index1 + 1, Config.ResolutionStr.Length - index1 - 1)
        lastIndex = mImgWidth.Length - 1
        For index = 0 To lastIndex Step 1
            If mImgWidth(index) = Val(str1) And mImgHeight(index) = Val(str2) Then
                maxindex = index
                myMainCam.width = mImgWidth(index)
                myMainCam.height = mImgHeight(index)
                Exit For
            End If
        Next
        If myMainCam.maxWidth = 3264 Then
            ComboBox主头分辨率.Items.Add("3672*2856")
        End If
        If myMainCam.maxWidth <> 1600 Then
            lastIndex = mImgWidth.Length - 1
            For index = 0 To lastIndex Step 1
                ComboBox主头分辨率.Items.Add(mImgWidth(index) & "*" & mImgHeight(index))
            Next
        End If
        If myMainCam.maxWidth = 3264 Then
            ComboBox主头分辨率.SelectedIndex = maxindex + 1
        ElseIf myMainCam.maxWidth = 1600 Then
            ComboBox主头分辨率.Items.Add("2000*1600")
            lastIndex = mImgWidth.Length - 1
            For index = 0 To lastIndex Step 1
                ComboBox主头分辨率.Items.Add(mImgWidth(index) & "*" & mImgHeight(index))
            Next
            ComboBox主头分辨率.SelectedIndex = 0 '选择最大值
        Else
            ComboBox主头分辨率.SelectedIndex = maxindex
        End If
        Dim PIDbool As Boolean = 判断PID是否通过(myMainCam.id)
        If PIDbool = True Then
            ' A nonzero return means the open failed. On success, the open flags are set before
            ' SuitableSize and Get_Set_Ctr run. If the PID check fails, isComboboxchange1 stays
            ' False.
            If OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height) <> 0 Then
                isComboboxchange1 = True
                Exit Sub
            End If
            isOpenMainCam = True '//允许打开副摄像头
            FilePropertie.isOpen = True
            SuitableSize() '判断大小合适否
            Get_Set_Ctr()
            isComboboxchange1 = True
        End If
    End Sub

    Private Sub CloseCamera()
        CloseDeviceA()
    End Sub


    '//关闭摄像头B
    Private Sub CloseCamera2()
        CloseDeviceB()
    End Sub
End Class
