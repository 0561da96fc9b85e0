''' <summary>
''' Drives the main form's file list through its menu items and checks each result on disk, in the
''' ListView and its ImageList, on the clipboard, in the registry and in what outside processes
''' receive. Each test first captures through the fixture, then acts on the UI thread through
''' app.OnUi and reads state back the same way. Opening and renaming leave the process: a shell
''' script placed first on PATH records the argument it is given, and xdotool sends real clicks and
''' keys, so those steps sleep while the window reacts. The properties test points file descriptor 2
''' at a file through libc and restores it in a Finally block.
''' </summary>
<Collection("app")>
Public Class FileListTests
    Inherits CameraTest

    Public Sub New(app As AppFixture)
        MyBase.New(app, 1)
    End Sub

    <Fact>
    Public Sub SelectAllSelectsEveryFile()
        ' A selected capture makes the list non-empty first; otherwise zero items and zero
        ' selected would pass the check below.
        app.CaptureSelected()
        app.OnUi(Sub() app.Form.ToolStripMenuItem全选.PerformClick())
        ' Both counts are read on the UI thread, and equal counts mean no item was left
        ' unselected.
        Assert.Equal(app.OnUi(Function() app.Form.ListView1.Items.Count), app.OnUi(Function() app.Form.ListView1.SelectedItems.Count))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheFileAndItsItemAndTheOthersKeepTheirThumbnails()
        ' Three shades of grey under the camera; the first capture is deleted.
        Dim shades As Integer() = {40, 130, 220}
        For Each shade In shades
            app.Scene("grey" & shade, Sub(g) g.Clear(Color.FromArgb(shade, shade, shade)))
            ' Only the 40 grey capture is taken selected, so it is the one the delete removes; the
            ' 130 and 220 captures are the two that must keep their thumbnails.
            If shade = shades(0) Then app.CaptureSelected() Else app.Capture()
        Next
        ' The selected item's Name is the file's path, which the File.Exists check below relies
        ' on.
        Dim path As String = app.OnUi(Function() app.Form.ListView1.SelectedItems(0).Name)
        Dim count As Integer = app.OnUi(Function() app.Form.ListView1.Items.Count)
        app.OnUi(Sub() app.Form.删除ToolStripMenuItem.PerformClick())
        Assert.False(File.Exists(path))
        Assert.Equal(count - 1, app.OnUi(Function() app.Form.ListView1.Items.Count))
        ' The ImageList also shrinks by one, so every remaining item's ImageIndex must be remapped
        ' to its own picture.
        Assert.Equal(count - 1, app.OnUi(Function() app.Form.ImageList1.Images.Count))
        For i As Integer = 1 To 2
            ' After the delete there are count - 1 items and the last two are the 130 and 220
            ' captures, e.g. count 5 leaves items 0 to 3, and i = 1 and 2 give items 2 and 3.
            Dim last As Integer = count - 4 + i
            Dim shown As Color = app.OnUi(Function() CType(app.Form.ImageList1.Images(app.Form.ListView1.Items(last).ImageIndex), Bitmap).GetPixel(50, 37))
            ' A 30 level margin allows for thumbnail scaling, while shades 90 apart keep a
            ' neighbour's thumbnail out of range: 130 gives 100 to 160, which excludes both 40 and
            ' 220.
            Assert.InRange(CInt(shown.R), shades(i) - 30, shades(i) + 30)
        Next
    End Sub

    <Fact>
    Public Sub OpenHandsTheFileToTheDesktopOpener()
        ' A stand-in for the desktop's opener that notes what it was given.
        Dim bin As String = AppFixture.Home & "/bin"
        Directory.CreateDirectory(bin)
        ' The script writes its first argument, with no newline, to bin/opened, so the file holds
        ' exactly the path it was handed.
        File.WriteAllText(bin & "/xdg-open", "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > """ & bin & "/opened""" & vbLf)
        ' The script is only found through PATH once it is executable.
        Process.Start("chmod", "+x " & bin & "/xdg-open").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting bin first makes the lookup of xdg-open find this script before any system one.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path)
        Try
            Dim saved As String = app.CaptureSelected()
            app.OnUi(Sub() app.Form.打开ToolStripMenuItem.PerformClick())
            ' The redirect creates the file before printf writes to it, so an empty file is not
            ' yet the answer.
            AppFixture.WaitFor(Function() File.Exists(bin & "/opened") AndAlso File.ReadAllText(bin & "/opened") <> "")
            Assert.Equal(saved, File.ReadAllText(bin & "/opened"))
        Finally
            ' PATH is restored even on failure so later tests in the same process do not run the
            ' script.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedFilesOnTheClipboard()
        Dim first As String = app.Capture()
        Dim second As String = app.Capture()
        app.OnUi(Sub()
                     For Each item As ListViewItem In app.Form.ListView1.Items
                         ' Only the last two items, the two captures just taken, are selected;
                         ' every other item is deselected.
                         item.Selected = item.Index >= app.Form.ListView1.Items.Count - 2
                     Next
                     app.Form.复制ToolStripMenuItem.PerformClick()
                 End Sub)
        ' The clipboard is read on the UI thread, as WinForms requires an STA thread for it.
        Dim names As String() = app.OnUi(Function() CType(Clipboard.GetDataObject().GetData(DataFormats.FileDrop), String()))
        ' The file-drop list must hold both paths in list order.
        Assert.Equal({first, second}, names)
    End Sub

    <Fact>
    Public Sub RenameByClickOrMenuGivesTheTypedNameInItsFolderAndARightClickOrAnEmptyNameNothing()
        Dim path As String = app.CaptureSelected()
        ' The item's index stays fixed while its Name and Text change, so later reads go through
        ' the index.
        Dim index As Integer = app.OnUi(Function() app.Form.ListView1.SelectedItems(0).Index)
        ' A click on the selected item's label, pressed and released as a person does (xdotool's words).
        Dim click = Sub(button As Integer)
                        Dim at As Point = app.OnUi(Function()
                                                       ' EnsureVisible scrolls the item into view so its
                                                       ' label bounds lie on screen.
                                                       app.Form.ListView1.Items(index).EnsureVisible()
                                                       Dim label As Rectangle = app.Form.ListView1.Items(index).GetBounds(ItemBoundsPortion.Label)
                                                       ' The label's centre is turned into screen
                                                       ' coordinates for xdotool.
                                                       Return app.Form.ListView1.PointToScreen(New Point(label.X + label.Width \ 2, label.Y + label.Height \ 2))
                                                   End Function)
                        ' In X11 numbering button 1 is the left button and 3 the right; the short
                        ' pause separates press and release as a real click does.
                        Process.Start("xdotool", $"mousemove {at.X} {at.Y} mousedown {button} sleep 0.15 mouseup {button}").WaitForExit()
                        Threading.Thread.Sleep(1000)
                    End Sub
        ' An edit is in progress while the ListView holds a visible TextBox child.
        Dim editing = Function() app.OnUi(Function() app.Form.ListView1.Controls.OfType(Of TextBox).Any(Function(box) box.Visible))
        ' A right click opens the menu (Escape closes it) and begins no edit.
        click(3)
        ' The right click must open the menu without starting an edit.
        Assert.False(editing())
        Process.Start("xdotool", "key Escape").WaitForExit()
        Threading.Thread.Sleep(500)
        ' The edit begun, then the keys and Enter on the main window.
        Dim keys = Sub(begin As Action, typed As String)
                       begin()
                       ' The main window is focused by its handle first so the typed text and
                       ' Return reach the form and not another window.
                       For Each command As String In {"windowfocus " & app.OnUi(Function() app.Form.Handle.ToInt64()), typed, "key Return"}
                           Process.Start("xdotool", command).WaitForExit()
                       Next
                       Threading.Thread.Sleep(1500)
                   End Sub
        ' A left click on the label of the already selected item is what begins this edit.
        keys(Sub() click(1), "type clicked-page.jpg")
        ' The new name lands in the same MyIMG folder as the capture.
        Dim clicked As String = AppFixture.Home & "\MyIMG\clicked-page.jpg"
        Assert.False(File.Exists(path))
        Assert.True(File.Exists(clicked))
        ' The item's Name now holds the new path, so later menu actions act on the renamed file.
        Assert.Equal(clicked, app.OnUi(Function() app.Form.ListView1.Items(index).Name))
        Dim menu = Sub() app.OnUi(Sub() app.Form.重命名ToolStripMenuItem.PerformClick())
        keys(menu, "type renamed-page.jpg")
        Dim renamed As String = AppFixture.Home & "\MyIMG\renamed-page.jpg"
        Assert.False(File.Exists(clicked))
        Assert.True(File.Exists(renamed))
        Assert.Equal(renamed, app.OnUi(Function() app.Form.ListView1.Items(index).Name))
        Assert.Equal("renamed-page.jpg", app.OnUi(Function() app.Form.ListView1.Items(index).Text))
        ' The Enter key took no capture.
        Assert.Equal(index + 1, app.OnUi(Function() app.Form.ListView1.Items.Count))
        ' Confirming after a BackSpace must leave both the file and the label unchanged.
        keys(menu, "key BackSpace")
        Assert.True(File.Exists(renamed))
        Assert.Equal("renamed-page.jpg", app.OnUi(Function() app.Form.ListView1.Items(index).Text))
    End Sub

    <Fact>
    Public Sub BrowseChoosesTheFolderCapturesGoToAndAStartGoesBackToTheDefault()
        Dim chosen As String = AppFixture.Home & "/chosen"
        Directory.CreateDirectory(chosen)
        ' The click is posted with BeginInvoke so this thread is free to wait for the folder
        ' dialog while the click handler runs.
        app.Form.BeginInvoke(New Action(Sub() app.Form.Button浏览.PerformClick()))
        ' The folder dialog is recognised as a visible open form that contains a TreeView.
        Dim folderDialog As Func(Of Form) = Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Controls.OfType(Of TreeView).Any())
        AppFixture.WaitFor(Function() app.OnUi(folderDialog) IsNot Nothing)
        app.OnUi(Sub()
                     ' Writing the dialog's non-public selectedPath field through reflection makes
                     ' accepting the dialog return the chosen folder.
                     GetType(FolderBrowserDialog).GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(app.Form.FolderBrowserDialog1, chosen)
                     folderDialog().AcceptButton.PerformClick()
                 End Sub)
        AppFixture.WaitFor(Function() app.OnUi(Function() app.Form.TextBox文件目录.Text) = chosen)
        ' The choice is stored under the current user's ljbpathconfig key as savepath.
        Assert.Equal(chosen, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
        ' The next capture is written inside the chosen folder.
        Assert.StartsWith(chosen & "\", app.Capture())
        ' On a start ReadRegistry2 keeps the stored folder only on a drive (C:\...), which a Linux
        ' path never is: the Documents folder again.
        app.OnUi(Sub() app.Form.ConfigInit())
        Assert.Equal(AppFixture.Home & "\MyIMG", app.OnUi(Function() app.Form.TextBox文件目录.Text))
    End Sub

    ''' <summary>
    ''' These libc imports dup, dup2, close and open are used only by the properties test to swap
    ''' standard error.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function dup(fd As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function dup2(fd As Integer, fd2 As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function close(fd As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc", EntryPoint:="open")>
    Private Shared Function openFile(path As String, flags As Integer, mode As Integer) As Integer
    End Function

    <Fact>
    Public Sub PropertiesShowTheSelectedFilesProperties()
        Dim path As String = app.CaptureSelected()
        ' The shell32 stand-in writes the properties to standard error: here into a file.
        Dim sheet As String = AppFixture.Home & "/properties.txt"
        ' A duplicate of descriptor 2 keeps the original standard error so it can be put back.
        Dim saved As Integer = dup(2)
        Dim fd As Integer = openFile(sheet, &H241, &O644)
        ' From here anything the process writes to standard error goes into the sheet file.
        dup2(fd, 2)
        Try
            app.OnUi(Sub() app.Form.属性ToolStripMenuItem.PerformClick())
        Finally
            ' Standard error is restored before the descriptors are closed; closing fd and the
            ' saved copy then leaves only descriptor 2 open on the original target.
            dup2(saved, 2)
            close(fd)
            close(saved)
        End Try
        ' The sheet must begin with the path, then the file's size in bytes, as in "path: 1234
        ' bytes".
        Assert.StartsWith(path & ": " & New FileInfo(path).Length & " bytes", File.ReadAllText(sheet))
    End Sub
End Class
