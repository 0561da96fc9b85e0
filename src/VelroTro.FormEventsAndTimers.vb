' Drives the form's load, key, wheel and resize events and runs the camera through several
' WinForms timers. Load applies the configuration to the controls, then enables Timer_CheckDev.
' That timer polls the camera count, opens the main camera when one appears, rebuilds both camera
' lists when the count changes and tears everything down when none are left. Key presses, the
' burst timer and the auto-shoot timer do not capture directly: they raise isGetBmp (and sometimes
' isJoinTakePhoto). Camera switching and shutdown are split across consecutive ticks of Timer2切换,
' Timer3切换 and TimerClose, one step per tick, so each close gets a full tick before the next open
' or exit.
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Drawing.Drawing2D
Imports Spire.Pdf
Imports Spire.Pdf.Exporting.XPS.Schema
Imports System.Drawing.Printing
Imports spire.Pdf.Graphics
Imports Microsoft.VisualBasic.Devices
Imports System.Threading
Imports Spire.Pdf.General
Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form
#Region"摄像头初始化及设定事件"
    Private Sub Scan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Mono's label-edit box of the file list is a control of the form, so its keys come here
        ' too (on Windows the list's own edit box keeps them): they rename, they do not capture.
        If ListView1.Contains(ActiveControl) Then Exit Sub
        ' Either key requests a capture.
        If e.KeyValue = Keys.F12 Or e.KeyValue = Keys.Enter Then
            ' When JoinInMainCam is 1 the view is refitted to Panel11 before the capture flag is
            ' raised.
            If JoinInMainCam = 1 Then SuitableSize()
            ' In isSFZshoot mode the key does nothing while SFZ_out.jpg exists in the application
            ' folder. Otherwise auto-correction is forced on, in Config and on its checkbox,
            ' before the capture.
            If isSFZshoot Then
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\SFZ_out.jpg") Then Exit Sub
                Config.是否纠偏 = True
                If Not CheckBox自动纠偏.Checked Then CheckBox自动纠偏.Checked = True
            End If
            ' With isWiseShoot set, keys raise no capture; in that mode Timer智能连拍 sets isGetBmp
            ' itself.
            If isWiseShoot = False Then
                ' With the second camera open and JoinInMainCam non-zero, isJoinTakePhoto is
                ' raised along with isGetBmp.
                If JoinInMainCam <> 0 And isOpenSecCam Then isJoinTakePhoto = True
                isGetBmp = True

            End If
        End If
    End Sub
    Private Sub Scan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the form is as tall or as wide as the primary screen's working area, both of its
        ' dimensions are set to the working area's; centring happens later, after CamControl_Load.
        If Screen.PrimaryScreen.WorkingArea.Height <= Me.Height Or Screen.PrimaryScreen.WorkingArea.Width <= Me.Width Then
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        End If
        Dim nimocount As Integer = 0
        ' Counts running processes with the first name and asks the two other named processes to
        ' close their main windows; CloseMainWindow is a request, not a kill.
        For Each p As Process In Process.GetProcesses
            If p.ProcessName = "NimoScan_Window_2010" Then
                nimocount = nimocount + 1
            End If
            If p.ProcessName = "NimoView_2012" Then
                p.CloseMainWindow()
            End If
            If p.ProcessName = "NimoShow" Then
                p.CloseMainWindow()
            End If

        Next

        ' With more than one instance of the first name running, exactly one of them is killed:
        ' the first one found by the second enumeration.
        If nimocount > 1 Then
            For Each p1 As Process In Process.GetProcesses
                If p1.ProcessName = "NimoScan_Window_2010" Then
                    p1.Kill()
                    Exit For
                End If
            Next
        End If

        ' ConfigInit runs before any Config value below is read or shown.
        ConfigInit()
        当前日期 = Format(Now, "yyyy-MM-dd")
        TextBox命名.Text = Config.命名规则
        TextBox后缀.Text = Config.命名后缀
        Config.命名规则 = TextBox命名.Text
        ' Config.身份证间距 is set to 5 on every load, whatever value was stored, and then shown in its
        ' textbox.
        Config.身份证间距 = 5
        上一次纠边 = Config.是否纠偏
        isMyDev = True
        条码命名 = ""
        TextBox身份证间距.Text = Config.身份证间距
        ' Config.命名方式 values 1 to 5 check RadioButton1 to RadioButton5 and clear the other four;
        ' any other value leaves all five as the designer set them.
        If Config.命名方式 = 1 Then
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        ElseIf Config.命名方式 = 2 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        ElseIf Config.命名方式 = 3 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = True
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        ElseIf Config.命名方式 = 4 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = True
            RadioButton5.Checked = False
        ElseIf Config.命名方式 = 5 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = True
        End If
        TextBoxXDPI.Text = Config.XDPI
        TextBoxYDPI.Text = Config.YDPI
        ' Device polling is enabled before CamControl_Load, but a WinForms timer ticks on this UI
        ' thread, so its first tick cannot run until Load returns.
        Timer_CheckDev.Enabled = True
        CamControl_Load()
        ' Centres the form in the working area. The division gives a Double that is rounded when
        ' assigned, e.g. a working height of 1040 and a form height of 700 give Top 170.
        Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        SaveConfig()
        FilePropertie.isOpen = False
        ' bm_缓存 starts as a 240x320 bitmap; ToolStripButton裁剪_Click disposes it and creates a new
        ' one.
        bm_缓存 = New Bitmap(240, 320)
        PrintDocument1 = New Drawing.Printing.PrintDocument
        initdll()
        隐藏自动对焦按键()
    End Sub
    Private Sub Scan_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' A standard wheel notch gives Delta 120. With 3 scroll lines, 120*3/150 = 2.4 rounds to
        ' 2, so forward scrolling calls ZoomOut. Backward scrolling, or a small delta that rounds
        ' to 0, calls ZoomIn. Zooming is ignored while JoinInMainCam is non-zero.
        If CInt(e.Delta * SystemInformation.MouseWheelScrollLines / 150) > 0 Then
            If JoinInMainCam = 0 Then
                ZoomOut()
            End If

        Else
            If JoinInMainCam = 0 Then
                Call ZoomIn()
            End If
        End If
    End Sub
    Private Sub Scan_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centres ToolStrip1 horizontally within GroupBox15 on every resize.
        ToolStrip1.Left = (GroupBox15.Width - ToolStrip1.Width) / 2
        ' While the main camera is open, every resize refits the image to Panel11's new size.
        If isOpenMainCam Then
            SuitableSize()
        End If
        ' Minimising unchecks both the image-join and ID-card checkboxes.
        If Me.WindowState = FormWindowState.Minimized Then
            CheckBox图像合并.Checked = False
            CheckBox身份证.Checked = False
        End If
    End Sub
    Public Sub SecCamTakePhoto()
        ' Control.Invoke runs SecCap_Click on the UI thread and blocks the calling thread until it
        ' returns, so a worker thread can safely trigger it.
        Me.Invoke(New EventHandler(AddressOf SecCap_Click))
    End Sub
    Public Sub setConfigParameter()
        ' Each Config value is written as a key under section SET of an ini file in the user's
        ' Personal folder.
        Dim iniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\RalretraOFFICESET.ini"
        WritePrivateProfileString("SET", "ImgIndex", Config.图像序号, iniPath)
        WritePrivateProfileString("SET", "FileIndex", Config.文件格式Index, iniPath)
        WritePrivateProfileString("SET", "ColorIndex", Config.颜色格式Index, iniPath)
        WritePrivateProfileString("SET", "WaterString", Config.水印内容, iniPath)
        WritePrivateProfileString("SET", "FontIndex", Config.字体Index, iniPath)
        WritePrivateProfileString("SET", "WaterColor", Config.水印颜色选择Index, iniPath)
        WritePrivateProfileString("SET", "OffSetX", Config.水印偏移X, iniPath)
        WritePrivateProfileString("SET", "OffSetY", Config.水印偏移Y, iniPath)
        WritePrivateProfileString("SET", "FontSize", Config.fontsize, iniPath)
        WritePrivateProfileString("SET", "Alpa", Config.alpa, iniPath)
        WritePrivateProfileString("SET", "ResolutionStr", Config.ResolutionStr, iniPath)
        ' RotateDir is taken from the live RoateCount just before it is written.
        Config.RotateDir = RoateCount
        WritePrivateProfileString("SET", "RotateDir", Config.RotateDir, iniPath)
        WritePrivateProfileString("SET", "isQrCheck", Config.isQrCheck, iniPath)
        WritePrivateProfileString("SET", "PrintType", Config.PrintType, iniPath)
        WritePrivateProfileString("SET", "isAddMark", Config.isAddMark, iniPath)
        WritePrivateProfileString("SET", "isCheckDir", Config.isCheckDir, iniPath)
        WritePrivateProfileString("SET", "PdfEncrypt", Config.PdfEncrypt, iniPath)
        WritePrivateProfileString("SET", "addSound", Config.addSound, iniPath)
        WritePrivateProfileString("SET", "IsAddTime", Config.是否添加时间, iniPath)
        WritePrivateProfileString("SET", "secCamTop", Config.secCamTop, iniPath)
        WritePrivateProfileString("SET", "secCamLeft", Config.secCamLeft, iniPath)
        WritePrivateProfileString("SET", "brightness", Config.亮度值, iniPath)
        WritePrivateProfileString("SET", "exposure", Config.曝光值, iniPath)
        WritePrivateProfileString("SET", "AutoExposure", Config.是否自动曝光, iniPath)
        WritePrivateProfileString("SET", "NameType", Config.命名方式, iniPath)
        ' An empty naming rule or suffix is replaced by a placeholder, so those two keys are never
        ' written empty; this also changes the in-memory Config.
        If Config.命名规则 = "" Then
            Config.命名规则 = "NULL"
        End If
        WritePrivateProfileString("SET", "NameRule", Config.命名规则, iniPath)
        If Config.命名后缀 = "" Then
            Config.命名后缀 = "0001"
        End If
        WritePrivateProfileString("SET", "NameSuffix", Config.命名后缀, iniPath)
        WritePrivateProfileString("SET", "iscorrect", Config.是否纠偏, iniPath)
        WritePrivateProfileString("SET", "ismorecut", Config.是否多图裁剪, iniPath)
        WritePrivateProfileString("SET", "DelBackCol", Config.isDelBackCol, iniPath)
        WritePrivateProfileString("SET", "ImgQuality", Config.图像质量, iniPath)
        WritePrivateProfileString("SET", "XDPI", Config.XDPI, iniPath)
        WritePrivateProfileString("SET", "YDPI", Config.YDPI, iniPath)
        WritePrivateProfileString("SET", "blackToWhite", Config.是否黑边补白, iniPath)
        WritePrivateProfileString("SET", "quhui", Config.是否去灰, iniPath)
    End Sub

    Private Sub SuitableSize()
        ' Rotations 0 and 2 keep the image's width and height; 1 and 3 swap them. Any other
        ' RoateCount leaves the zoom and offsets unchanged but still refreshes the zoom text.
        If RoateCount = 0 Or RoateCount = 2 Then
            ' An image smaller than Panel11 in both axes is shown at 100% and centred with
            ' negative start offsets, e.g. 800x600 in a 1000x800 panel gives start X -100 and
            ' start Y -100.
            If ImgWidth < Panel11.Width And ImgHeight < Panel11.Height Then
                放大倍数 = 100
                图片起始X = 0 - (Panel11.Width - ImgWidth) / 2
                图片起始Y = 0 - (Panel11.Height - ImgHeight) / 2
            ElseIf ImgWidth / ImgHeight >= Panel11.Width / Panel11.Height Then
                放大倍数 = Panel11.Width * 100 / ImgWidth
                图片起始X = 0
                图片起始Y = -(Panel11.Height - Panel11.Width * (ImgHeight / ImgWidth)) / 2
            Else
                放大倍数 = Panel11.Height * 100 / ImgHeight
                图片起始X = -(Panel11.Width - Panel11.Height * (ImgWidth / ImgHeight)) / 2
                图片起始Y = 0
            End If
        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            ' f and g hold the rotated width and height, so the same three cases as above apply.
            Dim f As Integer = ImgHeight
            Dim g As Integer = ImgWidth
            If (f < Panel11.Width And g < Panel11.Height) Then
                放大倍数 = 100
                图片起始X = 0 - (Panel11.Width - f) / 2
                图片起始Y = 0 - (Panel11.Height - g) / 2
            ElseIf f / g >= Panel11.Width / Panel11.Height Then
                放大倍数 = Panel11.Width * 100 / f
                图片起始X = 0
                图片起始Y = -(Panel11.Height - Panel11.Width * (g / f)) / 2
            Else
                放大倍数 = Panel11.Height * 100 / g
                图片起始X = -(Panel11.Width - Panel11.Height * (f / g)) / 2
                图片起始Y = 0
            End If
        End If
        临时文字 = 放大倍数.ToString & "%"
        临时文字时间 = GetTickCount()
    End Sub
    Public Sub TakePhoto()
        Me.BeginInvoke(New EventHandler(AddressOf TakePhoto_Click))
    End Sub
    Private Sub TextBox身份证间距_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox身份证间距.KeyPress
        ' Only digits and Backspace are accepted as keystrokes; text pasted into the box does not
        ' pass through KeyPress.
        If Char.IsDigit(e.KeyChar) = True Or e.KeyChar = vbBack Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub TextBoxXDPI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxXDPI.KeyPress
        ' Same digit-only keystroke filter as the spacing box.
        If Char.IsDigit(e.KeyChar) = True Or e.KeyChar = vbBack Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxYDPI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxYDPI.KeyPress
        If Char.IsDigit(e.KeyChar) = True Or e.KeyChar = vbBack Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox后缀_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox后缀.KeyPress
        If Char.IsDigit(e.KeyChar) = True Or e.KeyChar = vbBack Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox命名_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox命名.KeyPress
        ' Blocks the nine characters Windows forbids in file names, plus & and !; every other key,
        ' including control keys, passes through.
        If Not e.KeyChar = "\" And Not e.KeyChar = "/" And Not e.KeyChar = ":" And Not e.KeyChar = "*" And Not e.KeyChar = "?" And Not e.KeyChar = """" And Not e.KeyChar = "<" And Not e.KeyChar = ">" And Not e.KeyChar = "|" And Not e.KeyChar = "&" And Not e.KeyChar = "!" Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Timer_CheckDev_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CheckDev.Tick
        Dim count As Integer
        count = CAMAPI_CameraCount()
        ' The first time a camera is present while none is open, the count is stored and the timer
        ' is paused for CheckPix_OpenMainCam, so no tick can start during that call.
        If count > 0 Then
            isExistCam = True
            If isOpenMainCam = False Then
                allCamCount = count
                Timer_CheckDev.Enabled = False
                CheckPix_OpenMainCam()
                Timer_CheckDev.Enabled = True
            End If
            ' isOpenMainCam may have just become true, but allCamCount was just set to count, so
            ' the lists are rebuilt only on later ticks when cameras are added or removed.
            If isOpenMainCam Then
                If count <> allCamCount Then
                    ComboBox主摄像头.Items.Clear()
                    ComboBox副摄像头.Items.Clear()
                    Dim nameBuf As Byte() = New Byte(2048) {}
                    For i As Integer = 0 To count - 1
                        ' The buffer holds 2049 bytes (indices 0 to 2048), and 2048 is passed as
                        ' its length, so the last byte stays 0. Names are decoded as GB2312 up to
                        ' their closing 0.
                        CAMAPI_CameraName(i, nameBuf, 2048)
                        Dim cameraName As String = System.Text.Encoding.GetEncoding("gb2312").GetString(nameBuf, 0, Array.IndexOf(nameBuf, CByte(0)))
                        ComboBox主摄像头.Items.Add(cameraName)
                        ComboBox副摄像头.Items.Add(cameraName)
                    Next
                    allCamCount = count
                    ' After both lists are rebuilt, the selection resets to camera 0 and
                    ' CheckPix_ChangeMainCam is called.
                    myMainCam.id = 0
                    ComboBox主摄像头.SelectedIndex = myMainCam.id
                    CheckPix_ChangeMainCam()
                End If
            End If
        Else
            ' Losing all cameras is handled once, on the first tick that sees zero. Cameras are
            ' closed, the state flags are cleared, all four combo boxes are emptied, the
            ' second-camera box is unchecked and Panel10 is hidden.
            If isExistCam = True Then
                isExistCam = False
                CloseCamera()
                isOpenMainCam = False
                FilePropertie.isOpen = False
                ComboBox主摄像头.Items.Clear()
                ComboBox副摄像头.Items.Clear()
                ComboBox副头分辨率.Items.Clear()
                ComboBox主头分辨率.Items.Clear()
                CheckBox打开副摄像头.Checked = False
                Panel10.Hide()
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '重新开始
        Dim point0 As Point = Cursor.Position
        ' Each tick on which the cursor has not moved since the last tick adds to CurCount.
        If Math.Abs(point0.X - CursorX) = 0 And Math.Abs(point0.Y - CursorY) = 0 Then
            CurCount = CurCount + 1
        End If
        '鼠标开始移动
        Dim point1 As Point = Cursor.Position
        Dim point2 As Point = Cursor.Position
        ' Any movement shows Panel8 again and restarts the idle count.
        If Math.Abs(point1.X - CursorX) > 0 Or Math.Abs(point2.Y - CursorY) > 0 Then
            Panel8.Visible = True
            CurCount = 0
        End If
        '鼠标停止？
        If CurCount > 25 Then
            Panel8.Visible = False
        End If
        ' The position is stored at the end of each tick for the next tick's comparison.
        CursorX = Cursor.Position.X
        CursorY = Cursor.Position.Y
    End Sub

    Private Sub Timer2切换_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2切换.Tick
        ' Switches the main camera over three ticks: tick 1 closes it, tick 2 reopens it if
        ' 判断PID是否通过 accepts the id, and tick 3 stops the timer and resets changcount.
        changcount = changcount + 1
        If changcount = 1 Then
            CloseCamera()
        ElseIf changcount = 2 Then
            Dim ispass As Boolean = 判断PID是否通过(myMainCam.id)
            If ispass Then
                Try
                    ' A non-zero return from OpenCamera counts as failure: both change flags are
                    ' cleared and isOpenMainCam is left as it was. changcount keeps advancing, so
                    ' tick 3 still stops the timer.
                    If OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height) <> 0 Then
                        isChangeMainCam = False
                        isChangePix = False
                        Exit Sub
                    End If
                    isOpenMainCam = True
                    FilePropertie.isOpen = True
                    SuitableSize()
                Catch ex As Exception
                End Try
            End If
        ElseIf changcount = 3 Then
            Timer2切换.Enabled = False
            changcount = 0
        End If
    End Sub

    Private Sub Timer3切换_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3切换.Tick
        ' The second camera is switched in the same three-tick sequence, counted by changcount2.
        changcount2 = changcount2 + 1
        If changcount2 = 1 Then
            CloseCamera2()
        ElseIf changcount2 = 2 Then
            Dim ispass As Boolean = 判断PID是否通过(mySecCam.id)
            If ispass Then
                Try
                    ' If opening at the chosen size fails, the first listed resolution of at most
                    ' 307200 pixels is used instead (640x480 = 307200 qualifies); index stays 0 if
                    ' none qualifies. This path exits without setting isOpenSecCam or repainting
                    ' Panel10.
                    If OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height) <> 0 Then
                        Dim index As Integer = 0
                        For i As Integer = 0 To sImgWidth.Length - 1
                            If sImgWidth(i) * sImgHeight(i) <= 307200 Then
                                index = i
                                Exit For
                            End If
                        Next
                        mySecCam.width = sImgWidth(index)
                        mySecCam.height = sImgHeight(index)
                        OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height)
                        ComboBox副头分辨率.SelectedIndex = index
                        Exit Sub
                    End If
                    isOpenSecCam = True
                    ' Panel10 is scaled by the larger of two ratios: main height to panel height
                    ' and main width to panel width. E.g. a 2592x1944 main image in a 1000x600
                    ' panel gives max(3.24, 2.592) = 3.24, so a 640x480 second stream becomes
                    ' about 198x148.
                    Dim tempx As Double = myMainCam.height / Panel11.Height
                    Dim tempy As Double = myMainCam.width / Panel11.Width
                    If tempx < tempy Then
                        tempx = tempy
                    End If
                    Panel10.Width = mySecCam.width / tempx
                    Panel10.Height = mySecCam.height / tempx

                Catch ex As Exception
                    Panel10.Invalidate()
                    Exit Sub
                End Try
            End If
        ElseIf changcount2 = 3 Then
            Timer3切换.Enabled = False
            changcount2 = 0
        End If
        ' Repaints Panel10 on each tick, except when the fallback-resolution path exits early.
        Panel10.Invalidate()
    End Sub

    Private Sub TimerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        ' Shuts down over four ticks: tick 1 does nothing, tick 2 closes the main camera, tick 3
        ' closes the second camera and tick 4 closes the form and exits. Exceptions from closing
        ' are swallowed so shutdown continues.
        close_state = close_state + 1
        If close_state = 2 Then
            If isOpenMainCam Then
                Try
                    CloseCamera()
                Catch ex As Exception
                End Try
            End If
        End If
        If close_state = 3 Then
            If isOpenSecCam Then
                Try
                    CloseCamera2()
                Catch ex As Exception
                End Try
            End If
        End If

        If close_state = 4 Then
            Me.Close()
            Application.Exit()
        End If
    End Sub
#End Region
    Private Sub TimerFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFocus.Tick
        If isOpenMainCam Then
            ' Counting from FocuCount 0, CheckPaperAndFocus is called on each of the first 1500
            ' ticks, until FocuCount*400 reaches 600000. On the 1500th tick it is called a second
            ' time by the branch below, and on the next two ticks once each; after that it is not
            ' called.
            If FocuCount * 400 < 10 * 60 * 1000 Then
                CheckPaperAndFocus()
            End If
            FocuCount = FocuCount + 1
            If FocuCount * 400 >= 10 * 60 * 1000 Then
                If CcFocuCount < 3 Then
                    CheckPaperAndFocus()
                End If
                CcFocuCount = CcFocuCount + 1
            End If
        End If
    End Sub

    Private Sub Timer连拍_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer连拍.Tick
        ' Burst capture: each tick raises isGetBmp once and advances shotCount until it reaches
        ' TimingShot.AllCount, then the timer disables itself. Ticks skipped by the SFZ_out.jpg
        ' check are not counted.
        If shotCount < TimingShot.AllCount Then
            If isSFZshoot Then
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\SFZ_out.jpg") Then Exit Sub
                Config.是否纠偏 = True
                If Not CheckBox自动纠偏.Checked Then CheckBox自动纠偏.Checked = True
            End If
            isGetBmp = True
            shotCount = shotCount + 1
            TimingShot.Label4.Text = shotCount
            If TimingShot.Label4.Visible = False Then TimingShot.Label4.Visible = True
            If shotCount >= TimingShot.AllCount Then
                Timer连拍.Enabled = False
            End If
        End If
    End Sub

    Private Sub Timer图像合并_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer图像合并.Tick
        ' One-shot timer: it disables itself before running 图像合并函数. The finished text goes to
        ' ImagesJoin if CheckBox图像合并 is checked and to ShenFenZheng otherwise.
        Timer图像合并.Enabled = False
        图像合并函数()
        If CheckBox图像合并.Checked Then
            ImagesJoin.Label1.Text = "合并完成"
        Else
            ShenFenZheng.Label身份证.Text = "身份证拍摄完成"
        End If
    End Sub

    Private Sub Timer智能连拍_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer智能连拍.Tick
        ' The timer is paused during the tick's work and re-enabled at the end. The detection body
        ' runs only when startWiseShoot is False on entry, and each tick sets it to True.
        Timer智能连拍.Enabled = False
        If startWiseShoot = False Then
            Dim ave As Integer = get_average(mainBuf, 图片宽度, 图片高度)
            Dim point(4) As Integer
            Dim leftnum As Integer = biankuang(mainBuf, 图片宽度, 图片高度, ave, 30, point)
            ' biankuang's return value is overwritten: leftnum becomes 1 only when point(0) <
            ' point(1) and point(2) < point(3), and -1 otherwise.
            If point(0) < point(1) And point(2) < point(3) Then
                leftnum = 1
            Else
                leftnum = -1
            End If
            If leftnum > 0 Then
                ' Each tick with a non-negative CompareBuf result adds to wisecount, and a
                ' non-matching tick does not reset it. On the 11th counted tick wisecount returns
                ' to 0, and a capture is raised only if isljb is False.
                Dim num As Integer = CompareBuf(mainBuf, vsBuf, 图片宽度, 图片高度, xcValue, RangeValue)
                If num >= 0 Then
                    wisecount = wisecount + 1
                    If wisecount > 10 Then
                        If isljb = False Then
                            isGetBmp = True
                            WiseShoot.count = WiseShoot.count + 1
                            WiseShoot.Label2.Text = WiseShoot.count
                            WiseShoot.Label3.Text = "拍照完成，请换纸"
                            ' Blocks the UI thread for 200 ms after the capture flag is raised.
                            Threading.Thread.Sleep(200)
                            ' isljb stays True until a tick with a negative CompareBuf result
                            ' clears it, so one run of matching ticks raises only one capture.
                            isljb = True
                        End If
                        wisecount = 0
                    End If
                Else
                    WiseShoot.Label3.Text = "检测中..."
                    isljb = False
                End If
            End If
        End If
        startWiseShoot = True
        Timer智能连拍.Enabled = True
    End Sub

    Private Sub ToolStripButtonFocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFocus.Click
        ' Manual focus runs only while the main camera is open.
        If isOpenMainCam Then
            ManualFocus()
        End If
    End Sub
    Private Sub ToolStripButton旋转_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rotation runs only while the main camera is open.
        If isOpenMainCam Then
            RotateImage()
        End If
    End Sub
    Private Sub ToolStripButton裁剪_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton裁剪.Click
        If isOpenMainCam Then
            ' Toggles crop mode. Leaving it restores the default cursor and recreates bm_缓存 with
            ' integer-quartered image dimensions, e.g. 2592x1944 gives 648x486.
            If isCut = True Then
                isCut = False
                Cursor = Cursors.Default
                If Not bm_缓存 Is Nothing Then bm_缓存.Dispose()
                bm_缓存 = New Bitmap(图片宽度 \ 4, 图片高度 \ 4)  '为了获取图片的缩略图而不造成图象质量的损失
            Else
                ' Entering crop mode makes bm_缓存 panel-sized, resets the selection points to (0,0)
                ' and (1,1) and the rectangle to 1x1, and loads the cross cursor file from the
                ' Cursors folder.
                isCut = True
                If Not bm_缓存 Is Nothing Then bm_缓存.Dispose()
                bm_缓存 = New Bitmap(Panel11.Width, Panel11.Height)
                point1_rec.X = 0
                point1_rec.Y = 0
                point2_rec.X = 1
                point2_rec.Y = 1
                RcDraw.Width = 1
                RcDraw.Height = 1
                myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\cross_il.cur")
                Cursor = myCursor
            End If
        End If
    End Sub

    Private Sub ToolStripButton放大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton放大.Click
        ' ZoomOut runs only with the main camera open and JoinInMainCam at 0.
        If isOpenMainCam Then
            If JoinInMainCam = 0 Then
                ZoomOut()
            End If
        End If
    End Sub

    Private Sub ToolStripButton放大1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton放大1.Click
        ' Same action as ToolStripButton放大: ZoomOut under the same two conditions.
        If isOpenMainCam Then
            If JoinInMainCam = 0 Then
                ZoomOut()
            End If
        End If
    End Sub

End Class
