Partial Class VelroTro
    Inherits System.Windows.Forms.Form

    Public Sub New()
        副头宽高比 = 1.0R
        rora = 0
        goflag = True
        goflag2 = True
        framecount = 0
        temcount = 0
        isAutoFocusThrRun = True
        FocuCount = 0
        CcFocuCount = 0
        isSteady2 = False
        SteadyCount2 = 0
        isOpenMainCam = False
        isExistCam = False
        allCamCount = 0
        mergeDire = 0
        裁边间隔 = 4
        return_val = New Integer(40) {}
        return_val2 = New Integer(40) {}
        pVal = New Integer(40) {}
        isComboboxchange1 = True
        BarCount = 0
        mergeCount = 2
        multiPDFCombine = False
        thePdfCount = 0
        hdcDest = IntPtr.Zero
        hdcSrc = IntPtr.Zero
        hBitmap = IntPtr.Zero
        hOldObject = IntPtr.Zero
        pdfPathList = New List(Of String)()
        tifPathList = New List(Of String)()
        close_state = 0
        ismax = False
        CursorX = 0
        CursorY = 0
        CurCount = 0
        isCut = False
        isAreaTakePhoto = False
        AreaCount = 0
        RcDraw = Rectangle.Empty
        shotCount = 0
        CharIsNormal = True
        iscomboboxchang2 = True
        isOpenSecCam = False
        JoinInMainCam = 0
        pIsDown = False
        changcount2 = 0
        changcount = 0
        isChangeMainCam = False
        isChangePix = False
        pSelecteIndex = 0
        frame_num = 0
        临时文字 = ""
        临时文字时间 = 0
        绘图模式 = 0
        isGetBmp = False
        isGetSecBmp = False
        re = New Integer(3) {}
        翻转角度 = 0
        iScans = 100
        runone = False
        左键按下 = False
        isDragRcDraw = False
        point1_rec = New Point()
        point2_rec = New Point()
        isJoinTakePhoto = False
        isWiseShoot = False
        startWiseShoot = False
        vsBuf = New Byte(23970816) {}
        wisecount = 0
        xxxbuf = New Integer(8) {}
        isljb = False
        xcValue = 10
        RangeValue = 80
        isSFZshoot = False
        print_type = 3
        isCopy = False
        isCopytoprint = False
        KeyPreview = True
        InitializeComponent()
    End Sub

    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxQR As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton多图 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton单图 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox自动纠偏 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox主头分辨率 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox主摄像头 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox身份证 As System.Windows.Forms.GroupBox
    Friend WithEvents Label身份证厘米 As System.Windows.Forms.Label
    Friend WithEvents TextBox身份证间距 As System.Windows.Forms.TextBox
    Friend WithEvents Label身份证间隔 As System.Windows.Forms.Label
    Friend WithEvents CheckBox身份证 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox后缀 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox命名 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckBox多页PDF As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox保留素材 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox图像合并 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxDir As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBox垂直 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox水平 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxPCount As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxFour As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTwo As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox上下合并 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox左右合并 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxYDPI As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBoxXDPI As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CheckBox黑边补白 As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TrackBar副头尺寸 As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBox去灰 As System.Windows.Forms.CheckBox
End Class
