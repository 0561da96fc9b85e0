Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the program's main window once, through its own start-up, on its own UI thread, with the
''' home folder of test.runsettings emptied first. Message boxes and the name and password dialogs
''' are answered by a timer on that thread: their texts go to Messages, typed text comes from Answers.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public Shared ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of String)
    ' Exceptions that reached the main window's message loop.
    Public ReadOnly Errors As New List(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Public Form As Global.VelroTro.VelroTro
    ' What the start showed: the messages and the main camera list, and whether a camera opened.
    Public ReadOnly StartIni As String
    Public ReadOnly StartMessages As List(Of String)
    Public ReadOnly StartCameras As List(Of String)
    Public ReadOnly StartOpened As Boolean
    Private ReadOnly ui As Thread

    ' The one started, for what it reports when a wait runs out.
    Private Shared Current As AppFixture

    Public Sub New()
        Current = Me
        If Not Home.Contains("velrotro-tests") Then Throw New InvalidOperationException("run with the test project's test.runsettings (HOME " & Home & ")")
        For Each entry In Directory.GetFileSystemEntries(Path.GetDirectoryName(Home), Path.GetFileName(Home) & "*")
            If Directory.Exists(entry) Then Directory.Delete(entry, True) Else File.Delete(entry)
        Next
        Directory.CreateDirectory(Home)
        Dim shown As New ManualResetEvent(False)
        ui = New Thread(Sub()
                            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                            AddHandler Application.ThreadException, Sub(sender, e) Errors.Add(e.Exception.ToString())
                            Form = Global.VelroTro.My.MyProject.Forms.VelroTro
                            AddHandler Form.Shown, Sub() shown.Set()
                            Dim answerer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                            AddHandler answerer.Tick, AddressOf AnswerDialogs
                            Application.Run(Form)
                        End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        If Not shown.WaitOne(60000) Then Throw New TimeoutException("main window")
        ' The device poll runs every second: the first tick lists the cameras and refuses them.
        WaitFor(Function() Messages.Count > 0)
        Thread.Sleep(2500)
        StartIni = File.ReadAllText(Home & "\RalretraOFFICESET.ini")
        StartMessages = Messages.ToList()
        StartCameras = OnUi(Function() Form.ComboBox主摄像头.Items.Cast(Of String).ToList())
        StartOpened = CBool(Field("isOpenMainCam"))
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        answered.RemoveWhere(Function(f) Not f.Visible)
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If open.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                End SyncLock
                open.Close()
            ElseIf open.GetType().Name = "DialogForm" AndAlso open.Visible AndAlso open.AcceptButton IsNot Nothing AndAlso Not open.Controls.OfType(Of TreeView).Any() AndAlso answered.Add(open) Then
                ' The print dialog (not the folder dialog, which the test answers): OK, once.
                open.AcceptButton.PerformClick()
            ElseIf (TypeOf open Is Global.VelroTro.InputFileName OrElse TypeOf open Is Global.VelroTro.InputPassword) AndAlso open.Visible Then
                ' Typed after what the box holds.
                CType(open.Controls("TextBox1"), TextBox).AppendText(If(Answers.Count > 0, Answers.Dequeue(), ""))
                open.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub OnUi(action As Action)
        Form.Invoke(action)
    End Sub

    Public Function OnUi(Of T)(func As Func(Of T)) As T
        Return CType(Form.Invoke(func), T)
    End Function

    ''' <summary>A member of the main window that the tests reach past its protection.</summary>
    Public Function Field(name As String) As Object
        Return OnUi(Function() GetType(Global.VelroTro.VelroTro).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form))
    End Function

    Public Sub SetField(name As String, value As Object)
        OnUi(Sub() GetType(Global.VelroTro.VelroTro).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(Form, value))
    End Sub

    Public Function [Call](name As String, ParamArray args() As Object) As Object
        Return OnUi(Function() GetType(Global.VelroTro.VelroTro).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Form, args))
    End Function

    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > until Then Throw New TimeoutException(String.Join(vbLf, Current.Errors.Concat(Current.OnUi(Function() Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().FullName & " " & f.Visible).ToList()))))
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Opens the main camera (device 0 at width*height) the way the program does once the device
    ''' check has passed: the device's resolution list, then 打开主摄像头 and Get_Set_Ctr.
    ''' </summary>
    Public Sub OpenBehindCheck(width As Integer, height As Integer)
        If CBool(Field("isOpenMainCam")) AndAlso CInt(Field("ImgWidth")) = width AndAlso CInt(Field("ImgHeight")) = height Then Exit Sub
        ' As while the program fills the lists, so that choosing in them does not reopen the device.
        SetField("isComboboxchange1", False)
        OnUi(Sub()
                 Form.Timer_CheckDev.Enabled = False
                 Form.ComboBox主摄像头.SelectedIndex = 0
                 Form.CheckPix_ChangeMainCam()
                 Form.ComboBox主头分辨率.SelectedItem = width & "*" & height
             End Sub)
        [Call]("打开主摄像头", Nothing, EventArgs.Empty)
        [Call]("Get_Set_Ctr")
        SetField("isComboboxchange1", True)
        WaitFor(Function() Field("mainFramePtr") <> IntPtr.Zero AndAlso CBool(Field("goflag")))
    End Sub

    ''' <summary>
    ''' Waits until 主头处理 has handled count more frames (each makes a new bm); the first may have
    ''' left the device before the change the test just made.
    ''' </summary>
    Public Sub NextFrames(count As Integer)
        For i As Integer = 1 To count
            Dim seen As Object = Field("bm")
            WaitFor(Function() Field("bm") IsNot seen)
        Next
        Assert.Empty(Errors)
    End Sub

    ''' <summary>
    ''' Opens the secondary camera (device 1 at 640*480, as CheckAndOpenSecCam chooses) the way the
    ''' program does: 打开视频, whose device check refuses (no picture is shown), then what follows a
    ''' passed check, and the box's handler again with the camera open.
    ''' </summary>
    Public Sub OpenSecondBehindCheck()
        If CBool(Field("isOpenSecCam")) Then Exit Sub
        OnUi(Sub() Form.CheckBox打开副摄像头.Checked = True)
        Assert.False(OnUi(Function() Form.Panel10.Visible), "a refused device shows no picture")
        Dim cam As Object = Field("mySecCam")
        Assert.Equal(0, [Call]("OpenCamera2", cam.id, cam.videoMode, cam.width, cam.height))
        SetField("isOpenSecCam", True)
        [Call]("CheckBox打开副摄像头_CheckedChanged", Form.CheckBox打开副摄像头, EventArgs.Empty)
        SetField("iscomboboxchang2", True)
        WaitFor(Function() Field("secFramePtr") <> IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Presses 拍 照 and waits for the capture to reach the file list; returns the saved file's path.
    ''' </summary>
    Public Function Capture() As String
        Dim count As Integer = OnUi(Function() Form.ListView1.Items.Count)
        OnUi(Sub() Form.Button主头拍照.PerformClick())
        WaitFor(Function() OnUi(Function() Form.ListView1.Items.Count) > count)
        Return OnUi(Function() Form.ListView1.Items(Form.ListView1.Items.Count - 1).Name)
    End Function

    ''' <summary>The control as it shows on the screen.</summary>
    Public Function OnScreen(control As Func(Of Control)) As Bitmap
        Return OnUi(Function()
                        Dim shown As Control = control()
                        Dim shot As New Bitmap(shown.ClientSize.Width, shown.ClientSize.Height)
                        Using g As Graphics = Graphics.FromImage(shot)
                            g.CopyFromScreen(shown.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                        End Using
                        Return shot
                    End Function)
    End Function

    ''' <summary>Saves a capture and selects it alone in the file list; returns its path.</summary>
    Public Function CaptureSelected() As String
        Dim path As String = Capture()
        OnUi(Sub()
                 For Each item As ListViewItem In Form.ListView1.Items
                     item.Selected = item.Index = Form.ListView1.Items.Count - 1
                 Next
             End Sub)
        Return path
    End Function

    ''' <summary>
    ''' Runs the test with the settings file of the start edited and read again (getConfigParameter),
    ''' then puts the file of the start back and reads it.
    ''' </summary>
    Public Sub WithSettings(edit As Func(Of String, String), test As Action)
        Dim ini As String = Home & "\RalretraOFFICESET.ini"
        File.WriteAllText(ini, edit(StartIni))
        Try
            OnUi(Sub() Form.getConfigParameter())
            test()
        Finally
            File.WriteAllText(ini, StartIni)
            OnUi(Sub() Form.getConfigParameter())
        End Try
    End Sub

    ''' <summary>The save choices back to the defaults of a first start.</summary>
    Public Sub DefaultSaveChoices()
        OnUi(Sub()
                 Form.ComboBox文件类型.SelectedIndex = 1
                 Form.ComboBox颜色格式.SelectedIndex = 0
                 Form.RadioButton1.Checked = True
                 Form.TextBox命名.Text = "IMG"
             End Sub)
    End Sub

    ''' <summary>
    ''' Puts a picture of 1280*960 under the main camera (the stand-in's VELROTRO_CAM0_BMP) and waits
    ''' until it shows; Nothing brings back the stand-in's own page.
    ''' </summary>
    Public Sub Scene(name As String, Optional draw As Action(Of Graphics) = Nothing)
        Dim file As String = Nothing
        If draw IsNot Nothing Then
            file = Home & "/" & name & ".bmp"
            Using bmp As New Bitmap(1280, 960, Imaging.PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(bmp)
                draw(g)
                bmp.Save(file, Imaging.ImageFormat.Bmp)
            End Using
        End If
        Environment.SetEnvironmentVariable("VELROTRO_CAM0_BMP", file)
        NextFrames(3)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub() Form.Close())
        ui.Join(20000)
    End Sub
End Class

<CollectionDefinition("app")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
