''' <summary>
''' The program's own start, run as a person runs it: a copy of LanlaRen.exe in a folder of its own,
''' started by mono with an argument, its windows seen with xwininfo and answered with xdotool.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly app As String = NewFolder()
    Private child As Process

    Public Sub New()
        File.Copy(GetType(FormMain).Assembly.Location, app & "/LanlaRen.exe")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If child IsNot Nothing AndAlso Not child.HasExited Then child.Kill()
        Directory.Delete(app, True)
    End Sub

    Private Sub Start(argument As String)
        child = Process.Start(New ProcessStartInfo("mono", "LanlaRen.exe " & argument) With {.WorkingDirectory = app, .UseShellExecute = False})
    End Sub

    Private Shared Function Run(program As String, arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        info.EnvironmentVariables("LANG") = "C.UTF-8"
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>Waits for a window of exactly this title.</summary>
    Private Shared Function HasWindow(title As String) As Boolean
        Return WaitFor(Function() Run("xwininfo", "-root -tree").Contains("""" & title & """"))
    End Function

    ''' <summary>Waits for a window of exactly this title, then presses Enter in it.</summary>
    Private Function Answer(title As String) As Boolean
        If Not HasWindow(title) Then Return False
        Pump(500)
        Run("xdotool", "key Return")
        Return True
    End Function

    <Fact>
    Public Sub MainOpensTheWindowWithNoArgumentAndEndsOnAnyOtherButCd()
        Start("/other")
        Assert.True(child.WaitForExit(20000))

        File.WriteAllText(app & "/update.ini", "<disk>" & vbCrLf)
        Start("")
        Assert.True(HasWindow("Обновление ПС:Комплекс"))
    End Sub

    ' The window with /cd is opened and used in the test below.

    <Fact>
    Public Sub CdTakesTheManifestFromDiskOneAndUpdatesWithIt()
        WriteManifest(app & "/update.ini", "lanlaren-disk\old.txt<p>old.txt<p><file>", "<disk>")
        Using disks As New Disks(1)
            WriteManifest("/system/update.ini", disks.Put("new.txt", "new") & "<p>data\new.txt<p><file>", "<disk>")
            Start("/cd")
            Assert.True(Answer("Обновление"), "disk 1 was not asked for")
            Assert.True(Answer("Обновление ПС:Комплекс"), "the window did not open")
            Assert.True(Answer("Копирование"), "the copy did not end")
            Assert.True(child.WaitForExit(20000))
            Assert.Equal(File.ReadAllText("/system/update.ini"), File.ReadAllText(app & "/update.ini"))
            Assert.Equal("new", File.ReadAllText(app & "/data/new.txt"))
        End Using
    End Sub
End Class
