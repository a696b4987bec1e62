Imports System.Reflection
Imports System.Threading

''' <summary>
''' Answers the program's modal boxes in turn from a WinForms timer, as a person would, and keeps
''' what each message box said. A box with no answer left gets OK.
''' </summary>
Friend NotInheritable Class Boxes
    Implements IDisposable

    Public ReadOnly Said As New List(Of String)
    Private ReadOnly answers As Queue(Of DialogResult)
    Private WithEvents TimerAnswer As New Windows.Forms.Timer With {.Interval = 20}

    Public Sub New(ParamArray answer As DialogResult())
        answers = New Queue(Of DialogResult)(answer)
        TimerAnswer.Start()
    End Sub

    Private Sub TimerAnswer_Tick(sender As Object, e As EventArgs) Handles TimerAnswer.Tick
        For Each box In Application.OpenForms.OfType(Of Form)().ToList()
            If box.Modal AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
                Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Said.Add(CStr(text.GetValue(box)))
                box.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TimerAnswer.Dispose()
    End Sub
End Class

''' <summary>
''' Lays out numbered disks on "/", the one drive here: each disk's marker file at the root and the
''' source files under /lanlaren-disk. Dispose removes them with the disk's /system folder.
''' </summary>
Friend NotInheritable Class Disks
    Implements IDisposable

    Private ReadOnly markers As New List(Of String)

    Public Sub New(ParamArray numbers As Integer())
        For Each n In numbers
            markers.Add("/VALRIVIADisk" & n & ".ini")
            File.WriteAllText(markers.Last(), "")
        Next
    End Sub

    ''' <summary>Writes a source file and gives its path on the disk as a manifest names it.</summary>
    Public Function Put(name As String, Optional content As String = "data") As String
        Dim path = "/lanlaren-disk/" & name.Replace("\", "/")
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, content)
        Return "lanlaren-disk\" & name
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each marker In markers
            File.Delete(marker)
        Next
        For Each folder In {"/lanlaren-disk", "/system"}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub
End Class

Friend Module Helpers

    ''' <summary>The manifest's lines, joined with Windows line ends as update.ini has them.</summary>
    Public Sub WriteManifest(path As String, ParamArray lines As String())
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    ''' <summary>Copies the outside installers' stand-in from stubs/ under the given name.</summary>
    Public Sub PutInstaller(path As String)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.Copy(IO.Path.Combine(SourceRoot(), "stubs", "installer.exe"), path, True)
    End Sub

    Public Function SourceRoot() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(IO.Path.Combine(folder, "stubs"))
            folder = IO.Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Return folder
    End Function

    ''' <summary>Lets the form's own timers run for the given time.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Waits until the condition holds, letting the stand-in programs run, for 10 s at most.</summary>
    Public Function WaitFor(condition As Func(Of Boolean)) As Boolean
        For i = 1 To 100
            If condition() Then Return True
            Pump(100)
        Next
        Return False
    End Function

    ''' <summary>Opens the main window as Sub Main does, after Sub Main has set the app folder.</summary>
    Public Function OpenForm() As FormMain
        Dim form As New FormMain
        form.Show()
        Return form
    End Function

    Public Function NewFolder() As String
        Return Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "lanlaren-" & Guid.NewGuid().ToString("N"))).FullName
    End Function
End Module
