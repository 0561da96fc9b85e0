Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

#Region "字段"
    ''' <summary>
    ''' At class level Dim declares Private fields, so only the few marked Public below can be
    ''' reached from other classes. Every Integer and Boolean field here starts at 0 or False until
    ''' some code sets it.
    ''' </summary>
    Dim rora As Integer
    ''' <summary>
    ''' Several names before one As share that type, so framecount and temcount are both Integer.
    ''' The same holds for every multi-name line in this region.
    ''' </summary>
    Dim framecount, temcount As Integer
    Dim isAutoFocusThrRun As Boolean
    Dim FocuCount, CcFocuCount As Integer
    Dim isSteady2 As Boolean
    Dim SteadyCount2 As Integer
    Public isOpenMainCam As Boolean
    Dim isExistCam As Boolean
    Dim allCamCount As Integer
    Dim 裁边间隔 As Integer
    ''' <summary>
    ''' An array declared with empty parentheses holds no array yet. return_val2 and every other
    ''' such field here is Nothing until assigned, and it must be created before it is indexed.
    ''' </summary>
    Dim return_val2() As Integer
    ''' <summary>
    ''' The outlines of the frame that was captured, in image pixels, for 纠偏拍照.
    ''' </summary>
    Dim pVal() As Integer
    Dim isComboboxchange1 As Boolean
    Dim thePdfCount As Integer
    ''' <summary>
    ''' Both lists are declared without New, so each stays Nothing until some method creates it.
    ''' Adding to either one before then throws a NullReferenceException.
    ''' </summary>
    Dim pdfPathList, tifPathList As List(Of String)
    Dim close_state As Integer
    Dim ismax As Boolean
    Dim CursorX, CursorY, CurCount As Integer
    Dim isAreaTakePhoto As Boolean
    Dim AreaCount As Integer
    ''' <summary>
    ''' The crop rectangle, in the quarter-scale image space MouseMove and MouseUp use.
    ''' </summary>
    Dim RcDraw As Rectangle
    Public shotCount As Integer
    Dim CharIsNormal As Boolean
    Dim iscomboboxchang2 As Boolean
    ''' <summary>
    ''' 0 no secondary picture in the capture, 1 picture in picture, 2 side by side, 3 stacked.
    ''' </summary>
    Dim JoinInMainCam As Integer
    Dim pIsDown As Boolean
    Dim changcount2, changcount As Integer
    Dim isChangeMainCam, isChangePix As Boolean
    Dim pSelecteIndex As Integer
    Dim frame_num As Integer
    Dim 绘图模式 As Integer
    Dim isGetSecBmp As Boolean
    Dim re() As Integer
    ''' <summary>
    ''' 0, 90, 180 or 270: how far the main frame is turned between the device and 主头处理.
    ''' </summary>
    Dim 翻转角度 As Integer
    Dim iScans As Integer
    Dim runone As Boolean
    Dim 左键按下 As Boolean
    Dim isDragRcDraw As Boolean
    ''' <summary>
    ''' Point and Rectangle are structures, so these fields start at 0,0 rather than Nothing. The
    ''' rectangles on the later line also start with zero width and height.
    ''' </summary>
    Dim point1_rec, point2_rec As Point
    Public isWiseShoot As Boolean
    Dim vsBuf() As Byte
    Dim wisecount As Integer
    Dim xxxbuf() As Integer
    Dim isljb As Boolean
    Public xcValue As Integer
    Public RangeValue As Integer
    Dim isSFZshoot As Boolean
    ''' <summary>
    ''' 1 fit, 2 stretch to the page, 3 actual size (PrintDocument1_PrintPage).
    ''' </summary>
    Dim print_type As Integer
    Dim isCopy, isCopytoprint As Boolean
    Dim goflag2 As Boolean
    ''' <summary>
    ''' Each of the four names carries its own parentheses, so all four are Integer arrays, and each
    ''' starts as Nothing.
    ''' </summary>
    Dim mImgWidth(), mImgHeight(), sImgWidth(), sImgHeight() As Integer
    Dim mWaterMark As Mywatermark
    Dim myCursor As Cursor
    Dim top_rec, TopRight_rec, Right_rec, BottomRight_rec, Bottom_rec, BottomLeft_rec, Left_rec, TopLeft_rec As Rectangle
    Dim 亮度默认值 As Integer
    Public 曝光最小值, 曝光最大值 As Integer
    Dim 曝光默认值 As Integer
    Dim CMP_SRC(), CMP_BUF(), secBuf() As Byte
    ''' <summary>
    ''' An IntPtr field starts as IntPtr.Zero, so comparing it with IntPtr.Zero tells whether a
    ''' pointer has been stored yet.
    ''' </summary>
    Dim secFramePtr As IntPtr
    Dim last_w, last_h As Integer
    ''' <summary>
    ''' The turn, in degrees, that makes the page of getCutParameter upright.
    ''' </summary>
    Dim 角度 As Single
    ''' <summary>
    ''' String fields start as Nothing, not as a zero-length string, so code that reads them must
    ''' allow for Nothing.
    ''' </summary>
    Dim multiPDFpath, printpath, 条码命名 As String
    Dim ScanFormTop, ScanFormLeft, ScanFormWidth, ScanFormHeight As Integer
#End Region

#Region "摄像头库"
    ''' <summary>
    ''' A Declare without Ansi or Unicode uses Ansi marshaling. A Byte array passed ByVal in these
    ''' declarations reaches the native code as a pointer to its first element, with no length
    ''' attached. Each buffer must therefore already be large enough for whatever the native
    ''' function reads or writes.
    ''' </summary>
    Public Declare Function CAMAPI_CameraCount Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' len travels separately from buf, so it must not exceed buf.Length, or the native side may
    ''' write past the end of the array.
    ''' </summary>
    Public Declare Function CAMAPI_CameraName Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal buf() As Byte, ByVal len As Integer) As Integer
    Public Declare Function CAM_GetDevCount Lib "KHCAPDLL.dll" () As Integer
    Public Declare Function CAM_EnumFormat Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal formats() As Integer, ByVal buf() As Byte) As Integer
    Public Declare Function CAM_GetDevPID Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal buf() As Byte) As Integer
    ''' <summary>
    ''' The six ByRef integers are passed as pointers, which lets one call fill the minimum,
    ''' maximum, step, default, current value and auto flag. CAM_CtlGetA takes the same shape.
    ''' </summary>
    Public Declare Function CAM_ProGetA Lib "KHCAPDLL.dll" (ByVal prop As Integer, ByRef min As Integer, ByRef max As Integer, ByRef [step] As Integer, ByRef def As Integer, ByRef cur As Integer, ByRef autoFlag As Integer) As Integer
    Public Declare Function CAM_ProSetA Lib "KHCAPDLL.dll" (ByVal prop As Integer, ByVal value As Integer, ByVal flag As Integer) As Integer
    Public Declare Function CAM_CtlGetA Lib "KHCAPDLL.dll" (ByVal ctl As Integer, ByRef min As Integer, ByRef max As Integer, ByRef [step] As Integer, ByRef def As Integer, ByRef cur As Integer, ByRef autoFlag As Integer) As Integer
    Public Declare Function CAM_CtlSetA Lib "KHCAPDLL.dll" (ByVal ctl As Integer, ByVal value As Integer, ByVal flag As Integer) As Integer
    ''' <summary>
    ''' Passing the CamCallFunc delegate to native code does not keep the delegate alive. The caller
    ''' must hold a reference to it for as long as the device stays open; otherwise the garbage
    ''' collector may free it and the next callback fails.
    ''' </summary>
    Public Declare Function OpenDeviceA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal mode As Integer, ByVal w As Integer, ByVal h As Integer, ByVal callback As CamCallFunc) As Integer
    Public Declare Function OpenDeviceB Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal mode As Integer, ByVal w As Integer, ByVal h As Integer, ByVal callback As CamCallFunc) As Integer
    ''' <summary>
    ''' Each Close call pairs with the Open call of the same letter, A or B.
    ''' </summary>
    Public Declare Sub CloseDeviceA Lib "KHCAPDLL.dll" ()
    Public Declare Sub CloseDeviceB Lib "KHCAPDLL.dll" ()
    Public Declare Function CAM_FocusA Lib "KHCAPDLL.dll" () As Integer
    Public Declare Function CAM_SettingsA Lib "KHCAPDLL.dll" (ByVal owner As IntPtr) As Integer
    Public Declare Function CAM_SettingsB Lib "KHCAPDLL.dll" (ByVal owner As IntPtr) As Integer
#End Region

#Region "图像库"
    ''' <summary>
    ''' An IntPtr parameter takes raw memory, such as BitmapData.Scan0 from LockBits, and that
    ''' memory must stay locked until the call returns. DetectPages and skRecogBarcodeImage below
    ''' follow the same rule.
    ''' </summary>
    Public Declare Function ImageRotate Lib "ImageBinarization.dll" (ByVal src As IntPtr, ByVal dst As IntPtr, ByVal w As Integer, ByVal h As Integer, ByVal angle As Integer) As Integer
    Public Declare Function toGray8Bit Lib "ImageBinarization.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    Public Declare Function otsu Lib "ImageBinarization.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x1 As Integer, ByVal y1 As Integer) As Integer
    Public Declare Function toBlackWhite8Bit Lib "ImageBinarization.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal threshold As Integer) As Integer
    Public Declare Function DelBackColor2 Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    ''' <summary>
    ''' The marshaler adds no terminating zero to a Byte array. A path passed here, or to the
    ''' PdfMaker calls, must carry its own terminator if the native code reads it as a C string.
    ''' </summary>
    Public Declare Function DelBackColor Lib "ToBlankWhite.dll" (ByVal path() As Byte) As Integer
    Public Declare Function get_average Lib "mydll.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    Public Declare Function biankuang Lib "mydll.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal ave As Integer, ByVal gate As Integer, ByVal point() As Integer) As Integer
    Public Declare Function CompareBuf Lib "mydll.dll" (ByVal cur() As Byte, ByVal prev() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal diff As Integer, ByVal range As Integer) As Integer
    Public Declare Function CompareBuf2 Lib "mydll.dll" (ByVal cur() As Byte, ByVal prev() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal diff As Integer, ByVal range As Integer) As Integer
    Public Declare Function CheckPaper Lib "mydll.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    Public Declare Function DetectPages Lib "jiupian.dll" (ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer, ByVal corners() As Integer) As Integer
    Public Declare Function skRecogBarcodeImage Lib "BarcodeRecog.dll" (ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer, ByVal result() As Byte) As Integer
    ''' <summary>
    ''' The bitmap bytes arrive with no width, height or length, so any size the native side uses
    ''' must come from the bytes themselves.
    ''' </summary>
    Public Declare Function GetDirectionFromBMP Lib "TextDirection.dll" (ByVal bmp() As Byte) As Integer
    Public Declare Function pdf_start Lib "PdfMaker.dll" (ByVal path() As Byte) As Integer
    Public Declare Function pdf_addPage Lib "PdfMaker.dll" (ByVal jpegPath() As Byte) As Integer
    Public Declare Function pdf_end Lib "PdfMaker.dll" () As Integer
#End Region

#Region "系统"
    ''' <summary>
    ''' The Win32 call writes up to size characters into value and returns how many it copied, not
    ''' counting the terminating zero. It falls back to def when the key is absent.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal section As String, ByVal key As String, ByVal def As String, ByVal value As String, ByVal size As Integer, ByVal file As String) As Integer
    ''' <summary>
    ''' Win32 returns nonzero on success. Passing Nothing as key removes the whole section, and
    ''' passing Nothing as value removes only that key.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal section As String, ByVal key As String, ByVal value As String, ByVal file As String) As Integer
    ' The strings only go in, so they are passed as plain strings; vbNullString becomes NULL.
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal verb As String, <MarshalAs(UnmanagedType.LPStr)> ByVal file As String, <MarshalAs(UnmanagedType.LPStr)> ByVal params As String, <MarshalAs(UnmanagedType.LPStr)> ByVal dir As String, ByVal show As Integer) As IntPtr
#End Region

End Class
