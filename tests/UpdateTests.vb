Imports System.Drawing.Imaging

''' <summary>
''' Update mode: the runner's exe is not named setup.exe, so the app folder is the runner's folder.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    Public Sub New()
        ' Sub Main sets the app folder from the running exe; the runner's arguments keep it from
        ' opening a window.
        ModMain.Main()
    End Sub

    ''' <summary>
    ''' Every fact shares the app folder, so each file made through here is also named in Dispose.
    ''' </summary>
    Private Shared Function InApp(name As String) As String
        Return strAppPath & "/" & name
    End Function

    ''' <summary>
    ''' Removes the fixed set of files the facts write into the shared app folder, along with the
    ''' lanlaren-test copy target and any forms left open. File.Delete does not fail on files that
    ''' are already gone.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name In {"update.ini", "PSComplex_scale.ini", "PSComplex.exe", "ran.log"}
            File.Delete(InApp(name))
        Next
        If Directory.Exists(InApp("lanlaren-test")) Then Directory.Delete(InApp("lanlaren-test"), True)
        For Each form In Application.OpenForms.OfType(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub OpensOnTheExeFolderReadyToCopy()
        Assert.Equal(Application.StartupPath, strAppPath)
        WriteManifest(InApp("update.ini"), "<disk>")
        Using boxes As New Boxes()
            Dim form = OpenForm()
            Assert.Equal(strAppPath, form.TBPath.Text)
            ' Update mode shows the copy panel, Panel2, instead of the install choices on Panel1.
            Assert.True(form.Panel2.Visible)
            Assert.False(form.Panel1.Visible)
            Assert.Equal("Для начала копирования нажмите Установить.", form.LInfo.Text)
            Assert.Empty(boxes.Said)
        End Using
    End Sub

    <Fact>
    Public Sub MissingManifestIsNamedAndTheFormCloses()
        Using boxes As New Boxes()
            Dim form = OpenForm()
            ' With no update.ini, the box names the path joined with a backslash. The form is
            ' accepted whether it is disposed or only hidden.
            Assert.Equal("Файл " & strAppPath & "\update.ini не найден!", boxes.Said.Single())
            Assert.True(form.IsDisposed OrElse Not form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub KeyDriverBoxDisablesAndRestoresTheModels()
        WriteManifest(InApp("update.ini"), "<disk>")
        Dim form = OpenForm()
        ' Clearing the key driver box disables all three models. Checking it again enables them
        ' and resets the choice to RBWibu, even though RBGuardant was picked before.
        form.RBGuardant.Checked = True
        form.CBKeyDriver.Checked = False
        Assert.False(form.RBWibu.Enabled OrElse form.RBSafenet.Enabled OrElse form.RBGuardant.Enabled)
        form.CBKeyDriver.Checked = True
        Assert.True(form.RBWibu.Enabled AndAlso form.RBSafenet.Enabled AndAlso form.RBGuardant.Enabled)
        Assert.True(form.RBWibu.Checked)
        Assert.False(form.RBGuardant.Checked)
    End Sub

    <Fact>
    Public Sub CancelWhileIdleCloses()
        WriteManifest(InApp("update.ini"), "<disk>")
        Using boxes As New Boxes()
            Dim form = OpenForm()
            ' With no copy running, Cancel closes the form at once and asks nothing, unlike the
            ' last fact in this class.
            form.BCancel.PerformClick()
            Assert.True(form.IsDisposed)
            Assert.Empty(boxes.Said)
        End Using
    End Sub

    <Fact>
    Public Sub HeaderTrailMovesWhileOnAndStopsWhenOff()
        WriteManifest(InApp("update.ini"), "<disk>")
        Dim form = OpenForm()
        Dim header = form.UcFormHeader
        ' Each picture must show the head's blue on row 35 and the comment's black on row 66.
        Dim snapshot = Function() As Byte()
                           ' The 150 ms pause lets the header's timer run before the picture is
                           ' copied.
                           Pump(150)
                           Using copy As New Bitmap(header.PictureBox.Image), stream As New MemoryStream()
                               Dim colours = Enumerable.Range(0, copy.Width).SelectMany(Function(x) {copy.GetPixel(x, 35).ToArgb(), copy.GetPixel(x, 66).ToArgb()}).ToList()
                               Assert.Contains(Color.MidnightBlue.ToArgb(), colours)
                               Assert.Contains(Color.Black.ToArgb(), colours)
                               ' Saving as BMP turns the picture into bytes that Assert can
                               ' compare as a whole.
                               copy.Save(stream, ImageFormat.Bmp)
                               Return stream.ToArray()
                           End Using
                       End Function
        ' Two pictures taken 150 ms apart differ while the trail moves.
        Assert.NotEqual(snapshot(), snapshot())
        ' The picture that a tick replaces is disposed, so its size can no longer be read.
        Dim shown = header.PictureBox.Image
        Pump(150)
        Assert.Throws(Of ArgumentException)(Function() shown.Width)
        header.MoveOff()
        ' The first picture after MoveOff lets any last tick pass. The two that follow must match.
        snapshot()
        Assert.Equal(snapshot(), snapshot())
    End Sub

    <Fact>
    Public Sub UpdateCopiesEveryDiskAndStartsTheProgram()
        ' Both disk markers exist, so no disk is asked for. Disk 2's file lands two folders deep,
        ' which the copy must create.
        Using disks As New Disks(1, 2), boxes As New Boxes()
            WriteManifest(InApp("update.ini"),
                disks.Put("PSComplex.exe", "") & "<p>PSComplex.exe<p><file>",
                disks.Put("a.txt", "new a") & "<p>lanlaren-test\data\a.txt<p><file>",
                "<disk>",
                disks.Put("two\b.txt", "b") & "<p>lanlaren-test\sub\deep\b.txt<p><file>",
                "<disk>")
            PutInstaller("/lanlaren-disk/PSComplex.exe")
            Directory.CreateDirectory(InApp("lanlaren-test") & "/data")
            ' An older a.txt is put in place first, to show that the copy overwrites it.
            File.WriteAllText(strAppPath & "/lanlaren-test/data/a.txt", "old a")
            File.WriteAllText(InApp("PSComplex_scale.ini"), "")
            Dim ranLog = InApp("ran.log")

            OpenForm().BNExt.PerformClick()

            ' Only the success box appears: in update mode the program is started without asking.
            Assert.Equal({"Копирование прошло успешно."}, boxes.Said)
            Assert.Equal("new a", File.ReadAllText(strAppPath & "/lanlaren-test/data/a.txt"))
            Assert.Equal("b", File.ReadAllText(strAppPath & "/lanlaren-test/sub/deep/b.txt"))
            Assert.True(WaitFor(Function() File.Exists(ranLog)), "the installed program was not started")
            Assert.Equal("PSComplex.exe", File.ReadAllText(ranLog).Trim())
        End Using
    End Sub

    <Fact>
    Public Sub MissingDiskRetriesThenCancelStops()
        ' Only disk 1 is present, so disk 2 is asked for after disk 1's file. Retry checks again
        ' and gets the same box; Cancel ends with the abort message.
        Using disks As New Disks(1), boxes As New Boxes(DialogResult.Retry, DialogResult.Cancel)
            WriteManifest(InApp("update.ini"),
                disks.Put("a.txt") & "<p>lanlaren-test\a.txt<p><file>", "<disk>",
                disks.Put("b.txt") & "<p>lanlaren-test\b.txt<p><file>", "<disk>")
            Dim form = OpenForm()
            form.BNExt.PerformClick()

            Assert.Equal({"Для продолжения копирования файлов, вставьте диск 2.",
                          "Для продолжения копирования файлов, вставьте диск 2.",
                          "Процедура копирования файлов прервана!"}, boxes.Said)
            ' What disk 1 copied stays, and the form stays open with BNExt enabled for another
            ' try.
            Assert.True(File.Exists(strAppPath & "/lanlaren-test/a.txt"))
            Assert.True(form.BNExt.Enabled)
            Assert.False(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub MissingSourceFileStopsWithTheCopyError()
        Using disks As New Disks(1), boxes As New Boxes()
            ' absent.txt is listed but never put on the disk, so the copy fails on it, after a.txt
            ' and before c.txt.
            WriteManifest(InApp("update.ini"),
                disks.Put("a.txt") & "<p>lanlaren-test\a.txt<p><file>",
                "lanlaren-disk\absent.txt<p>lanlaren-test\absent.txt<p><file>",
                disks.Put("c.txt") & "<p>lanlaren-test\c.txt<p><file>", "<disk>")
            Dim form = OpenForm()
            form.BNExt.PerformClick()

            Assert.Equal({"При копировании файлов, произошла ошибка!"}, boxes.Said)
            Assert.True(File.Exists(strAppPath & "/lanlaren-test/a.txt"))
            Assert.False(File.Exists(strAppPath & "/lanlaren-test/c.txt"))
            Assert.True(form.BNExt.Enabled)
            Assert.False(form.ProgressBar.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CancelDuringCopyAsksAndStopsBeforeTheNextFile()
        ' The one answer, Yes, confirms the question that Cancel raises.
        Using disks As New Disks(1), boxes As New Boxes(DialogResult.Yes)
            WriteManifest(InApp("update.ini"),
                disks.Put("a.txt") & "<p>lanlaren-test\a.txt<p><file>",
                disks.Put("b.txt") & "<p>lanlaren-test\b.txt<p><file>", "<disk>")
            Dim form = OpenForm()
            ' Cancel is pressed as the first file is named, and handled at the loop's next DoEvents.
            AddHandler form.LFileSrc.TextChanged,
                Sub()
                    If form.LFileSrc.Text.EndsWith("a.txt") Then form.BeginInvoke(New Action(AddressOf form.BCancel.PerformClick))
                End Sub
            form.BNExt.PerformClick()

            ' The file being copied when Cancel came is finished, and the next one is never begun.
            Assert.Equal({"Вы уверены, что желаете прервать копирование файлов?"}, boxes.Said)
            Assert.True(File.Exists(strAppPath & "/lanlaren-test/a.txt"))
            Assert.False(File.Exists(strAppPath & "/lanlaren-test/b.txt"))
            Assert.True(form.BNExt.Enabled)
        End Using
    End Sub
End Class
