''' <summary>
''' Checks what the fixture recorded while starting the app: the settings file written with its
''' defaults, the save folder under Home, the two cameras found, the single message shown, and
''' StartOpened left false. It then checks that edited settings are read back when the app starts a
''' second time.
''' </summary>
<Collection("app")>
Public Class StartTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    <Fact>
    Public Sub StartWritesDefaultSettingsAndSaveFolderAndRefusesTheStandInOnce()
        For Each entry In {"[SET]", "FileIndex=1", "ColorIndex=0", "NameType=1", "NameRule=IMG", "NameSuffix=0001", "XDPI=215", "ImgQuality=80", "DelBackCol=False", "PrintType=3"}
            Assert.Contains(entry, app.StartIni)
        Next
        Assert.True(Directory.Exists(AppFixture.Home & "\MyIMG"))
        Assert.Equal(AppFixture.Home & "\MyIMG", app.OnUi(Function() app.Form.TextBox文件目录.Text))
        Assert.Equal({"Document Camera (stand-in)", "Second Camera (stand-in)"}, app.StartCameras.ToArray())
        Assert.Equal({"请使用本公司的设备!"}, app.StartMessages.ToArray())
        Assert.False(app.StartOpened)
    End Sub

    <Fact>
    Public Sub SecondStartReadsTheSettingsFileBack()
        ' Each edit must reach the app: FileIndex=4 selects item 4 of ComboBox文件类型, and
        ' DelBackCol=True sets isDelBackCol.
        app.WithSettings(Function(ini) ini.Replace("NameRule=IMG", "NameRule=Scan").Replace("FileIndex=1", "FileIndex=4").Replace("DelBackCol=False", "DelBackCol=True"),
                         Sub()
                             Assert.Equal("Scan", app.Field("Config").命名规则)
                             Assert.Equal(4, app.OnUi(Function() app.Form.ComboBox文件类型.SelectedIndex))
                             Assert.True(app.Field("Config").isDelBackCol)
                         End Sub)
    End Sub
End Class
