' Loads the program's settings from an INI file in the user's Documents folder into the Config
' fields, the mWaterMark fields and the form's controls, and creates or fills out that file as
' needed. If the file is absent, hard-coded defaults are applied and every key is written under
' the SET section, which also creates the file. If the file exists, each key is read in turn
' through the Win32 profile API, parsed, range-checked and applied to the matching control or
' watermark field. A key that is absent or empty gets its default, and that default is written
' back, so the file gains any missing keys. The control and watermark defaults are set before the
' reads because several fallback branches copy from them.
Imports System.IO

Partial Public Class VelroTro
    Inherits Form

    ''' <summary>
    ''' Must run after the form's controls exist, because it sets their selections, check states,
    ''' enabled flags and positions directly. It returns nothing and leaves Config and the controls
    ''' holding either stored or default values.
    ''' </summary>
    Public Sub getConfigParameter()
        Dim iniPath As String
        Dim iValue As String
        Dim ch As String = ""

        ' The path is a single fixed file name in the current user's Documents folder, so every
        ' run for that user shares the same settings.
        iniPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "RalretraOFFICESET.ini"

        ' Both branches start from the same defaults. This one writes the whole set at once, while
        ' the Else branch reads and repairs the file key by key.
        If File.Exists(iniPath) = False Then
            ' The defaults are index 1 of the file type list and index 0 of the colour list. They
            ' are set on the controls first and then copied into Config below.
            ComboBox文件类型.SelectedIndex = 1
            ComboBox颜色格式.SelectedIndex = 0

            ' These watermark defaults (alpa 255, fontsize 50 and so on) are also the values that
            ' the fallback branches of the other path copy back into Config.
            mWaterMark.水印内容 = "WaterMark"
            mWaterMark.字体Index = 0
            mWaterMark.colorIndex = 0
            mWaterMark.offsetX = 0
            mWaterMark.offsetY = 0
            mWaterMark.isAddTime = False
            mWaterMark.alpa = 255
            mWaterMark.fontsize = 50

            Config.图像序号 = 0

            ' Config mirrors the control selections and watermark fields just set, so the values
            ' written next match what the form shows.
            Config.文件格式Index = ComboBox文件类型.SelectedIndex
            Config.颜色格式Index = ComboBox颜色格式.SelectedIndex
            Config.水印内容 = mWaterMark.水印内容
            Config.字体Index = mWaterMark.字体Index
            Config.水印颜色选择Index = mWaterMark.colorIndex
            Config.水印偏移X = mWaterMark.offsetX
            Config.水印偏移Y = mWaterMark.offsetY
            Config.是否添加时间 = mWaterMark.isAddTime
            Config.fontsize = mWaterMark.fontsize
            Config.alpa = mWaterMark.alpa
            ' Panel11's current position, as laid out on the form, is stored as the default
            ' secCamTop and secCamLeft.
            Config.secCamTop = Panel11.Top
            Config.secCamLeft = Panel11.Left
            Config.亮度值 = 100
            Config.曝光值 = 100
            Config.是否自动曝光 = True
            Config.命名方式 = 1
            Config.命名规则 = "IMG"
            Config.命名后缀 = "0001"
            Config.是否纠偏 = False
            Config.是否多图裁剪 = False
            Config.图像质量 = 80
            Config.ResolutionStr = "0*0"
            Config.RotateDir = 0
            ' Flag-style settings such as isQrCheck, isAddMark, PdfEncrypt and addSound are stored
            ' as 0 or 1. The reads treat 1 as on and 0 as off.
            Config.isQrCheck = 0
            Config.PrintType = 3
            Config.isAddMark = 0
            Config.isCheckDir = 0
            Config.PdfEncrypt = 0
            Config.addSound = 0
            Config.XDPI = 215
            Config.YDPI = 215
            Config.是否黑边补白 = 0
            Config.是否去灰 = 0
            ' Correction is off by default, so the single and multi image choices and the
            ' black-edge option are locked. This matches the enabling rule applied after iscorrect
            ' is read in the other branch.
            RadioButton单图.Checked = True
            RadioButton单图.Enabled = False
            RadioButton多图.Enabled = False
            CheckBox黑边补白.Enabled = False

            ' WritePrivateProfileString creates the file and the SET section on the first call.
            ' The reads in the other branch recognise Booleans by the text True, so Boolean keys
            ' must keep that spelling.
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
            WritePrivateProfileString("SET", "NameRule", Config.命名规则, iniPath)
            WritePrivateProfileString("SET", "NameSuffix", Config.命名后缀, iniPath)

            WritePrivateProfileString("SET", "iscorrect", Config.是否纠偏, iniPath)
            WritePrivateProfileString("SET", "ismorecut", Config.是否多图裁剪, iniPath)
            WritePrivateProfileString("SET", "DelBackCol", Config.isDelBackCol, iniPath)
            WritePrivateProfileString("SET", "ImgQuality", Config.图像质量, iniPath)
            WritePrivateProfileString("SET", "XDPI", Config.XDPI, iniPath)
            WritePrivateProfileString("SET", "YDPI", Config.YDPI, iniPath)
            WritePrivateProfileString("SET", "blackToWhite", Config.是否黑边补白, iniPath)
            WritePrivateProfileString("SET", "quhui", Config.是否去灰, iniPath)
        Else
            ' These must come first because the fallback branches for FileIndex, ColorIndex and
            ' the watermark keys copy from these controls and fields.
            ComboBox文件类型.SelectedIndex = 1
            ComboBox颜色格式.SelectedIndex = 0

            mWaterMark.水印内容 = "WaterMark"
            mWaterMark.字体Index = 0
            mWaterMark.colorIndex = 0
            mWaterMark.offsetX = 0
            mWaterMark.offsetY = 0
            mWaterMark.isAddTime = False
            mWaterMark.alpa = 255
            mWaterMark.fontsize = 50

            ' LSet pads ch to 256 spaces so it can act as the output buffer for every read. A
            ' value longer than the buffer comes back truncated by the API.
            ch = LSet(ch, 256)
            ' A non-zero return is the number of characters copied. A missing key yields the empty
            ' default and so returns zero, and a key with an empty value does the same, so both
            ' cases fall to the Else branch.
            If GetPrivateProfileString("SET", "ImgIndex", "", ch, ch.Length, iniPath) Then
                ' Only the text before the value's closing NUL or the first space is kept (the
                ' buffer is reused, so a longer value read before may follow the NUL), so values
                ' cannot contain spaces. For example, a stored watermark of "My Mark" is read back
                ' as "My".
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' Val takes the leading number and ignores the rest, so "12abc" gives 12 and text
                ' with no number gives 0. A negative index is then raised to 0.
                Config.图像序号 = Val(iValue)
                If Config.图像序号 < 0 Then Config.图像序号 = 0
            Else
                Config.图像序号 = 0
                ' Writing the default back means the next run finds this key and parses it instead
                ' of falling back again.
                WritePrivateProfileString("SET", "ImgIndex", Config.图像序号, iniPath)
            End If

            If GetPrivateProfileString("SET", "FileIndex", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.文件格式Index = Val(iValue)
                ' A negative file format index falls back to 1, the same index used as the default
                ' above, before it is applied to the combo box.
                If Config.文件格式Index < 0 Then Config.文件格式Index = 1
                ComboBox文件类型.SelectedIndex = Config.文件格式Index
            Else
                Config.文件格式Index = ComboBox文件类型.SelectedIndex
                WritePrivateProfileString("SET", "FileIndex", Config.文件格式Index, iniPath)
            End If

            If GetPrivateProfileString("SET", "ColorIndex", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.颜色格式Index = Val(iValue)
                If Config.颜色格式Index < 0 Then Config.颜色格式Index = 0
                ComboBox颜色格式.SelectedIndex = Config.颜色格式Index
            Else
                Config.颜色格式Index = ComboBox颜色格式.SelectedIndex
                WritePrivateProfileString("SET", "ColorIndex", Config.颜色格式Index, iniPath)
            End If

            If GetPrivateProfileString("SET", "WaterString", "", ch, ch.Length, iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.水印内容 = iValue
                If Config.水印内容 = "" Then Config.水印内容 = "WaterMark"
                ' Config and mWaterMark both receive the text, so the two stay in step after the
                ' read.
                mWaterMark.水印内容 = Config.水印内容
            Else
                Config.水印内容 = mWaterMark.水印内容
                WritePrivateProfileString("SET", "WaterString", Config.水印内容, iniPath)
            End If

            If GetPrivateProfileString("SET", "FontIndex", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.字体Index = Val(iValue)
                If Config.字体Index < 0 Then Config.字体Index = 0
                ' Each watermark value is copied into mWaterMark only after it passes its check,
                ' so a negative index or offset from the file never reaches mWaterMark.
                mWaterMark.字体Index = Config.字体Index
            Else
                Config.字体Index = mWaterMark.字体Index
                WritePrivateProfileString("SET", "FontIndex", Config.字体Index, iniPath)
            End If

            If GetPrivateProfileString("SET", "FontSize", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.fontsize = Val(iValue)
                ' A zero or negative size becomes 20, not the 50 used when the key is missing. For
                ' example, a stored "abc" parses to 0 and yields 20.
                If Config.fontsize <= 0 Then Config.fontsize = 20
                mWaterMark.fontsize = Config.fontsize
            Else
                Config.fontsize = mWaterMark.fontsize
                WritePrivateProfileString("SET", "FontSize", Config.fontsize, iniPath)
            End If

            If GetPrivateProfileString("SET", "WaterColor", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.水印颜色选择Index = Val(iValue)
                If Config.水印颜色选择Index < 0 Then Config.水印颜色选择Index = 0
                mWaterMark.colorIndex = Config.水印颜色选择Index
            Else
                Config.水印颜色选择Index = mWaterMark.colorIndex
                WritePrivateProfileString("SET", "WaterColor", Config.水印颜色选择Index, iniPath)
            End If

            If GetPrivateProfileString("SET", "OffSetX", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.水印偏移X = Val(iValue)
                If Config.水印偏移X < 0 Then Config.水印偏移X = 0
                mWaterMark.offsetX = Config.水印偏移X
            Else
                Config.水印偏移X = mWaterMark.offsetX
                WritePrivateProfileString("SET", "OffSetX", Config.水印偏移X, iniPath)
            End If

            If GetPrivateProfileString("SET", "OffSetY", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.水印偏移Y = Val(iValue)
                If Config.水印偏移Y < 0 Then Config.水印偏移Y = 0
                mWaterMark.offsetY = Config.水印偏移Y
            Else
                Config.水印偏移Y = mWaterMark.offsetY
                WritePrivateProfileString("SET", "OffSetY", Config.水印偏移Y, iniPath)
            End If

            If GetPrivateProfileString("SET", "IsAddTime", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' Any value containing the text True counts as true. Anything else, including 1,
                ' counts as false.
                If InStr(iValue, "True") > 0 Then Config.是否添加时间 = True Else Config.是否添加时间 = False
                mWaterMark.isAddTime = Config.是否添加时间
            Else
                Config.是否添加时间 = mWaterMark.isAddTime
                WritePrivateProfileString("SET", "IsAddTime", Config.是否添加时间, iniPath)
            End If

            If GetPrivateProfileString("SET", "secCamTop", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.secCamTop = Val(iValue)
                If Config.secCamTop < 0 Then Config.secCamTop = 0
                ' A value read from the file moves Panel10. The fallback branch only records
                ' Panel11's position and moves neither panel.
                Panel10.Top = Config.secCamTop
            Else
                Config.secCamTop = Panel11.Top
                WritePrivateProfileString("SET", "secCamTop", Config.secCamTop, iniPath)
            End If

            If GetPrivateProfileString("SET", "secCamLeft", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.secCamLeft = Val(iValue)
                If Config.secCamLeft < 0 Then Config.secCamLeft = 0
                Panel10.Left = Config.secCamLeft
            Else
                Config.secCamLeft = Panel11.Left
                WritePrivateProfileString("SET", "secCamLeft", Config.secCamLeft, iniPath)
            End If

            If GetPrivateProfileString("SET", "brightness", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' Brightness and exposure are taken as parsed with no range check, so a stored
                ' "abc" becomes 0.
                Config.亮度值 = Val(iValue)
            Else
                Config.亮度值 = 100
                WritePrivateProfileString("SET", "brightness", Config.亮度值, iniPath)
            End If

            If GetPrivateProfileString("SET", "exposure", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.曝光值 = Val(iValue)
            Else
                Config.曝光值 = 100
                WritePrivateProfileString("SET", "exposure", Config.曝光值, iniPath)
            End If

            If GetPrivateProfileString("SET", "AutoExposure", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                If InStr(iValue, "True") > 0 Then Config.是否自动曝光 = True Else Config.是否自动曝光 = False
            Else
                Config.是否自动曝光 = True
                WritePrivateProfileString("SET", "AutoExposure", Config.是否自动曝光, iniPath)
            End If

            If GetPrivateProfileString("SET", "NameType", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' The naming type is stored as parsed with no range check; 1 is written when the
                ' key is absent.
                Config.命名方式 = Val(iValue)
            Else
                Config.命名方式 = 1
                WritePrivateProfileString("SET", "NameType", Config.命名方式, iniPath)
            End If

            If GetPrivateProfileString("SET", "NameRule", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.命名规则 = iValue
                ' An empty value cannot be told apart from a missing key, because both read as
                ' zero characters and would trigger the IMG default. The literal NULL is therefore
                ' the stored form of an empty naming rule.
                If Config.命名规则 = "NULL" Then Config.命名规则 = ""
            Else
                Config.命名规则 = "IMG"
                WritePrivateProfileString("SET", "NameRule", Config.命名规则, iniPath)
            End If

            If GetPrivateProfileString("SET", "NameSuffix", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.命名后缀 = iValue
                ' The suffix is kept as text, so leading zeros as in 0001 survive. An empty result
                ' falls back to 0001.
                If Config.命名后缀 = "" Then Config.命名后缀 = "0001"
            Else
                Config.命名后缀 = "0001"
                WritePrivateProfileString("SET", "NameSuffix", Config.命名后缀, iniPath)
            End If

            If GetPrivateProfileString("SET", "iscorrect", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' The check box is set in both arms and again after the If. It ends up matching
                ' the correction flag whether the key was read or defaulted.
                If InStr(iValue, "True") > 0 Then
                    CheckBox自动纠偏.Checked = True
                    Config.是否纠偏 = True
                Else
                    CheckBox自动纠偏.Checked = False
                    Config.是否纠偏 = False
                End If
            Else
                Config.是否纠偏 = False
                WritePrivateProfileString("SET", "iscorrect", Config.是否纠偏, iniPath)
            End If
            CheckBox自动纠偏.Checked = Config.是否纠偏

            If GetPrivateProfileString("SET", "ismorecut", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                If InStr(iValue, "True") > 0 Then Config.是否多图裁剪 = True Else Config.是否多图裁剪 = False
            Else
                Config.是否多图裁剪 = False
                WritePrivateProfileString("SET", "ismorecut", Config.是否多图裁剪, iniPath)
            End If

            ' The single or multi image choice follows ismorecut, but the options are enabled only
            ' when correction is on. With iscorrect False and ismorecut True, RadioButton多图 is
            ' selected yet disabled.
            If Config.是否多图裁剪 = True Then
                RadioButton多图.Checked = True
            Else
                RadioButton单图.Checked = True
            End If

            If Config.是否纠偏 = True Then
                RadioButton单图.Enabled = True
                RadioButton多图.Enabled = True
                CheckBox黑边补白.Enabled = True
            Else
                RadioButton单图.Enabled = False
                RadioButton多图.Enabled = False
                CheckBox黑边补白.Enabled = False
            End If

            If GetPrivateProfileString("SET", "ImgQuality", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.图像质量 = Val(iValue)
                ' Values outside 1 to 100 become 60, unlike the default 80 written when the key is
                ' missing. For example, a stored 150 gives 60 and the label then reads 60%. The
                ' track bar and label change only when the key was read.
                If Config.图像质量 < 1 Or Config.图像质量 > 100 Then Config.图像质量 = 60
                TrackBar图像质量.Value = Config.图像质量
                Label图像质量.Text = TrackBar图像质量.Value & "%"
            Else
                Config.图像质量 = 80
                WritePrivateProfileString("SET", "ImgQuality", Config.图像质量, iniPath)
            End If

            If GetPrivateProfileString("SET", "Alpa", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.alpa = Val(iValue)
                ' Alpha is kept within 0 to 255, so a stored 300 or -1 becomes 128. A missing key
                ' keeps the 255 already set on mWaterMark.
                If Config.alpa < 0 Or Config.alpa > 255 Then Config.alpa = 128
                mWaterMark.alpa = Config.alpa
            Else
                Config.alpa = mWaterMark.alpa
                WritePrivateProfileString("SET", "Alpa", Config.alpa, iniPath)
            End If

            If GetPrivateProfileString("SET", "DelBackCol", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' Only the exact texts True and False change the field. Any other value leaves
                ' isDelBackCol as it was.
                If iValue = "True" Then Config.isDelBackCol = True
                If iValue = "False" Then Config.isDelBackCol = False
            Else
                Config.isDelBackCol = False
                WritePrivateProfileString("SET", "DelBackCol", Config.isDelBackCol, iniPath)
            End If

            If GetPrivateProfileString("SET", "ResolutionStr", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' The resolution text is kept without checking its format. When the key is absent,
                ' 0*0 is written.
                Config.ResolutionStr = iValue
            Else
                Config.ResolutionStr = "0*0"
                WritePrivateProfileString("SET", "ResolutionStr", Config.ResolutionStr, iniPath)
            End If

            If GetPrivateProfileString("SET", "RotateDir", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.RotateDir = Val(iValue)
                ' The direction counts quarter turns, and values outside 0 to 3 reset to 0. A
                ' stored 2 sets RoateCount to 2 and 翻转角度 to 180. When the key is missing, neither
                ' RoateCount nor 翻转角度 is touched here.
                If Config.RotateDir < 0 Or Config.RotateDir > 3 Then Config.RotateDir = 0
                RoateCount = Config.RotateDir
                If RoateCount = 0 Then
                    翻转角度 = 0
                ElseIf RoateCount = 1 Then
                    翻转角度 = 90
                ElseIf RoateCount = 2 Then
                    翻转角度 = 180
                ElseIf RoateCount = 3 Then
                    翻转角度 = 270
                End If
            Else
                Config.RotateDir = 0
                WritePrivateProfileString("SET", "RotateDir", Config.RotateDir, iniPath)
            End If

            If GetPrivateProfileString("SET", "isQrCheck", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.isQrCheck = Val(iValue)
                ' Only 1 and 0 change the check box. Any other number is kept in Config but leaves
                ' the check box as it was.
                If Config.isQrCheck = 1 Then CheckBoxQR.Checked = True
                If Config.isQrCheck = 0 Then CheckBoxQR.Checked = False
            Else
                Config.isQrCheck = 0
                WritePrivateProfileString("SET", "isQrCheck", Config.isQrCheck, iniPath)
            End If


            If GetPrivateProfileString("SET", "PrintType", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.PrintType = Val(iValue)
                ' Only 2 and 3 are accepted, and anything else becomes 3. A value of 2 selects
                ' RadioButton缩放 and 3 selects RadioButton1比1.
                If Config.PrintType <> 2 And Config.PrintType <> 3 Then Config.PrintType = 3
                If Config.PrintType = 2 Then RadioButton缩放.Checked = True Else If Config.PrintType = 3 Then RadioButton1比1.Checked = True
            Else
                Config.PrintType = 3
                WritePrivateProfileString("SET", "PrintType", Config.PrintType, iniPath)
            End If

            If GetPrivateProfileString("SET", "isAddMark", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.isAddMark = Val(iValue)
                ' The same 1-or-0 rule as isQrCheck applies here and to PdfEncrypt, addSound,
                ' blackToWhite and quhui.
                If Config.isAddMark = 1 Then CheckBox打水印.Checked = True
                If Config.isAddMark = 0 Then CheckBox打水印.Checked = False
            Else
                Config.isAddMark = 0
                WritePrivateProfileString("SET", "isAddMark", Config.isAddMark, iniPath)
            End If

            If GetPrivateProfileString("SET", "isCheckDir", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.isCheckDir = Val(iValue)
                If Config.isCheckDir = 1 Then
                End If
                If Config.isCheckDir = 0 Then
                End If

            Else
                Config.isCheckDir = 0
                WritePrivateProfileString("SET", "isCheckDir", Config.isCheckDir, iniPath)
            End If

            If GetPrivateProfileString("SET", "PdfEncrypt", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.PdfEncrypt = Val(iValue)
                If Config.PdfEncrypt = 1 Then CheckBoxPDF加密.Checked = True
                If Config.PdfEncrypt = 0 Then CheckBoxPDF加密.Checked = False
            Else
                Config.PdfEncrypt = 0
                WritePrivateProfileString("SET", "PdfEncrypt", Config.PdfEncrypt, iniPath)
            End If

            If GetPrivateProfileString("SET", "addSound", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.addSound = Val(iValue)
                If Config.addSound = 1 Then CheckBoxSound.Checked = True
                If Config.addSound = 0 Then CheckBoxSound.Checked = False
            Else
                Config.addSound = 0
                WritePrivateProfileString("SET", "addSound", Config.addSound, iniPath)
            End If

            If GetPrivateProfileString("SET", "XDPI", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                ' DPI values are taken as parsed with no range check, so non-numeric text is kept
                ' as 0. 215 is written only when the key is absent.
                Config.XDPI = Val(iValue)
            Else
                Config.XDPI = 215
                WritePrivateProfileString("SET", "XDPI", Config.XDPI, iniPath)
            End If

            If GetPrivateProfileString("SET", "YDPI", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.YDPI = Val(iValue)
            Else
                Config.YDPI = 215
                WritePrivateProfileString("SET", "YDPI", Config.YDPI, iniPath)
            End If

            If GetPrivateProfileString("SET", "blackToWhite", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.是否黑边补白 = Val(iValue)
                ' Checking this box does not enable it. Its enabled state was already set from the
                ' correction flag above.
                If Config.是否黑边补白 = 1 Then CheckBox黑边补白.Checked = True
                If Config.是否黑边补白 = 0 Then CheckBox黑边补白.Checked = False
            Else
                Config.是否黑边补白 = 0
                WritePrivateProfileString("SET", "blackToWhite", Config.是否黑边补白, iniPath)
            End If


            If GetPrivateProfileString("SET", "quhui", "", ch, Len(ch), iniPath) Then
                iValue = Strings.Left(ch, InStr(Replace(ch, vbNullChar, " "), " ") - 1)
                Config.是否去灰 = Val(iValue)
                If Config.是否去灰 = 1 Then CheckBox去灰.Checked = True
                If Config.是否去灰 = 0 Then CheckBox去灰.Checked = False
            Else
                Config.是否去灰 = 0
                WritePrivateProfileString("SET", "quhui", Config.是否去灰, iniPath)
            End If

        End If

    End Sub

End Class
