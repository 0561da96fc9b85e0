''' <summary>
''' A test on the open main camera (1280*960, behind the device check), with the save choices of a
''' first start and the given file type; afterwards the camera's own picture and those choices again.
''' </summary>
<Collection("app")>
Public MustInherit Class CameraTest
    Implements IDisposable
    Protected ReadOnly app As AppFixture

    Protected Sub New(app As AppFixture, fileType As Integer)
        Me.app = app
        app.OpenBehindCheck(1280, 960)
        app.DefaultSaveChoices()
        app.OnUi(Sub() app.Form.ComboBox文件类型.SelectedIndex = fileType)
    End Sub

    ''' <summary>What the test class switched on, switched off again.</summary>
    Protected Overridable Sub Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reset()
        app.Scene(Nothing)
        app.DefaultSaveChoices()
    End Sub
End Class
