Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

#Region "摄像头"
    ' The delegates handed to the device are kept here so that they live as long as it sends frames.
    Dim mainFrameCallback, secFrameCallback As CamCallFunc
    ' Native buffers the frames are copied into (turned by 翻转角度 for the main camera), so that a
    ' frame stays readable on the UI thread after the device has moved on or closed.
    Dim mainFrameBuf, secFrameBuf As IntPtr
    Dim mainFrameBufSize, secFrameBufSize As Integer

    ''' <summary>
    ''' Opens the main device at width*height and starts its frames; 0 means opened.
    ''' </summary>
    Public Function OpenCamera(ByVal id As Integer, ByVal videoMode As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        Dim size As Integer = width * height * 3
        If size > mainFrameBufSize Then
            mainFrameBuf = getbuf(size)
            mainFrameBufSize = size
        End If
        mainBuf = New Byte(size) {}
        CMP_SRC = New Byte(size) {}
        CMP_BUF = New Byte(size) {}
        ' The full-resolution entries of 3264 and 1600 wide cameras are resampled to 3672*2856 and
        ' 2000*1600 into insertBuf.
        If myMainCam.maxWidth = 3264 Then
            insertBuf = New Byte(3672 * 2856 * 3) {}
        ElseIf myMainCam.maxWidth = 1600 Then
            insertBuf = New Byte(2000 * 1600 * 3) {}
        Else
            insertBuf = New Byte(size) {}
        End If
        mainFramePtr = IntPtr.Zero
        goflag = True
        mainFrameCallback = AddressOf 主头帧到达
        Dim result As Integer = OpenDeviceA(id, videoMode, width, height, mainFrameCallback)
        If result = 0 Then
            ImgWidth = width
            ImgHeight = height
        End If
        Return result
    End Function

    Public Function OpenCamera2(ByVal id As Integer, ByVal videoMode As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        Dim size As Integer = width * height * 3
        If size > secFrameBufSize Then
            secFrameBuf = getbuf(size)
            secFrameBufSize = size
        End If
        secBuf = New Byte(size) {}
        secFramePtr = IntPtr.Zero
        goflag2 = True
        secFrameCallback = AddressOf 副头帧到达
        Return OpenDeviceB(id, videoMode, width, height, secFrameCallback)
    End Function

    ''' <summary>
    ''' Runs on the device's thread. A frame is taken only when the previous one is done (goflag);
    ''' it is turned by 翻转角度 into mainFrameBuf and handed to 主头数据处理 on the UI thread.
    ''' </summary>
    Private Sub 主头帧到达(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
        If Not goflag OrElse ww <> ImgWidth OrElse hh <> ImgHeight OrElse Not IsHandleCreated Then Return
        goflag = False
        ImageRotate(ptr, mainFrameBuf, ww, hh, 翻转角度)
        mainFramePtr = mainFrameBuf
        Try
            BeginInvoke(New EventHandler(AddressOf 主头数据处理))
        Catch ex As Exception
            goflag = True
        End Try
    End Sub

    Private Sub 副头帧到达(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
        If Not goflag2 OrElse ww * hh * 3 > secFrameBufSize OrElse Not IsHandleCreated Then Return
        goflag2 = False
        ImageRotate(ptr, secFrameBuf, ww, hh, 0)
        secFramePtr = secFrameBuf
        Try
            BeginInvoke(New EventHandler(AddressOf 副头数据处理))
        Catch ex As Exception
            goflag2 = True
        End Try
    End Sub

    ''' <summary>
    ''' The preview's drawing objects: 主头处理 draws into bm_All through gr_All and copies it to Panel11
    ''' (grDest) through a source DC (grSrc).
    ''' </summary>
    Private Sub CamControl_Load()
        放大倍数 = 100
        bm_All = New Bitmap(Panel11.Width, Panel11.Height)
        gr_All = Graphics.FromImage(bm_All)
        grDest = Panel11.CreateGraphics()
        grSrc = Graphics.FromImage(New Bitmap(1, 1))
    End Sub

    Private Sub Panel11_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Panel11.Resize
        If grDest IsNot Nothing Then
            grDest.Dispose()
            grDest = Panel11.CreateGraphics()
        End If
    End Sub

    ''' <summary>
    ''' The camera, image and PDF stand-ins need no set-up before their first call.
    ''' </summary>
    Private Sub initdll()
    End Sub

    Public Sub ManualFocus()
        CAM_FocusA()
    End Sub

    ''' <summary>
    ''' The secondary device chosen in the list: its resolution list is rebuilt as CheckAndOpenSecCam
    ''' builds it, and an open secondary camera is reopened on it, behind the device check.
    ''' </summary>
    Private Sub changeSecCam()
        mySecCam.supportMode = GetCamFormat(mySecCam.id)
        Dim formatIndex As Integer = If(mySecCam.supportMode Mod 2 = 1, 1, If(mySecCam.supportMode = 4, 4, 2))
        mySecCam.videoMode = If(formatIndex = 1, 1, 0)
        sImgWidth = GetCamPixWidths(mySecCam.id, formatIndex)
        sImgHeight = GetCamPixHeights(mySecCam.id, formatIndex)
        If sImgWidth.Length = 0 Then Exit Sub
        iscomboboxchang2 = False
        ComboBox副头分辨率.Items.Clear()
        Dim subIndexNum As Integer = -1
        For index As Integer = 0 To sImgWidth.Length - 1
            ComboBox副头分辨率.Items.Add(sImgWidth(index) & "*" & sImgHeight(index))
            If subIndexNum < 0 AndAlso sImgWidth(index) * sImgHeight(index) <= 307200 Then subIndexNum = index
        Next
        If subIndexNum < 0 Then subIndexNum = 0
        mySecCam.width = sImgWidth(subIndexNum)
        mySecCam.height = sImgHeight(subIndexNum)
        ComboBox副头分辨率.SelectedIndex = subIndexNum
        iscomboboxchang2 = True
        If isOpenSecCam Then
            CloseCamera2()
            isOpenSecCam = False
            If 判断PID是否通过(mySecCam.id) AndAlso OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height) = 0 Then
                isOpenSecCam = True
            End If
        End If
    End Sub

    Private Sub RotateImage()
        RotateRight()
    End Sub

    Private Sub Button主图像设置_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button主图像设置.Click
        If isOpenMainCam Then CAM_SettingsA(Handle)
    End Sub

    Private Sub Button副头设置_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button副头设置.Click
        If isOpenSecCam Then CAM_SettingsB(Handle)
    End Sub

    ''' <summary>
    ''' Brightness and exposure back to the device's defaults; auto exposure keeps its state.
    ''' </summary>
    Private Sub Button默认_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button默认.Click
        If Not isOpenMainCam Then Exit Sub
        CAM_ProSetA(0, 亮度默认值, 0)
        TrackBar亮度.Value = 亮度默认值
        Label亮度.Text = 亮度默认值
        Config.亮度值 = 亮度默认值
        CAM_CtlSetA(4, 曝光默认值, If(CheckBox自动曝光.Checked, 1, 0))
        TrackBar曝光.Value = 曝光默认值
        Label曝光.Text = 曝光默认值
        Config.曝光值 = 曝光默认值
    End Sub
#End Region

End Class
