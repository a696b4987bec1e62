Imports Microsoft.Win32

''' <summary>
''' Install mode, run by the console runner copied as setup.exe: the app folder is that runner's
''' folder, holding the manifest in system\ and the installers' stand-ins.
''' </summary>
<Trait("Mode", "Install")>
Public Class InstallTests
    Implements IDisposable

    ''' <summary>
    ''' Open command for the program's file type under HKEY_CLASSES_ROOT. Its default value names an
    ''' earlier install's exe followed by " %1". Dispose removes the whole PSComplex tree.
    ''' </summary>
    Private Const CommandKey = "PSComplex\shell\Open\command"
    ''' <summary>
    ''' An empty key at this path is enough for the form to treat version 4 as present.
    ''' </summary>
    Private Const PolicyKey = "SOFTWARE\Microsoft\.NETFramework\policy\v4.0"
    ''' <summary>
    ''' Likewise, an empty key here is enough to clear the key driver box.
    ''' </summary>
    Private Const VendorKey = "SOFTWARE\WIBU-SYSTEMS"
    ''' <summary>
    ''' xUnit builds a new instance for each fact, so every fact gets its own empty install folder,
    ''' deleted in Dispose.
    ''' </summary>
    Private ReadOnly target As String = NewFolder()

    Public Sub New()
        ModMain.Main()
        Assert.EndsWith("setup.exe", Application.ExecutablePath)
        WriteManifest(strAppPath & "/system/update.ini", "<disk>")
        For Each name In {"dotnetfx\dotnetfx.exe", "keydrivers\WibuKeyDriver32.exe", "keydrivers\WibuKeyDriver64.exe",
                          "keydrivers\SentinelKeyDriver.exe", "keydrivers\GrdDrivers.exe"}
            PutInstaller(strAppPath & "\" & name)
        Next
    End Sub

    ''' <summary>
    ''' Facts never close their forms, so they are disposed here. The registry trees are deleted
    ''' without throwing on a missing key, because each fact creates at most one of them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
        For Each form In Application.OpenForms.OfType(Of Form)().ToList()
            form.Dispose()
        Next
        For Each name In {"system", "dotnetfx", "keydrivers"}
            Directory.Delete(strAppPath & "/" & name, True)
        Next
        Directory.Delete(target, True)
        Registry.ClassesRoot.DeleteSubKeyTree("PSComplex", False)
        Registry.LocalMachine.DeleteSubKeyTree(PolicyKey, False)
        Registry.LocalMachine.DeleteSubKeyTree(VendorKey, False)
    End Sub

    Private Shared Function Ran(folder As String) As String
        Dim log = folder & "/ran.log"
        Return If(File.Exists(log), File.ReadAllText(log).Trim(), "")
    End Function

    ''' <summary>
    ''' With no registered command, the form offers C:\PSComplex on Panel1 and shows no box. With
    ''' one, it offers the command's folder and shows one box. The box's word follows the old exe's
    ''' write time against system\PSComplex.exe: equal gives "текущая", a day older "ранняя", a day
    ''' newer "более новая".
    ''' </summary>
    <Fact>
    Public Sub OpensOnTheDefaultFolderOrTheEarlierInstallWithItsVersion()
        Using boxes As New Boxes()
            Dim form = OpenForm()
            Assert.Equal("C:\PSComplex", form.TBPath.Text)
            Assert.True(form.Panel1.Visible)
            Assert.Empty(boxes.Said)
        End Using

        Dim oldExe = target & "\PSComplex.exe"
        File.WriteAllText(oldExe, "")
        File.WriteAllText(strAppPath & "/system/PSComplex.exe", "")
        Registry.ClassesRoot.CreateSubKey(CommandKey).SetValue("", oldExe & " %1")
        Dim newDate = New Date(2024, 3, 5, 9, 7, 0)
        File.SetLastWriteTime(strAppPath & "/system/PSComplex.exe", newDate)
        For Each c In {(newDate, "текущая"), (newDate.AddDays(-1), "ранняя"), (newDate.AddDays(1), "более новая")}
            File.SetLastWriteTime(oldExe, c.Item1)
            Using boxes As New Boxes()
                Dim form = OpenForm()
                Assert.Equal(target, form.TBPath.Text)
                Assert.Contains("Обнаружена " & c.Item2 & " версия", boxes.Said.Single())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub FrameworkBoxIsClearedWhereVersion4IsRegistered()
        Assert.True(OpenForm().CBFramework4.Checked)
        ' The key is closed at once. A fresh form opened afterwards sees it, so the box reflects
        ' the registry at opening.
        Registry.LocalMachine.CreateSubKey(PolicyKey).Close()
        Assert.False(OpenForm().CBFramework4.Checked)
    End Sub

    <Fact>
    Public Sub KeyDriverBoxIsClearedWhereAKnownVendorIsRegistered()
        Assert.True(OpenForm().CBKeyDriver.Checked)
        Registry.LocalMachine.CreateSubKey(VendorKey).Close()
        Assert.False(OpenForm().CBKeyDriver.Checked)
    End Sub

    <Fact>
    Public Sub NothingChosenAsksForAnActionAndRunsNothing()
        Using boxes As New Boxes()
            Dim form = OpenForm()
            form.CBFramework4.Checked = False
            form.CBKeyDriver.Checked = False
            form.CBPSComplex.Checked = False
            ' With all three boxes cleared, BNExt gives a single box, stays on Panel1 and starts
            ' neither installer.
            form.BNExt.PerformClick()
            Assert.Equal({"Необходимо указать действие!"}, boxes.Said)
            Assert.True(form.Panel1.Visible)
            Assert.Equal("", Ran(strAppPath & "/dotnetfx") & Ran(strAppPath & "/keydrivers"))
        End Using
    End Sub

    <Fact>
    Public Sub InstallRunsTheChosenInstallersCopiesAndMakesTheShortcut()
        Dim desktop = target & "/desktop"
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
        Using disks As New Disks(1), boxes As New Boxes()
            WriteManifest(strAppPath & "/system/update.ini",
                disks.Put("PSComplex.exe", "program") & "<p>PSComplex.exe<p><file>",
                disks.Put("a.txt", "a") & "<p>data\a.txt<p><file>", "<disk>")
            Dim form = OpenForm()
            form.TBPath.Text = target & "\PSComplex"
            form.CBFramework4.Checked = True
            form.BNExt.PerformClick()

            Assert.Equal("dotnetfx.exe", Ran(strAppPath & "/dotnetfx"))
            ' The key driver box starts checked on RBWibu. The installer is picked by pointer
            ' size: 8 bytes selects the 64-bit one.
            Assert.Equal(If(IntPtr.Size = 8, "WibuKeyDriver64.exe", "WibuKeyDriver32.exe"), Ran(strAppPath & "/keydrivers"))
            Assert.Equal("a", File.ReadAllText(target & "/PSComplex/data/a.txt"))
            Assert.Equal({"[Shortcut]", "TargetPath=" & target & "\PSComplex\PSComplex.exe",
                          "WorkingDirectory=" & target & "\PSComplex", "WindowStyle=1"},
                         File.ReadAllLines(desktop & "/ПС-Комплекс.lnk"))
            Assert.StartsWith("Установка программы ПС:Комплекс успешно завершена.", boxes.Said.Single())
        End Using
    End Sub

    <Fact>
    Public Sub InstallOverAnEarlierOneSumsUpAndOffersToStartIt()
        File.WriteAllText(target & "/PSComplex_scale.ini", "")
        PutInstaller(target & "/PSComplex.exe")
        Using boxes As New Boxes(DialogResult.OK, DialogResult.Yes)
            Dim form = OpenForm()
            form.TBPath.Text = target
            form.CBFramework4.Checked = False
            form.CBPSComplex.Checked = False
            ' Only the key driver stays chosen, and RBGuardant maps to GrdDrivers.exe. That is the
            ' sole action the summary lists.
            form.RBGuardant.Checked = True
            form.BNExt.PerformClick()

            Assert.Equal("GrdDrivers.exe", Ran(strAppPath & "/keydrivers"))
            Assert.Equal({"Выполнены следующие действия:" & vbNewLine & vbNewLine & "Установка драйвера ключа" & vbNewLine,
                          "Вы желаете сейчас запустить программу ПС:Комплекс?"}, boxes.Said)
            ' The program runs as its own process, so its log is polled for up to 10 s.
            Assert.True(WaitFor(Function() Ran(target) = "PSComplex.exe"), "the installed program was not started")
        End Using
    End Sub

    <Fact>
    Public Sub BrowseKeepsAProgramFolderAndAddsTheSubfolderToAnyOther()
        ' The name as the code looks for it: file names keep their case here.
        File.WriteAllText(target & "/pscomplex.exe", "")
        Dim other = Directory.CreateDirectory(target & "/other").FullName
        Using boxes As New Boxes()
            Dim form = OpenForm()
            ' Each pair is the folder put in the box and the path expected after Browse. target
            ' holds pscomplex.exe and is kept; other gets \PSComplex added.
            For Each c In {(target, target), (other, other & "\PSComplex")}
                ' The dialog opens on the folder in the box; the test chooses it with OK.
                form.TBPath.Text = c.Item1
                form.BBrowse.PerformClick()
                Assert.Equal(c.Item2, form.TBPath.Text)
            Next
        End Using
    End Sub
End Class
