Imports PdfSharp.Pdf.IO

<Collection("app")>
Public Class PdfTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 1)
    End Sub

    ''' <summary>
    ''' Reset unchecks multi-page PDF, encryption and the keep box so later captures write single
    ''' files.
    ''' </summary>
    Protected Overrides Sub Reset()
        app.OnUi(Sub()
                     app.Form.CheckBox多页PDF.Checked = False
                     app.Form.CheckBoxPDF加密.Checked = False
                     app.Form.CheckBox保留素材.Checked = False
                 End Sub)
    End Sub

    ''' <summary>
    ''' Import mode with no password throws for an encrypted file, which the encryption test relies
    ''' on.
    ''' </summary>
    Private Shared Function Pages(path As String) As Integer
        Using pdf = PdfReader.Open(path, PdfDocumentOpenMode.Import)
            Return pdf.PageCount
        End Using
    End Function

    <Fact>
    Public Sub ThreeCapturesInMultiPageModeGiveOneThreePagePdf()
        app.OnUi(Sub()
                     app.Form.CheckBox保留素材.Checked = True
                     app.Form.CheckBox多页PDF.Checked = True
                 End Sub)
        Dim first As String = app.Capture()
        app.Capture()
        app.Capture()
        ' Label12 shows the page count gathered so far.
        Assert.Equal("页数: 3", app.OnUi(Function() app.Form.Label12.Text))
        app.OnUi(Sub() app.Form.CheckBox多页PDF.Checked = False)
        ' The PDF takes the first capture's path with its four character extension swapped, so
        ' a.jpg becomes a.pdf.
        Dim pdf As String = first.Substring(0, first.Length - 4) & ".pdf"
        ' app.Field reads the form's multiPDFpath field by name.
        Assert.Equal(pdf, app.Field("multiPDFpath"))
        Assert.Equal(3, Pages(pdf))
    End Sub

    <Fact>
    Public Sub EachEncryptedPdfOpensOnlyWithItsOwnPassword()
        ' The two queued answers are taken in order, one per encrypted capture.
        app.Answers.Enqueue("s3cret")
        app.Answers.Enqueue("pw2")
        app.OnUi(Sub()
                     app.Form.ComboBox文件类型.SelectedIndex = 3
                     app.Form.CheckBoxPDF加密.Checked = True
                 End Sub)
        Dim first As String = app.Capture()
        Dim second As String = app.Capture()
        ' Without a password the first file must not open.
        Assert.ThrowsAny(Of Exception)(Sub() PdfReader.Open(first, PdfDocumentOpenMode.Import).Dispose())
        Using pdf = PdfReader.Open(first, "s3cret", PdfDocumentOpenMode.Import)
            Assert.Equal(1, pdf.PageCount)
        End Using
        ' The second file opens with its own password; a wrong one would throw here.
        PdfReader.Open(second, "pw2", PdfDocumentOpenMode.Import).Dispose()
    End Sub

    <Fact>
    Public Sub SelectedFilesMergeIntoOnePdfAndOneTif()
        app.OnUi(Sub() app.Form.CheckBox保留素材.Checked = True)
        app.Capture()
        app.OnUi(Sub() app.Form.ComboBox文件类型.SelectedIndex = 4)
        app.Capture()
        SelectLast(2)
        ' The two selected files merge into a two-page PDF and then a two-page TIF.
        Assert.Equal(2, Pages(Merged(app.OnUi(Function() app.Form.ButtonPDF))))
        Assert.Equal(2, TifPages(Merged(app.OnUi(Function() app.Form.ButtonTIF))))
    End Sub

    <Fact>
    Public Sub MergeTifAfterNineTifCapturesHoldsAllItsPages()
        app.OnUi(Sub()
                     app.Form.CheckBox保留素材.Checked = True
                     app.Form.ComboBox文件类型.SelectedIndex = 2
                 End Sub)
        For i As Integer = 1 To 9
            app.Capture()
        Next
        SelectLast(3)
        ' Only the three selected of the nine TIF captures go into the merge.
        Assert.Equal(3, TifPages(Merged(app.OnUi(Function() app.Form.ButtonTIF))))
    End Sub

    ''' <summary>
    ''' Exactly the last count items end up selected and every other item is deselected.
    ''' </summary>
    Private Sub SelectLast(count As Integer)
        app.OnUi(Sub()
                     For Each item As ListViewItem In app.Form.ListView1.Items
                         item.Selected = item.Index >= app.Form.ListView1.Items.Count - count
                     Next
                 End Sub)
    End Sub

    ''' <summary>Presses a merge button; the merged file's path from its message.</summary>
    Private Function Merged(button As Button) As String
        ' The message count is noted before the click so the wait ends only on a new message.
        Dim count As Integer = app.Messages.Count
        app.OnUi(Sub() button.PerformClick())
        AppFixture.WaitFor(Function() app.Messages.Count > count)
        ' Removing the fixed prefix leaves the merged file's path.
        Return app.Messages.Last().Replace("合并完成！文件位置：", "")
    End Function

    Private Shared Function TifPages(path As String) As Integer
        Using tif As Image = Image.FromFile(path)
            ' Each page of a multi-page TIF is one frame in the Page dimension.
            Return tif.GetFrameCount(Imaging.FrameDimension.Page)
        End Using
    End Function
End Class
