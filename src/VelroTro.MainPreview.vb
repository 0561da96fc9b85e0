' Renders each main-camera frame into a preview and, when a capture or cut is requested, prepares
' pixel buffers and starts a worker thread. 主头数据处理 passes mainFramePtr to 主头处理, which builds a
' back buffer the size of Panel11 in bm_All. It wraps the frame in bm, using swapped dimensions
' for RoateCount 1 and 3, and scales and offsets it by 放大倍数 and the 图片起始 values. It then overlays
' green outlines from return_val and any temporary message, and blits the result to grDest's
' device context. The one-shot flags isGetBmp and startWiseShoot and the shared buffers quiseBuf,
' insertBuf, mainBuf and GetBmp carry capture state, filled before TakePhoto or CutBitmap starts
' on a new thread. 坐标变换 and 坐标变换2 convert between panel and image coordinates with the same zoom
' and offset rules.
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Partial Public Class VelroTro
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' 主头数据处理 hands this pointer to 主头处理 as the frame, with a buffer size of 0.
    ''' </summary>
    Dim mainFramePtr As IntPtr
    ''' <summary>
    ''' Cleared when each 主头处理 pass starts and set again on both of its exits: the early return
    ''' while minimized and the normal end.
    ''' </summary>
    Dim goflag As Boolean
    ''' <summary>
    ''' Reset to 0 when the ID-card option is switched on.
    ''' </summary>
    Dim takePhotoCount As Integer

    ''' <summary>
    ''' Forty values, read as up to five outlines of four corners each. Outline n uses entries
    ''' (n-1)*8 to (n-1)*8+7.
    ''' </summary>
    Public return_val() As Integer    '纠偏后返回的坐标值
    ''' <summary>
    ''' Read right after getCutParameter runs for each outline. An outline is drawn only when both
    ''' its horizontal and vertical spans exceed 20.
    ''' </summary>
    Dim x_min, x_max, y_min, y_max As Integer    '裁剪矩形参数

    '显示窗体等变量
    Dim grDest As Graphics, grSrc As Graphics
    ''' <summary>
    ''' Acquired and released inside every 主头处理 pass for the final BitBlt. They are not kept between
    ''' frames.
    ''' </summary>
    Dim hdcDest As IntPtr, hdcSrc As IntPtr, hBitmap As IntPtr, hOldObject As IntPtr

    ''' <summary>
    ''' Chooses the capture path. True prepares GetBmp over quiseBuf, starts CutBitmap and redraws a
    ''' quarter-scale region of bm_缓存. False starts TakePhoto and draws the outline overlay.
    ''' </summary>
    Private isCut As Boolean
    Dim ImgWidth, ImgHeight As Integer
    ''' <summary>
    ''' Used as a percentage. At 100 an image is drawn at 1:1, and at 50 a 2048-pixel-wide image is
    ''' drawn 1024 pixels wide.
    ''' </summary>
    Dim 放大倍数 As Integer
    ''' <summary>
    ''' 0 and 2 keep ImgWidth by ImgHeight, and 1 and 3 swap them. Any other value leaves drawWidth
    ''' at 0 and bm unchanged.
    ''' </summary>
    Dim RoateCount As Integer
    ''' <summary>
    ''' A non-negative start crops that many source pixels. A negative start shifts the image right
    ''' or down on the panel by its magnitude.
    ''' </summary>
    Private 图片起始X, 图片起始Y, 图片宽度, 图片高度 As Integer

    ''' <summary>
    ''' Drawn in red at the panel centre for 3000 ms after the tick count stored in 临时文字时间.
    ''' </summary>
    Public 临时文字 As String
    Public 临时文字时间 As Integer

    ''' <summary>
    ''' The panel-sized back buffer that each pass draws into before it is blitted. It is recreated
    ''' when Panel11 changes size.
    ''' </summary>
    Dim bm_All As Bitmap
    Dim gr_All As Graphics
    ''' <summary>
    ''' Holds the outline overlay. The cut path also reads it at a quarter of the image's scale.
    ''' </summary>
    Dim bm_缓存 As Bitmap

    ''' <summary>
    ''' A one-shot request. 主头处理 clears it after the capture branch, so one request yields one
    ''' capture.
    ''' </summary>
    Public isGetBmp As Boolean
    ''' <summary>
    ''' Wraps external pixel memory (quiseBuf or insertBuf through getptr) rather than owning a
    ''' copy.
    ''' </summary>
    Private GetBmp As Bitmap
    Dim bm As Bitmap

    Dim mainBuf() As Byte
    Dim insertBuf() As Byte
    Dim quiseBuf() As Byte
    Dim isJoinTakePhoto As Boolean
    ''' <summary>
    ''' A one-shot request. The next frame with a valid pointer copies into a freshly sized mainBuf,
    ''' then the flag is cleared.
    ''' </summary>
    Public startWiseShoot As Boolean
    ''' <summary>
    ''' Holds CheckBox自动纠偏's state from just before the ID-card option forced it on, so it can be
    ''' restored later.
    ''' </summary>
    Public 上一次纠边 As Boolean

    Public Declare Function BitBlt Lib "Gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    '全图去黑边
    Public Declare Sub hgb_qudise Lib "jiupian.dll" (ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer, ByVal gate1 As Integer, ByVal gate2 As Integer, ByVal gate3 As Integer)
    Public Declare Function qudiseData Lib "mydll.dll" (ByVal src As IntPtr, ByVal des As IntPtr, ByVal w As Integer, ByVal h As Integer) As Integer
    '释放位图
    Public Declare Function DeleteObject Lib "gdi32.dll" (ByVal bmp As IntPtr) As IntPtr
    ''' <summary>
    ''' Two getbuf overloads come from different libraries. The four-argument calls in this file
    ''' bind to this one, and the single Integer form is not called here.
    ''' </summary>
    Public Declare Function getbuf Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer) As Integer
    Public Declare Function getbuf Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Public Declare Function getptr Lib "ToBlankWhite.dll" (ByVal status() As Byte) As IntPtr
    Public Declare Function GetTickCount Lib "kernel32.dll" () As Integer
    Public Declare Function ImageInsert Lib "ImageBinarization.dll" (ByVal ptr As IntPtr, ByVal obuf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal w2 As Integer, ByVal h2 As Integer) As Integer
    Public Declare Function SelectObject Lib "Gdi32.dll" (ByVal dc As IntPtr, ByVal Obj As IntPtr) As IntPtr

    ''' <summary>
    ''' Runs once per frame. Most steps are skipped when imgptr is zero, but the cut redraw, the
    ''' message and the blit still run. bufSize is not read.
    ''' </summary>
    Private Sub 主头处理(ByVal imgptr As IntPtr, ByVal bufSize As Integer)
        Dim drawWidth As Integer = 0
        Dim drawHeight As Integer = 0
        Dim lessx As Integer
        Dim lessy As Integer
        Dim srcLeft As Integer
        Dim srcTop As Integer

        goflag = False
        ' While minimized nothing is drawn, and goflag is set back to True so the pass counts as
        ' finished.
        If Me.WindowState = FormWindowState.Minimized Then
            goflag = True
            Exit Sub
        End If
        ' Or evaluates both comparisons. A change in either dimension rebuilds both the bitmap and
        ' its Graphics, so gr_All never targets a disposed image.
        If Not bm_All.Width = Panel11.Width Or Not bm_All.Height = Panel11.Height Then
            bm_All.Dispose()
            gr_All.Dispose()
            bm_All = New Bitmap(Panel11.Width, Panel11.Height)
            gr_All = Graphics.FromImage(bm_All)
        End If
        ' Splits the offset between source and destination. 图片起始X of 40 gives lessx 0 and srcLeft
        ' 40, and -30 gives lessx 30 and srcLeft 0. The Y offset below follows the same rule.
        If 图片起始X >= 0 Then
            lessx = 0
            srcLeft = 图片起始X
        Else
            lessx = -图片起始X
            srcLeft = 0
        End If
        If 图片起始Y >= 0 Then
            lessy = 0
            srcTop = 图片起始Y
        Else
            lessy = -图片起始Y
            srcTop = 0
        End If
        If RoateCount = 0 Or RoateCount = 2 Then
            图片宽度 = ImgWidth
            图片高度 = ImgHeight
            ' Under Option Strict Off the Double result is rounded into the Integer. For example,
            ' 2048 * 50 / 100 gives 1024.
            drawWidth = ImgWidth * 放大倍数 / 100
            drawHeight = ImgHeight * 放大倍数 / 100
        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            图片宽度 = ImgHeight
            图片高度 = ImgWidth
            drawWidth = ImgHeight * 放大倍数 / 100
            drawHeight = ImgWidth * 放大倍数 / 100
        End If

        ' A zero pointer means no frame is available, so decoding, capture and the overlay are all
        ' skipped.
        If Not imgptr = 0 Then
            gr_All.Clear(Color.FromArgb(250, 250, 250))
            If Config.是否纠偏 = True Then
                ' jiupian receives the frame with its displayed width and height, which are
                ' swapped for RoateCount 1 and 3.
                jiupian(imgptr, 图片宽度, 图片高度)
            End If
            If RoateCount = 0 Or RoateCount = 2 Then
                ' The stride is 3 bytes per pixel with no padding. This constructor needs a stride
                ' that is a multiple of 4, so the width must be a multiple of 4. bm reads its
                ' pixels from imgptr, so that frame must stay valid until the DrawImage below.
                If Not bm Is Nothing Then bm.Dispose()
                bm = New Bitmap(ImgWidth, ImgHeight, 3 * ImgWidth, PixelFormat.Format24bppRgb, imgptr)
            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                If Not bm Is Nothing Then bm.Dispose()
                ' For rotations 1 and 3 the frame is read as ImgHeight wide, so the stride is 3 *
                ' ImgHeight.
                bm = New Bitmap(ImgHeight, ImgWidth, 3 * ImgHeight, PixelFormat.Format24bppRgb, imgptr)
            End If

            ' A capture is prepared only when one is requested and no join capture is in progress.
            If isGetBmp = True And isJoinTakePhoto = False Then
                If Config.是否纠偏 = True Then
                    ' ReDim n allocates n + 1 bytes, so this holds at least 3 bytes per pixel at
                    ' the displayed size. Later steps read quiseBuf instead of imgptr.
                    ReDim quiseBuf(图片宽度 * 图片高度 * 3)
                    qudiseData(imgptr, getptr(quiseBuf), 图片宽度, 图片高度)
                    If CheckBox去灰.Checked = True Then
                        hgb_qudise(getptr(quiseBuf), 图片宽度, 图片高度, 30, 10, 30)
                    End If
                    ' AndAlso binds tighter than Or. The call therefore runs whenever maxWidth is
                    ' 1600, whatever the selected index, and otherwise only for index 0 with
                    ' maxWidth 3264.
                    If ComboBox主头分辨率.SelectedIndex = 0 AndAlso myMainCam.maxWidth = 3264 Or myMainCam.maxWidth = 1600 Then
                        getbuf(insertBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                    End If
                    ' A non-zero colour format, or format 0 with isDelBackCol set, fills mainBuf.
                    ' Only format 0 without isDelBackCol builds GetBmp here.
                    If Not ComboBox颜色格式.SelectedIndex = 0 Then
                        getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                    Else
                        If Config.isDelBackCol = True Then
                            getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                        Else
                            If RoateCount = 0 Or RoateCount = 2 Then
                                GetBmp = New Bitmap(ImgWidth, ImgHeight, ImgWidth * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                GetBmp = New Bitmap(ImgHeight, ImgWidth, ImgHeight * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                            End If
                        End If
                    End If

                    ' Naming mode 3 reads a barcode from the raw frame at its displayed size, into
                    ' BarCodeStr.
                    If Config.命名方式 = 3 Then
                        BarCodeStr = GetBarCode(imgptr, 图片宽度, 图片高度)
                    End If

                    ' TakePhoto starts on a new thread while this pass goes on drawing. In the cut
                    ' case CutBitmap is started further down instead.
                    If isCut = False Then
                        Dim takePhotoThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf TakePhoto))
                        takePhotoThread.Start()
                    End If


                Else    '没有纠偏
                    ' Branches on the camera's maximum width: 3264 first, then any width other
                    ' than 1600, then 1600.
                    If myMainCam.maxWidth = 3264 Then   '-----------------------3264--------------------------
                        ReDim quiseBuf(图片宽度 * 图片高度 * 3)
                        qudiseData(imgptr, getptr(quiseBuf), 图片宽度, 图片高度)
                        If CheckBox去灰.Checked = True Then
                            hgb_qudise(getptr(quiseBuf), 图片宽度, 图片高度, 30, 10, 30)
                        End If
                        ' Resolution index 0 enlarges through ImageInsert into insertBuf. For
                        ' example, 3672 x 2856 gives GetBmp a stride of 3 * 3672 = 11016 bytes,
                        ' with height and width swapped for rotations 1 and 3.
                        If ComboBox主头分辨率.SelectedIndex = 0 Then    '3264*2856
                            If RoateCount = 0 Or RoateCount = 2 Then
                                ImageInsert(getptr(quiseBuf), insertBuf, 图片宽度, 图片高度, 3672, 2856)
                            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                ImageInsert(getptr(quiseBuf), insertBuf, 图片宽度, 图片高度, 2856, 3672)
                            End If

                            If RoateCount = 0 Or RoateCount = 2 Then
                                GetBmp = New Bitmap(3672, 2856, 3 * 3672, PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If

                            If RoateCount = 1 Or RoateCount = 3 Then
                                GetBmp = New Bitmap(2856, 3672, 3 * 2856, PixelFormat.Format24bppRgb, getptr(insertBuf))
                            End If
                        Else    '3264*2448

                            If Not ComboBox颜色格式.SelectedIndex = 0 Then
                                getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                            Else
                                If Config.isDelBackCol = True Then
                                    getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                                Else
                                    If RoateCount = 0 Or RoateCount = 2 Then
                                        GetBmp = New Bitmap(ImgWidth, ImgHeight, ImgWidth * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                    ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                        GetBmp = New Bitmap(ImgHeight, ImgWidth, ImgHeight * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Every camera width other than 3264 and 1600 takes this path, with no
                        ' ImageInsert step.
                        If Not myMainCam.maxWidth = 1600 Then '-----------------------2k------------------------
                            ReDim quiseBuf(图片宽度 * 图片高度 * 3)
                            qudiseData(imgptr, getptr(quiseBuf), 图片宽度, 图片高度)
                            If CheckBox去灰.Checked = True Then
                                hgb_qudise(getptr(quiseBuf), 图片宽度, 图片高度, 30, 10, 30)
                            End If
                            If Not ComboBox颜色格式.SelectedIndex = 0 Then
                                getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                            Else
                                If Config.isDelBackCol = True Then
                                    getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                                Else
                                    If RoateCount = 0 Or RoateCount = 2 Then
                                        GetBmp = New Bitmap(ImgWidth, ImgHeight, ImgWidth * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                    ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                        GetBmp = New Bitmap(ImgHeight, ImgWidth, ImgHeight * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                    End If
                                End If
                            End If
                        Else '--------------------1.3M---------------------------
                            ReDim quiseBuf(图片宽度 * 图片高度 * 3)
                            qudiseData(imgptr, getptr(quiseBuf), 图片宽度, 图片高度)
                            If CheckBox去灰.Checked = True Then
                                hgb_qudise(getptr(quiseBuf), 图片宽度, 图片高度, 30, 10, 30)
                            End If
                            ' The 1600 camera at index 0 is enlarged to 2000 x 1600, or 1600 x
                            ' 2000 when rotated, with a stride of 6000 or 4800 bytes.
                            If ComboBox主头分辨率.SelectedIndex = 0 Then    '2000*1600
                                If RoateCount = 0 Or RoateCount = 2 Then
                                    ImageInsert(getptr(quiseBuf), insertBuf, 图片宽度, 图片高度, 2000, 1600)
                                ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                    ImageInsert(getptr(quiseBuf), insertBuf, 图片宽度, 图片高度, 1600, 2000)
                                End If

                                If RoateCount = 0 Or RoateCount = 2 Then
                                    GetBmp = New Bitmap(2000, 1600, 3 * 2000, PixelFormat.Format24bppRgb, getptr(insertBuf))
                                End If

                                If RoateCount = 1 Or RoateCount = 3 Then
                                    GetBmp = New Bitmap(1600, 2000, 3 * 1600, PixelFormat.Format24bppRgb, getptr(insertBuf))
                                End If
                            Else

                                If Not ComboBox颜色格式.SelectedIndex = 0 Then
                                    getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                                Else
                                    If Config.isDelBackCol = True Then
                                        getbuf(mainBuf, getptr(quiseBuf), ImgWidth, ImgHeight)
                                    Else
                                        If RoateCount = 0 Or RoateCount = 2 Then
                                            GetBmp = New Bitmap(ImgWidth, ImgHeight, ImgWidth * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                        ElseIf RoateCount = 1 Or RoateCount = 3 Then
                                            GetBmp = New Bitmap(ImgHeight, ImgWidth, ImgHeight * 3, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If Config.命名方式 = 3 Then
                        BarCodeStr = GetBarCode(imgptr, 图片宽度, 图片高度)
                    End If

                    If isCut = False Then
                        Dim takePhotoThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf TakePhoto))
                        takePhotoThread.Start()
                    End If


                End If
                ' Cleared after the branch, so the next frame is not captured again unless
                ' isGetBmp is set again.
                isGetBmp = False
                ' This runs on every frame with a valid pointer while isCut is True, whether or
                ' not isGetBmp was set.
                If isCut = True Then
                    ReDim quiseBuf(图片宽度 * 图片高度 * 3)
                    qudiseData(imgptr, getptr(quiseBuf), 图片宽度, 图片高度)
                    If CheckBox去灰.Checked = True Then
                        hgb_qudise(getptr(quiseBuf), 图片宽度, 图片高度, 30, 10, 30)
                    End If
                    If RoateCount = 0 Or RoateCount = 2 Then
                        GetBmp = New Bitmap(ImgWidth, ImgHeight, 3 * ImgWidth, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                    ElseIf RoateCount = 1 Or RoateCount = 3 Then
                        GetBmp = New Bitmap(ImgHeight, ImgWidth, 3 * ImgHeight, PixelFormat.Format24bppRgb, getptr(quiseBuf))
                    End If
                    If Not ComboBox颜色格式.SelectedIndex = 0 Then
                        ' Here mainBuf is filled from the raw frame at imgptr, so the grey removal
                        ' above reaches only GetBmp.
                        getbuf(mainBuf, imgptr, ImgWidth, ImgHeight)
                    End If
                    If ComboBox颜色格式.SelectedIndex = 0 And Config.isDelBackCol = True Then
                        getbuf(mainBuf, imgptr, ImgWidth, ImgHeight)
                    End If
                    If Config.命名方式 = 3 Then
                        BarCodeStr = GetBarCode(imgptr, 图片宽度, 图片高度)
                    End If
                    Dim DoCutBitmap As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CutBitmap))
                    DoCutBitmap.Start()
                End If

            End If
            ' 2048 x 1536 gives a length of 9437184, and ReDim then allocates 9437185 bytes before
            ' getbuf copies from the raw frame.
            If startWiseShoot = True Then
                Dim length As Integer = ImgHeight * ImgWidth * 3
                ReDim mainBuf(length)
                getbuf(mainBuf, imgptr, ImgWidth, ImgHeight)
                startWiseShoot = False
            End If
            If Not bm Is Nothing Then
                ' Maps the source region, from srcLeft and srcTop at the full displayed size, onto
                ' a panel rectangle scaled by 放大倍数.
                gr_All.DrawImage(bm, New Rectangle(lessx, lessy, drawWidth, drawHeight), New Rectangle(srcLeft, srcTop, 图片宽度, 图片高度), GraphicsUnit.Pixel)
            End If

            If isCut = False Then
                If Config.是否纠偏 = True Then
                    ' 20 pairs cover all 40 entries, so every corner of all five outlines is
                    ' converted in place from image to panel coordinates.
                    For i As Integer = 0 To 19
                        '坐标变换
                        坐标变换2(return_val(i * 2), return_val(i * 2 + 1), 0)
                    Next
                    Dim myPen As Pen = New Pen(Color.FromArgb(255, Color.Green), 3)

                    If Not bm_缓存 Is Nothing Then
                        bm_缓存.Dispose()
                    End If
                    ' The overlay is rebuilt at panel size on every pass.
                    bm_缓存 = New Bitmap(Panel11.Width, Panel11.Height)
                    Using g As Graphics = Graphics.FromImage(bm_缓存)
                        Dim outlineCount As Integer
                        Dim outline As Integer
                        ' In multi-image crop mode five outlines are tried, and otherwise only the
                        ' first, which uses entries 0 to 7.
                        If Config.是否多图裁剪 = True Then
                            outlineCount = 5
                        Else
                            outlineCount = 1
                        End If
                        For outline = 1 To outlineCount Step 1
                            getCutParameter(return_val, outline)
                            ' Small outlines are skipped. For example, an x span of 15 is not
                            ' drawn even if the y span is 300.
                            If (x_max - x_min > 20) And (y_max - y_min > 20) Then
                                ' The four lines join corners 1 to 2, 2 to 3, 3 to 4 and 4 back to
                                ' 1. Each corner is an x,y pair inside the outline's 8 entries.
                                g.DrawLine(myPen, return_val((outline - 1) * 8 + 0), return_val((outline - 1) * 8 + 1), return_val((outline - 1) * 8 + 2), return_val((outline - 1) * 8 + 3))
                                g.DrawLine(myPen, return_val((outline - 1) * 8 + 2), return_val((outline - 1) * 8 + 3), return_val((outline - 1) * 8 + 4), return_val((outline - 1) * 8 + 5))
                                g.DrawLine(myPen, return_val((outline - 1) * 8 + 4), return_val((outline - 1) * 8 + 5), return_val((outline - 1) * 8 + 6), return_val((outline - 1) * 8 + 7))
                                g.DrawLine(myPen, return_val((outline - 1) * 8 + 6), return_val((outline - 1) * 8 + 7), return_val((outline - 1) * 8 + 0), return_val((outline - 1) * 8 + 1))
                            End If
                        Next
                        g.Dispose()
                    End Using
                    myPen.Dispose()
                    ' Drawn at 0,0 without scaling, because the corners are already in panel
                    ' coordinates.
                    gr_All.DrawImage(bm_缓存, 0, 0)
                End If
            End If


        End If
        If isCut = True Then
            ' This runs even when imgptr is 0. It reads a region a quarter of the image's size and
            ' offset. A 2048x1536 image with start 400,0 reads 512x384 from 100,0.
            gr_All.DrawImage(bm_缓存, New Rectangle(lessx, lessy, drawWidth, drawHeight), New Rectangle(srcLeft / 4, srcTop / 4, 图片宽度 / 4, 图片高度 / 4), GraphicsUnit.Pixel)
        End If


        ' The message shows for 3 seconds, measured with the system tick count in milliseconds.
        If GetTickCount() - 临时文字时间 < 3000 Then
            Dim myFont As Font = New Font("黑体", 48)
            Dim myBrush As SolidBrush = New SolidBrush(Color.Red)
            ' The point is the top-left corner of the text, so the text starts at the panel centre
            ' and extends right and down.
            Dim myPoint As PointF = New PointF(Panel11.Width / 2, Panel11.Height / 2)
            gr_All.DrawString(临时文字, myFont, myBrush, myPoint)
            myFont.Dispose()
            myBrush.Dispose()
        End If


        ' Any exception in acquiring or blitting is ignored, and the release steps below still
        ' run.
        Try
            hdcDest = grDest.GetHdc
            hdcSrc = grSrc.GetHdc
            hBitmap = bm_All.GetHbitmap
            hOldObject = SelectObject(hdcSrc, hBitmap)
            ' &HCC0020 is the GDI SRCCOPY operation. It copies a region the size of the form, not
            ' of Panel11.
            BitBlt(hdcDest, 0, 0, Width, Height, hdcSrc, 0, 0, &HCC0020)
        Catch ex As Exception
        End Try


        ' The previous object must be selected back before the bitmap is deleted. GetHbitmap
        ' creates a new GDI bitmap on every pass, so it is deleted every time.
        SelectObject(hdcSrc, hOldObject)
        DeleteObject(hBitmap)
        grDest.ReleaseHdc(hdcDest)
        grSrc.ReleaseHdc(hdcSrc)
        '---------------------------------------------------------------
        goflag = True
    End Sub
    ''' <summary>
    ''' An event-handler signature that lets a timer or similar event drive the per-frame render
    ''' with the stored frame pointer.
    ''' </summary>
    Public Sub 主头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        主头处理(mainFramePtr, 0)
    End Sub
    ''' <summary>
    ''' Maps a panel point back to an image pixel, the inverse of how 主头处理 places the image. With
    ''' 图片起始X 100, 放大倍数 50 and ImgWidth 2048, lessx is -50 and 变后w is 1024, so panel x 200 becomes
    ''' (200 + 50) * 2048 / 1024 = 500.
    ''' </summary>
    Private Sub 坐标变换(ByRef x As Integer, ByRef y As Integer, ByVal 方向 As Integer)
        Dim offsetLeft As Integer
        Dim offsetTop As Integer
        Dim lessx As Integer
        Dim lessy As Integer
        If 方向 = 0 Or 方向 = 2 Then
            If 图片起始X >= 0 Then
                ' A non-negative start is scaled to panel pixels. A negative start is already a
                ' panel shift, so it is used as is.
                lessx = -图片起始X * 放大倍数 / 100

            Else
                lessx = -图片起始X
            End If
            If 图片起始Y >= 0 Then
                lessy = -图片起始Y * 放大倍数 / 100

            Else
                lessy = -图片起始Y

            End If
            Dim 变后w As Integer = ImgWidth * 放大倍数 / 100
            Dim 变后H As Integer = ImgHeight * 放大倍数 / 100
            Dim tmpX As Integer
            Dim tmpY As Integer
            tmpX = (x - lessx) * ImgWidth / 变后w
            tmpY = (y - lessy) * ImgHeight / 变后H
            ' Clamping keeps the result inside 0 to ImgWidth - 1 and 0 to ImgHeight - 1, even for
            ' points off the drawn image.
            If tmpX < 0 Then
                tmpX = 0
            End If
            If tmpX > ImgWidth - 1 Then
                tmpX = ImgWidth - 1
            End If
            If tmpY < 0 Then
                tmpY = 0
            End If
            If tmpY > ImgHeight - 1 Then
                tmpY = ImgHeight - 1
            End If
            x = tmpX
            y = tmpY
        ElseIf 方向 = 1 Or 方向 = 3 Then
            If 图片起始X >= 0 Then
                offsetLeft = -图片起始X * 放大倍数 / 100

            Else
                offsetLeft = -图片起始X
            End If
            If 图片起始Y >= 0 Then
                offsetTop = -图片起始Y * 放大倍数 / 100

            Else
                offsetTop = -图片起始Y

            End If
            Dim 变后h As Integer = ImgHeight * 放大倍数 / 100
            Dim 变后w As Integer = ImgWidth * 放大倍数 / 100
            Dim tmpX As Integer
            Dim tmpY As Integer
            tmpX = (x - offsetLeft) * ImgHeight / 变后h
            tmpY = (y - offsetTop) * ImgWidth / 变后w
            If tmpX < 0 Then
                tmpX = 0
            End If
            If tmpX > ImgHeight - 1 Then
                tmpX = ImgHeight - 1
            End If
            If tmpY < 0 Then
                tmpY = 0
            End If
            If tmpY > ImgWidth - 1 Then
                tmpY = ImgWidth - 1
            End If
            x = tmpX
            y = tmpY
        End If
    End Sub
    ''' <summary>
    ''' Maps an image pixel to panel coordinates for direction 0 only, and other directions leave x
    ''' and y unchanged. With 图片起始X 100 and 放大倍数 50, 左 is -50, so x 500 becomes -50 + 250 = 200, the
    ''' reverse of 坐标变换.
    ''' </summary>
    Private Sub 坐标变换2(ByRef x As Integer, ByRef y As Integer, ByVal 方向 As Integer)
        If 方向 = 0 Then
            Dim 左 As Integer
            Dim 上 As Integer
            If 图片起始X >= 0 Then
                左 = -图片起始X * 放大倍数 / 100
            Else
                左 = -图片起始X
            End If
            If 图片起始Y >= 0 Then
                上 = -图片起始Y * 放大倍数 / 100
            Else
                上 = -图片起始Y
            End If
            Dim 变后x As Integer = x * 放大倍数 / 100
            Dim 变后Y As Integer = y * 放大倍数 / 100
            Dim tmpx As Integer
            Dim tmpy As Integer
            tmpx = 左 + 变后x
            tmpy = 上 + 变后Y
            x = tmpx
            y = tmpy
        End If
    End Sub

    ''' <summary>
    ''' Turns the ID-card merge mode on or off, toggling the companion ShenFenZheng window and the
    ''' related controls.
    ''' </summary>
    Private Sub CheckBox身份证_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox身份证.CheckedChanged
        Dim screenArea As Rectangle
        If CheckBox身份证.Checked = False Then
            ShenFenZheng.Close()
            Button主头拍照.Text = "拍照"
            Label身份证间隔.Enabled = False
            TextBox身份证间距.Enabled = False
            Label身份证厘米.Enabled = False
            ' Puts auto-correction back to the state saved when the mode was switched on.
            If 上一次纠边 = True Then
                CheckBox自动纠偏.Checked = True
            Else
                CheckBox自动纠偏.Checked = False
            End If
            ' The four page bitmaps are disposed but still referenced, so any code that later uses
            ' them must create new ones.
            If Not oneBmp Is Nothing Then
                oneBmp.Dispose()
            End If
            If Not twoBmp Is Nothing Then
                twoBmp.Dispose()
            End If
            If Not threeBmp Is Nothing Then
                threeBmp.Dispose()
            End If
            If Not fourBmp Is Nothing Then
                fourBmp.Dispose()
            End If
        Else
            ' The image-join and QR options are cleared before the ID-card mode sets its own
            ' layout: vertical, two pages.
            CheckBox图像合并.Checked = False
            CheckBoxQR.Checked = False
            Label身份证间隔.Enabled = True
            TextBox身份证间距.Enabled = True
            Label身份证厘米.Enabled = True
            Button主头拍照.Text = "合并拍照"
            CheckBox垂直.Checked = True
            CheckBox水平.Checked = False
            CheckBoxTwo.Checked = True
            CheckBoxFour.Checked = False
            上一次纠边 = CheckBox自动纠偏.Checked
            CheckBox自动纠偏.Checked = True
            ShenFenZheng.Show()
            takePhotoCount = 0
            ' When both windows fit side by side, they are centred as a pair. A working width of
            ' 1920, form width 1200 and side window 400 give Left 160 and a side window at 1361.
            If Me.Width <= Screen.PrimaryScreen.WorkingArea.Width - ShenFenZheng.Width Then
                screenArea = Screen.PrimaryScreen.WorkingArea
                Me.Left = (screenArea.Width - (ShenFenZheng.Width + Me.Width)) / 2
                screenArea = Screen.PrimaryScreen.WorkingArea
                Me.Top = (screenArea.Height - Me.Height) / 2
                ShenFenZheng.Top = Me.Top + 25
                ShenFenZheng.Left = Me.Left + Me.Width + 1
                ShenFenZheng.TopMost = True
            Else
                ShenFenZheng.Top = Me.Top + 50
                ' Here the position comes from the form's width rather than its Left, so the side
                ' window sits over the form's right part only when the form is at the screen's
                ' left edge.
                ShenFenZheng.Left = Me.Width - ShenFenZheng.Width - 25
                ShenFenZheng.TopMost = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the autofocus button in the toolbar.
    ''' </summary>
    Private Sub 隐藏自动对焦按键()
        ToolStripButtonFocus.Visible = False
    End Sub

End Class
