' Drives the crop rectangle on the image panel, PDF password protection through Spire.Pdf,
' printing of images, the option radio buttons, the save-folder registry entry, the zoom and
' rotation state, config saving, multi-page TIFF output and form shutdown. Releasing the mouse
' normalizes RcDraw and lays out eight 4-unit handles around it, and moving the mouse hit-tests
' against those same handles to pick a cursor. RoateCount is shared by the rotation methods, the
' cursor coordinate transform and 1:1 printing. print_type is written by the radio buttons and
' read when each page prints. SaveConfig copies control state into Config and runs when the form
' is closed.
Imports Spire.Pdf
Imports Spire.Pdf.Security
Imports System.IO
Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A held left button, together with the 左键按下 flag, hands the move to 处理鼠标移动. Otherwise, in
    ''' crop mode, the cursor is chosen from what lies under the pointer.
    ''' </summary>
    Private Sub Panel11_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseMove
        If e.Button = MouseButtons.Left And 左键按下 = True Then
            处理鼠标移动(e)
        End If
        '鼠标指向的方向改变
        If isCut And 左键按下 = False Then
            ' The hit test runs only when every handle has a positive width. MouseUp gives each
            ' handle a width of 4.
            If top_rec.Width > 0 Then
                If TopRight_rec.Width > 0 And Right_rec.Width > 0 And BottomRight_rec.Width > 0 And Bottom_rec.Width > 0 And BottomLeft_rec.Width > 0 And Left_rec.Width > 0 And TopLeft_rec.Width > 0 Then
                    Dim e_X As Integer = e.X
                    Dim e_Y As Integer = e.Y
                    坐标变换(e_X, e_Y, RoateCount)
                    ' The rotated point is divided by 4 and rounded, because RcDraw and the
                    ' handles live in a space four times smaller than panel pixels. Example: e.X
                    ' 203 gives 50.75, which rounds to 51. Math.Round rounds halves to even, so
                    ' 202 gives 50.5, which becomes 50.
                    e_X = Math.Round(e_X / 4)
                    e_Y = Math.Round(e_Y / 4)
                    '上
                    If e_X > top_rec.X And e_X < top_rec.X + 4 And e_Y > top_rec.Y And e_Y < top_rec.Y + 4 Then
                        ' Opposite handles share a cursor file from the Cursors folder beside the
                        ' executable: top and bottom use size4, top-right and bottom-left size1,
                        ' right and left size3, bottom-right and top-left size2. All tests are
                        ' strict on both sides, so a point exactly on a handle's edge falls
                        ' through to the next test.
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size4_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > TopRight_rec.X And e_X < TopRight_rec.X + 4 And e_Y > TopRight_rec.Y And e_Y < TopRight_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size1_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > Right_rec.X And e_X < Right_rec.X + 4 And e_Y > Right_rec.Y And e_Y < Right_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size3_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > BottomRight_rec.X And e_X < BottomRight_rec.X + 4 And e_Y > BottomRight_rec.Y And e_Y < BottomRight_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size2_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > Bottom_rec.X And e_X < Bottom_rec.X + 4 And e_Y > Bottom_rec.Y And e_Y < Bottom_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size4_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > BottomLeft_rec.X And e_X < BottomLeft_rec.X + 4 And e_Y > BottomLeft_rec.Y And e_Y < BottomLeft_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size1_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > Left_rec.X And e_X < Left_rec.X + 4 And e_Y > Left_rec.Y And e_Y < Left_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size3_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > TopLeft_rec.X And e_X < TopLeft_rec.X + 4 And e_Y > TopLeft_rec.Y And e_Y < TopLeft_rec.Y + 4 Then
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\size2_il.cur")
                        Me.Cursor = myCursor
                    ElseIf e_X > RcDraw.X And e_X < RcDraw.X + RcDraw.Width And e_Y > RcDraw.Y And e_Y < RcDraw.Y + RcDraw.Height Then
                        myCursor = Cursors.SizeAll
                        Me.Cursor = myCursor
                    Else
                        ' Anything outside both the handles and the rectangle gets the cross
                        ' cursor.
                        myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\cross_il.cur")
                        Me.Cursor = myCursor
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a left-button release clears the pressed flag, so other buttons leave a drag running.
    ''' </summary>
    Private Sub Panel11_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            左键按下 = False
        End If
        If isCut Then
            ' Normalization and handle layout happen only when the rectangle was not being dragged
            ' as a whole.
            If isDragRcDraw = False Then
                myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\cross_il.cur")
                Me.Cursor = myCursor

                ' The three branches move RcDraw's corner to the minimum X and minimum Y of the
                ' two points and take the absolute size. Example: point1 (10,50) and point2
                ' (40,20) give X 10 and Y 20. When point1 is already up and left of point2, no
                ' branch runs and RcDraw keeps its values.
                If point1_rec.X < point2_rec.X And point1_rec.Y > point2_rec.Y Then
                    RcDraw.X = point1_rec.X
                    RcDraw.Y = point2_rec.Y
                    RcDraw.Width = Math.Abs(RcDraw.Width)
                    RcDraw.Height = Math.Abs(RcDraw.Height)
                End If
                If point1_rec.X > point2_rec.X And point1_rec.Y < point2_rec.Y Then
                    RcDraw.X = point2_rec.X
                    RcDraw.Y = point1_rec.Y
                    RcDraw.Width = Math.Abs(RcDraw.Width)
                    RcDraw.Height = Math.Abs(RcDraw.Height)
                End If
                If point1_rec.X > point2_rec.X And point1_rec.Y > point2_rec.Y Then
                    RcDraw.X = point2_rec.X
                    RcDraw.Y = point2_rec.Y
                    RcDraw.Width = Math.Abs(RcDraw.Width)
                    RcDraw.Height = Math.Abs(RcDraw.Height)
                End If

                ' Each handle is a 4x4 square placed just outside the rectangle's edge. Example:
                ' RcDraw (10,20,30,40) puts the top handle at (23,16), since 30/2 is 15, minus 2
                ' is 13, plus 10 is 23. That centers it on the top edge.
                top_rec.X = Math.Round(RcDraw.Width / 2) - 2 + RcDraw.X
                top_rec.Y = RcDraw.Y - 4
                top_rec.Width = 4
                top_rec.Height = 4

                TopRight_rec.X = RcDraw.X + RcDraw.Width
                TopRight_rec.Y = RcDraw.Y - 4
                TopRight_rec.Width = 4
                TopRight_rec.Height = 4

                ' The right-side handles start at X + Width, so they touch the right edge from
                ' outside. Example: with the rectangle above, the middle-right handle is at
                ' (40,38).
                Right_rec.X = RcDraw.X + RcDraw.Width
                Right_rec.Y = RcDraw.Y + Math.Round(RcDraw.Height / 2) - 2
                Right_rec.Width = 4
                Right_rec.Height = 4

                BottomRight_rec.X = RcDraw.X + RcDraw.Width
                BottomRight_rec.Y = RcDraw.Y + RcDraw.Height
                BottomRight_rec.Width = 4
                BottomRight_rec.Height = 4

                Bottom_rec.X = Math.Round(RcDraw.Width / 2) - 2 + RcDraw.X
                Bottom_rec.Y = RcDraw.Y + RcDraw.Height
                Bottom_rec.Width = 4
                Bottom_rec.Height = 4

                ' The left-side handles start at X - 4, so their right side meets the rectangle's
                ' left edge.
                BottomLeft_rec.X = RcDraw.X - 4
                BottomLeft_rec.Y = RcDraw.Y + RcDraw.Height
                BottomLeft_rec.Width = 4
                BottomLeft_rec.Height = 4

                Left_rec.X = RcDraw.X - 4
                Left_rec.Y = RcDraw.Y + Math.Round(RcDraw.Height / 2) - 2
                Left_rec.Width = 4
                Left_rec.Height = 4

                TopLeft_rec.X = RcDraw.X - 4
                TopLeft_rec.Y = RcDraw.Y - 4
                TopLeft_rec.Width = 4
                TopLeft_rec.Height = 4
            End If
        End If
    End Sub


    ''' <summary>
    ''' Encryption happens only when Config.PdfEncrypt is 1 and neither the WiseShoot nor the
    ''' TimingShot window is showing.
    ''' </summary>
    Public Sub PdfEncrypt(ByVal path As String)

        If Config.PdfEncrypt = 1 AndAlso WiseShoot.Visible = False And TimingShot.Visible = False Then
            ' The modal password dialog appears before the path check. A Nothing path therefore
            ' still prompts the user but changes no file.
            InputPassword.ShowDialog()

            Dim doc As PdfDocument = New PdfDocument
            If path IsNot Nothing Then
                doc.LoadFromFile(path)
                ' The file is protected with a 256-bit key. Opening it needs the password from the
                ' dialog, and the permissions granted are printing and copying content.
                doc.Security.KeySize = PdfEncryptionKeySize.Key256Bit
                doc.Security.OwnerPassword = "e-iceblue"
                doc.Security.UserPassword = InputPassword.PasswordStr
                doc.Security.Permissions = PdfPermissionsFlags.Print Or PdfPermissionsFlags.CopyContent

                ' The encrypted document is saved over the same path it was loaded from.
                doc.SaveToFile(path, FileFormat.PDF)
                doc.Close()
            End If
        End If
    End Sub
    ' The selected item that the next page of a print of the selection shows.
    Dim printIndex As Integer

    ''' <summary>
    ''' Prints either the single file at printpath, once, when isCopytoprint is set, or each
    ''' selected ListView item, whose Name holds the file path, one a page.
    ''' </summary>
    Public Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The flag is cleared at once and HasMorePages is never set on this branch, so the copy
        ' prints as a single page.
        If isCopytoprint Then
            isCopytoprint = False
            Dim bm As New Bitmap(printpath)

            Dim w As Integer
            Dim h As Integer
            Dim w_out As Integer
            Dim h_out As Integer
            Dim w1 As Integer
            Dim h1 As Integer
            ' PaperSize reports width and height in hundredths of an inch. These are the units the
            ' page graphics draw in by default.
            Dim w_paper As Integer = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width
            Dim h_paper As Integer = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height
            ' Landscape is stored in a Short, so True becomes -1. Any nonzero value still passes
            ' the If below.
            Dim Landscape As Short = PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape
            ' In landscape the paper's sides are swapped, so w_out and h_out are always the page
            ' in the orientation being printed.
            If Landscape Then
                w_out = h_paper
                h_out = w_paper
            Else
                w_out = w_paper
                h_out = h_paper
            End If
            ' Type 1 fits the image to the page. An image smaller than the page on both sides is
            ' drawn one pixel per unit. Otherwise the image is scaled to fill width or height,
            ' whichever its aspect ratio reaches first. Example: 3000x2000 on an 827x1169 page
            ' gives 1.5 ≥ 0.707, so w is 827 and h is 551, centered at y 309.
            If print_type = 1 Then
                If bm.Width < w_out And bm.Height < h_out Then
                    w = bm.Width
                    h = bm.Height
                ElseIf (bm.Width / bm.Height >= w_out / h_out) Then
                    w = w_out
                    h = w_out * bm.Height / bm.Width
                Else
                    h = h_out
                    w = h_out * bm.Width / bm.Height
                End If
                Dim pt_y As Integer
                Dim pt_x As Integer

                pt_y = (h_out - h) / 2
                pt_x = (w_out - w) / 2
                Dim point2 As New Rectangle(pt_x, pt_y, w, h)
                e.Graphics.DrawImage(bm, point2, 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel)
                bm.Dispose()
            ElseIf print_type = 2 Then
                ' Type 2 stretches the image over the whole page and ignores its aspect ratio.
                Dim point2 As New Rectangle(0, 0, w_out, h_out)
                e.Graphics.DrawImage(bm, point2, 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel)
                bm.Dispose()
            ElseIf print_type = 3 Then
                ' The two conditions never both hold, so the image turns 90 degrees at most once.
                ' It turns for RoateCount 0 or 1, for 2 in portrait and for 3 in landscape, and
                ' stays as is for 2 in landscape or 3 in portrait.
                If RoateCount = 0 Or (RoateCount = 2 And Landscape = False) Then
                    bm.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                End If
                If (RoateCount = 1 Or (RoateCount = 3 And Landscape = True)) Then
                    bm.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                End If
                ' Pixels are converted to hundredths of an inch using the bitmap's own DPI, so the
                ' image prints at its physical size. Example: 2480 pixels at 300 DPI gives 826.67,
                ' which rounds to 827.
                Dim pic_width As Integer = Math.Round(bm.Width * 100 / bm.HorizontalResolution)
                Dim pic_height As Integer = Math.Round(bm.Height * 100 / bm.VerticalResolution)

                ' Resampling into a bitmap of exactly that many pixels lets the pixel-unit draw
                ' below place one pixel per page unit.
                Dim bmpImage As New Bitmap(pic_width, pic_height)
                Dim ig As Graphics = Graphics.FromImage(bmpImage)
                ig.DrawImage(bm, 0, 0, pic_width, pic_height)
                ig.Dispose()

                bmpImage.SetResolution(Config.XDPI, Config.YDPI)

                Dim pt_y As Integer
                Dim pt_x As Integer

                ' The image is centered on the page. When it is larger than the page, the offsets
                ' go negative and it overflows equally on both sides.
                pt_y = Math.Round((h_out - bmpImage.Height) / 2)
                pt_x = Math.Round((w_out - bmpImage.Width) / 2)
                Dim point2 As New Rectangle(pt_x, pt_y, bmpImage.Width, bmpImage.Height)
                Dim g As Graphics = e.Graphics

                g.DrawImage(bmpImage, point2, 0, 0, bmpImage.Width, bmpImage.Height, GraphicsUnit.Pixel)
                bm.Dispose()
                bmpImage.Dispose()
            End If
        ElseIf ListView1.SelectedItems.Count > 0 Then
            ' Wrapping only the item at printIndex in a one-element array makes the loop body run
            ' once, so each PrintPage call prints one selected file.
            For Each item As ListViewItem In {ListView1.SelectedItems(printIndex)}
                Dim bm As New Bitmap(item.Name)
                Dim w1 As Integer
                Dim h1 As Integer
                Dim w_out As Integer
                Dim h_out As Integer
                Dim w As Integer
                Dim h As Integer
                Dim w_paper As Integer = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width
                Dim h_paper As Integer = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height
                Dim Landscape As Short = PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape
                ' The page layout below mirrors the single-copy branch above, step for step.
                If Landscape Then
                    h_out = w_paper
                    w_out = h_paper
                Else
                    w_out = w_paper
                    h_out = h_paper
                End If
                If print_type = 1 Then
                    If bm.Width < w_out And bm.Height < h_out Then
                        w = bm.Width
                        h = bm.Height
                    ElseIf (bm.Width / bm.Height >= w_out / h_out) Then
                        w = w_out
                        h = w_out * bm.Height / bm.Width
                    Else
                        h = h_out
                        w = h_out * bm.Width / bm.Height
                    End If
                    Dim pt_y As Integer
                    Dim pt_x As Integer

                    pt_y = (h_out - h) / 2
                    pt_x = (w_out - w) / 2
                    Dim point2 As New Rectangle(pt_x, pt_y, w, h)
                    e.Graphics.DrawImage(bm, point2, 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel)
                    bm.Dispose()
                ElseIf print_type = 2 Then
                    Dim point2 As New Rectangle(0, 0, w_out, h_out)
                    e.Graphics.DrawImage(bm, point2, 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel)
                    bm.Dispose()
                ElseIf print_type = 3 Then
                    If RoateCount = 0 Or (RoateCount = 2 And Landscape = False) Then
                        bm.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                    End If
                    If (RoateCount = 1 Or (RoateCount = 3 And Landscape = True)) Then
                        bm.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                    End If
                    Dim pic_width As Integer = Math.Round(bm.Width * 100 / bm.HorizontalResolution)
                    Dim pic_height As Integer = Math.Round(bm.Height * 100 / bm.VerticalResolution)

                    Dim bmpImage As New Bitmap(pic_width, pic_height)
                    Dim ig As Graphics = Graphics.FromImage(bmpImage)
                    ig.DrawImage(bm, 0, 0, pic_width, pic_height)
                    ig.Dispose()

                    bmpImage.SetResolution(Config.XDPI, Config.YDPI)

                    Dim pt_y As Integer
                    Dim pt_x As Integer

                    pt_y = (h_out - bmpImage.Height) / 2
                    pt_x = (w_out - bmpImage.Width) / 2
                    Dim point2 As New Rectangle(pt_x, pt_y, bmpImage.Width, bmpImage.Height)

                    Dim g As Graphics = e.Graphics

                    g.DrawImage(bmpImage, point2, 0, 0, bmpImage.Width, bmpImage.Height, GraphicsUnit.Pixel)
                    bm.Dispose()
                    bmpImage.Dispose()
                End If

            Next
            ' Setting HasMorePages makes the print document raise PrintPage again for the next
            ' item. Resetting printIndex to 0 lets the next job start from the first item.
            ' Example: with 3 items selected, indices 0, 1 and 2 print, and then 3 is not below 3.
            printIndex += 1
            e.HasMorePages = printIndex < ListView1.SelectedItems.Count
            If Not e.HasMorePages Then printIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Each of the five naming buttons writes its own number to Config.命名方式 and unchecks the other
    ''' four, so only one stays checked. The unchecked buttons' handlers do fire, but they do
    ''' nothing because their Checked is False.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            Config.命名方式 = 1
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Checking this button selects 1:1 printing, print type 3, and stores the choice in
    ''' Config.PrintType.
    ''' </summary>
    Private Sub RadioButton1比1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1比1.CheckedChanged
        If RadioButton1比1.Checked Then
            print_type = 3
            Config.PrintType = print_type
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            Config.命名方式 = 2
            RadioButton1.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            Config.命名方式 = 3
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            Config.命名方式 = 4
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton5.Checked = False
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked Then
            Config.命名方式 = 5
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton4.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The single-image and multi-image buttons set Config.是否多图裁剪 to False and True in turn. Only
    ''' the handler of the button being checked writes anything.
    ''' </summary>
    Private Sub RadioButton单图_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton单图.CheckedChanged
        If RadioButton单图.Checked Then
            Config.是否多图裁剪 = False
        End If
    End Sub

    Private Sub RadioButton多图_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton多图.CheckedChanged
        If RadioButton多图.Checked Then
            Config.是否多图裁剪 = True
        End If
    End Sub

    ''' <summary>
    ''' Checking this button selects stretch-to-page printing, print type 2, and persists it.
    ''' </summary>
    Private Sub RadioButton缩放_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton缩放.CheckedChanged
        If RadioButton缩放.Checked Then
            print_type = 2
            Config.PrintType = print_type
        End If
    End Sub

    ''' <summary>
    ''' Returns True without reading the registry.
    ''' </summary>
    Public Function ReadRegistry() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Opens HKEY_CURRENT_USER\ljbpathconfig for writing to settle the save folder. A missing key,
    ''' or a key with no values, is filled with savefolder. Otherwise the stored savepath is kept
    ''' only when its drive still exists.
    ''' </summary>
    Public Function ReadRegistry2(ByVal savefolder As String) As Boolean
        Dim MyReg As Microsoft.Win32.RegistryKey
        MyReg = My.Computer.Registry.CurrentUser
        Dim MyNewKey As Microsoft.Win32.RegistryKey
        MyNewKey = MyReg.OpenSubKey("ljbpathconfig", True)
        Dim value As Object
        If MyNewKey Is Nothing Then
            If Dir$(savefolder) = "" Then
                System.IO.Directory.CreateDirectory(savefolder)
            End If
            TextBox文件目录.Text = savefolder
            MyNewKey = MyReg.CreateSubKey("ljbpathconfig")
            MyNewKey.SetValue("savepath", TextBox文件目录.Text)
        Else
            If MyNewKey.ValueCount <= 0 Then
                If Dir$(savefolder) = "" Then
                    System.IO.Directory.CreateDirectory(savefolder)
                End If
                TextBox文件目录.Text = savefolder
                MyNewKey.SetValue("savepath", TextBox文件目录.Text)
            Else
                value = MyNewKey.GetValue("savepath")
                ' Everything up to and including the first backslash is taken as the drive root,
                ' so "D:\Scans" gives "D:\". A value with no backslash gives an empty string,
                ' which matches no drive and falls back to savefolder.
                Dim i As Integer = value.ToString.IndexOf("\")

                Dim str As String
                str = value.ToString.Substring(0, i + 1)
                Dim driveFound As Boolean = False
                Dim s() As String = System.IO.Directory.GetLogicalDrives
                ' GetLogicalDrives returns roots in the same "X:\" form, so an exact string match
                ' finds the drive.
                For i = 0 To s.Length - 1
                    If s(i) = str Then
                        driveFound = True
                        Exit For
                    End If
                Next
                If driveFound Then
                    TextBox文件目录.Text = value.ToString
                Else
                    TextBox文件目录.Text = savefolder
                End If
                ' CreateDirectory does nothing when the folder already exists, so calling it here
                ' does no harm.
                If Dir$(TextBox文件目录.Text) = "" Then
                    System.IO.Directory.CreateDirectory(TextBox文件目录.Text)
                End If
            End If
        End If
        ' Every branch leaves MyNewKey open, and it is closed here. The function returns True on
        ' every path that reaches its end.
        MyNewKey.Close()

        Return True
    End Function

    Private Sub RealitySize()
        Dim API_Width_Now As Integer
        Dim API_Height_Now As Integer
        API_Width_Now = ImgWidth * 放大倍数 / 100
        API_Height_Now = ImgHeight * 放大倍数 / 100

        放大倍数 = 100

        Dim API_Width As Integer
        Dim API_Height As Integer
        ' With the zoom reset to 100, the size equals the image size, and 100% is shown as
        ' temporary text stamped with the current tick count. The start position becomes half the
        ' overflow beyond the panel, so the image's center sits on the panel's center. Example: a
        ' 1000-wide image in a 600-wide panel gives 200.
        API_Width = ImgWidth * 放大倍数 / 100
        API_Height = ImgHeight * 放大倍数 / 100

        '临时文字显示
        临时文字 = 100 & "%"
        临时文字时间 = GetTickCount()
        '起始位置
        图片起始X = Math.Round((API_Width - Panel11.Width) / 2)
        图片起始Y = Math.Round((API_Height - Panel11.Height) / 2)
        图片起始X = 图片起始X * 100 / 放大倍数
        图片起始Y = 图片起始Y * 100 / 放大倍数
    End Sub


    Private Sub RotateRight()
        Dim API_Width As Integer = 0
        Dim API_Height As Integer = 0
        ' RoateCount cycles 0, 1, 2, 3 and back to 0. 翻转角度 follows it at 90 degrees per step.
        RoateCount += 1
        If RoateCount > 3 Then RoateCount = 0
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If

        ' At 90 and 270 degrees the displayed width and height swap, scaled by the current zoom.
        If RoateCount = 0 Or RoateCount = 2 Then
            API_Width = ImgWidth * 放大倍数 / 100
            API_Height = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            API_Width = ImgHeight * 放大倍数 / 100
            API_Height = ImgWidth * 放大倍数 / 100
        End If
        Dim x As Integer
        Dim y As Integer

        ' Together with the next two assignments, these lines shift the start by round(W/2) -
        ' round(H/2) in X and by the opposite in Y, so the view stays centered across the turn.
        ' Example: 800x600 at 100% turning to count 1 gives W 600 and H 800, so X moves by -100
        ' and Y by +100.
        x = 图片起始X - Math.Round(API_Height / 2)
        y = 图片起始Y - Math.Round(API_Width / 2)
        图片起始X = x + Math.Round(API_Width / 2)
        图片起始Y = y + Math.Round(API_Height / 2)

    End Sub

    Private Sub RotateLeft()
        Dim API_Width As Integer = 0
        Dim API_Height As Integer = 0

        ' This steps the other way from RotateRight and wraps from 0 back to 3.
        RoateCount = RoateCount - 1
        If RoateCount < 0 Then RoateCount = 3
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If
        ' After the step, the size is swapped and the start shifted exactly as in RotateRight.
        If RoateCount = 0 Or RoateCount = 2 Then
            API_Width = ImgWidth * 放大倍数 / 100
            API_Height = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            API_Width = ImgHeight * 放大倍数 / 100
            API_Height = ImgWidth * 放大倍数 / 100
        End If
        Dim x As Integer
        Dim y As Integer
        x = 图片起始X - Math.Round(API_Height / 2)
        y = 图片起始Y - Math.Round(API_Width / 2)
        图片起始X = x + Math.Round(API_Width / 2)
        图片起始Y = y + Math.Round(API_Height / 2)

    End Sub


    Public Sub SaveConfig()
        ' Combo box indices and every watermark setting held by mWaterMark are copied into Config
        ' before it is applied and written out.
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

        ' Both calls come after Config has been filled, so they see the values from the controls.
        setConfigParameter()
        WriteRegistry2()

    End Sub

    ''' <summary>
    ''' Writes the listed images into one LZW-compressed TIFF at location and returns False on any
    ''' exception. An empty list runs neither branch, writes nothing and returns True.
    ''' </summary>
    Public Function SaveMultipage(ByVal pathList As List(Of String), ByVal location As String) As Boolean
        Try
            Dim codec As System.Drawing.Imaging.ImageCodecInfo = GetTiffCodec()
            Dim error_flag As Integer = 0
            ' A single image is saved as one frame with only the compression parameter.
            If pathList.Count = 1 Then
                Dim pic1 As Bitmap = Bitmap.FromFile(pathList(0))
                Dim Ep As New System.Drawing.Imaging.EncoderParameters(1)
                Ep.Param(0) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.Compression, CLng(System.Drawing.Imaging.EncoderValue.CompressionLZW))
                pic1.Save(location, codec, Ep)
                pic1.Dispose()
            ElseIf pathList.Count > 1 Then
                Dim pic1 As Bitmap
                Dim eps As New System.Drawing.Imaging.EncoderParameters(2)
                ' The first image is saved with MultiFrame, which opens a multi-page TIFF that
                ' later frames are appended to.
                eps.Param(0) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.SaveFlag, CLng(System.Drawing.Imaging.EncoderValue.MultiFrame))
                eps.Param(1) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.Compression, CLng(System.Drawing.Imaging.EncoderValue.CompressionLZW))
                pic1 = Bitmap.FromFile(pathList(0))
                pic1.Save(location, codec, eps)
                Dim pit_count As Integer = pathList.Count - 1
                error_flag = 1

                For i As Integer = 1 To pit_count
                    ' Each later page is appended through SaveAdd on the first bitmap. Here the
                    ' second parameter is a FrameDimensionPage save flag instead of compression.
                    eps.Param(0) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.SaveFlag, CLng(System.Drawing.Imaging.EncoderValue.MultiFrame))
                    eps.Param(1) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.SaveFlag, CLng(System.Drawing.Imaging.EncoderValue.FrameDimensionPage))
                    Dim pic2 As Bitmap = Bitmap.FromFile(pathList(i))
                    pic1.SaveAdd(pic2, eps)
                    pic2.Dispose()
                Next
                ' The Flush save flag finishes the multi-page file. Only after that is the first
                ' bitmap disposed.
                eps.Param(0) = New System.Drawing.Imaging.EncoderParameter(Drawing.Imaging.Encoder.SaveFlag, CLng(System.Drawing.Imaging.EncoderValue.Flush))
                pic1.SaveAdd(eps)
                pic1.Dispose()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Scan_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' When the form closes, the settings are saved, FilePropertie.isOpen is cleared and the
        ' ImagesJoin window is closed if it is showing.
        SaveConfig()
        FilePropertie.isOpen = False
        If ImagesJoin.Visible Then
            ImagesJoin.Close()
        End If
    End Sub

    Private Sub Scan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '关闭
        If File.Exists(My.Application.Info.DirectoryPath & "\SFZ_out.jpg") Then
            ' SFZ_out.jpg beside the executable is deleted on every close attempt.
            File.Delete(My.Application.Info.DirectoryPath & "\SFZ_out.jpg")

        End If
        If isAutoFocusThrRun Then
            isAutoFocusThrRun = False
        End If
        ' A close made while TimerClose is off is cancelled and the timer is started. The form
        ' actually closes only on a later attempt made while the timer is already enabled.
        If TimerClose.Enabled = False Then
            e.Cancel = True
            TimerClose.Enabled = True
        End If

    End Sub

End Class
