Imports System.IO
Imports Microsoft.Win32

Public Class FormMain

    ''' <summary>
    ''' Reset to False on load, set by BCancel_Click after confirmation, and polled before each file
    ''' copy in BNExt_Click.
    ''' </summary>
    Dim blCancel As Boolean
    Dim strSystemFolder As String

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcFormHeader.MoveOn()
        ProgressBar.Visible = False

        ' With the /cd argument, the local update.ini is replaced by the one on the drive returned
        ' by MakeOurCDDriver(1); nothing is copied if that call returns an empty string.
        If Command() = "/cd" Then
            ' The old manifest is deleted before the prompt, so if the disk has no manifest, the
            ' later existence check closes the form instead of using a stale one.
            If File.Exists(strAppPath & "\update.ini") Then Kill(strAppPath & "\update.ini")
            MsgBox("Вставьте диск с обновлением и нажмите Ok.", MsgBoxStyle.Information, "Обновление")
            Dim cddriver As String
            cddriver = MakeOurCDDriver(1)
            If Len(cddriver) > 0 Then
                If File.Exists(cddriver & "system\update.ini") Then
                    FileCopy(cddriver & "system\update.ini", strAppPath & "\update.ini")
                End If
            End If
        End If

        ' If our app is Setup - this is a first install
        If InStr(Application.ExecutablePath.ToLower, "setup.exe") Then
            ' Add folders from registry (if our app is valid - we registry folder)
            Dim oldfolder As String
            ' Reads the shell open command registered for the application; any failure, such as a
            ' missing key, is swallowed and leaves oldfolder unset.
            Try
                oldfolder = CType(Registry.ClassesRoot.OpenSubKey("PSComplex\shell\Open\command").GetValue(""), String)
                ' The command ends with " %1", and removing it leaves the path of the installed
                ' executable.
                oldfolder = Replace(oldfolder, " %1", "")
            Catch ex As Exception

            End Try
            TBPath.Text = MakePathLine(oldfolder)
            ' A result of three characters or fewer, such as "C:\" or empty, falls back to the
            ' default folder.
            If Len(TBPath.Text) <= 3 Then TBPath.Text = "C:\PSComplex"

            If File.Exists(oldfolder) Then
                CBKeyDriver.Checked = False
                ' Checking - this is a first install or update
                Dim d_lastver, d_newver As String
                ' Last-write dates of the installed and bundled executables are turned into text
                ' and compared as numbers to choose one of the three messages.
                d_lastver = MakeDateInText(File.GetLastWriteTime(oldfolder))
                d_newver = MakeDateInText(File.GetLastWriteTime(strAppPath & "\system\PSComplex.exe"))
                If CLng(d_newver) = CLng(d_lastver) Then

                    MsgBox("Обнаружена текущая версия программы ПС:Комплекс, будет выполнено её обновление.", MsgBoxStyle.Information, Text)

                ElseIf CLng(d_newver) > CLng(d_lastver) Then

                    MsgBox("Обнаружена ранняя версия программы ПС:Комплекс, будет выполнено её обновление.", MsgBoxStyle.Information, Text)

                Else

                    MsgBox("Обнаружена более новая версия программы ПС:Комплекс, будет выполнена замену на раннюю версию.", MsgBoxStyle.Information, Text)

                End If

            End If

            ' Checking framework
            CBFramework4.Checked = True
            ' The runtime box starts checked and is cleared if any subkey under the policy key
            ' starts with "v4.0"; for example "v4.0" clears it, while "v2.0" leaves it set.
            Try
                Dim regkey As String() = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\policy").GetSubKeyNames()
                For i As Integer = 0 To regkey.Length - 1
                    If Mid(regkey(i), 1, 4) = "v4.0" Then
                        CBFramework4.Checked = False
                    End If
                Next
            Catch ex As Exception

            End Try

            ' Checking KeyDrivers

            CBKeyDriver.Checked = True
            Try
                ' The key-driver box is cleared if any top-level SOFTWARE subkey matches one of
                ' the three vendor names, compared case-insensitively through CompareMethod.Text.
                Dim regkey As String() = Registry.LocalMachine.OpenSubKey("SOFTWARE").GetSubKeyNames()
                For i As Integer = 0 To regkey.Length - 1
                    If StrComp(regkey(i), "Rainbow Technologies", CompareMethod.Text) = 0 Then CBKeyDriver.Checked = False
                    If StrComp(regkey(i), "Safenet Sentinel", CompareMethod.Text) = 0 Then CBKeyDriver.Checked = False
                    If StrComp(regkey(i), "WIBU-SYSTEMS", CompareMethod.Text) = 0 Then CBKeyDriver.Checked = False
                Next
            Catch ex As Exception

            End Try

            strSystemFolder = "\system"

            Panel2.Visible = False
            Panel1.Visible = True
            Text = "Установка ПС:Комплекс"
            UcFormHeader.Head = "Установка ПС:Комплекс 7"
            UcFormHeader.Comment = "Данная программа выполняет процедуру копирования файлов необходимых для установки программы ПС:Комплекс."
        Else

            ' In update mode the program updates the folder it is running from, so the target path
            ' is strAppPath.
            TBPath.Text = strAppPath

            Panel2.Visible = True
            Panel1.Visible = False
            Text = "Обновление ПС:Комплекс"
            UcFormHeader.Head = "Обновление ПС:Комплекс 7"
            UcFormHeader.Comment = "Данная программа выполняет процедуру копирования файлов необходимых для установки обновления программы ПС:Комплекс."

        End If

        ' Both modes need the manifest; without it the form reports the path and closes before
        ' anything else is set up.
        If File.Exists(strAppPath & strSystemFolder & "\update.ini") = False Then
            MsgBox("Файл " & strAppPath & strSystemFolder & "\update.ini не найден!", MsgBoxStyle.Critical, Text)
            Close()
            Exit Sub
        End If


        If Len(TBPath.Text) = 0 Then
            ' An empty path is replaced by the 32-bit Program Files folder.
            TBPath.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        End If


        blCancel = False

        LFileSrc.Text = ""
        LFileDist.Text = ""
        LInfo.Text = "Для начала копирования нажмите Установить."

    End Sub

    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCancel.Click
        ' While no copy is running the next button is enabled, so cancel simply closes the form;
        ' during a copy it only raises blCancel, which the copy loop acts on.
        If BNExt.Enabled Then
            Close()
            Exit Sub
        End If

        If MsgBox("Вы уверены, что желаете прервать копирование файлов?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Копирование") = MsgBoxResult.Yes Then blCancel = True

    End Sub

    Private Sub BNExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BNExt.Click


        Dim strActions As String
        Dim blInstall As Boolean = False

        If Panel1.Visible Then
            ' In install mode at least one of the three actions must be selected.
            If (CBFramework4.Checked = False) And (CBKeyDriver.Checked = False) And (CBPSComplex.Checked = False) Then
                MsgBox("Необходимо указать действие!", MsgBoxStyle.Critical, Me.Text)
                Exit Sub
            End If

            Panel1.Visible = False
            Panel2.Visible = True
            blInstall = True

            If Directory.Exists(TBPath.Text) = False Then Directory.CreateDirectory(TBPath.Text)

            If CBFramework4.Checked Then
                ' Each installer is awaited with WaitForExit, so the steps run one after another
                ' before any copying starts.
                Process.Start(strAppPath & "\dotnetfx\dotnetfx.exe").WaitForExit()
                strActions = strActions & CBFramework4.Text & vbNewLine
            End If

            If CBKeyDriver.Checked Then
                If RBWibu.Checked Then
                    ' An IntPtr size of 8 means a 64-bit process, which selects the 64-bit driver
                    ' installer.
                    If (IntPtr.Size = 8) Then
                        Process.Start(strAppPath & "\keydrivers\WibuKeyDriver64.exe").WaitForExit()
                    Else
                        Process.Start(strAppPath & "\keydrivers\WibuKeyDriver32.exe").WaitForExit()
                    End If

                End If

                If RBSafenet.Checked Then
                    Process.Start(strAppPath & "\keydrivers\SentinelKeyDriver.exe").WaitForExit()
                End If

                If RBGuardant.Checked Then
                    Process.Start(strAppPath & "\keydrivers\GrdDrivers.exe").WaitForExit()
                End If

                strActions = strActions & CBKeyDriver.Text & vbNewLine
            End If

            ' When copying is not selected, control jumps straight to the summary.
            If CBPSComplex.Checked = False Then GoTo ENDLINE
        End If

        UcFormHeader.MoveOff()
        BNExt.Enabled = False
        UcFormHeader.Comment = "Идет копирование файлов для программы ПС:Комплекс, на это может потребоваться несколько минут."
        LInfo.Text = ""
        Me.Refresh()


        Dim i, j, intFileCount As Integer
        Dim strText As String = ModMain.OpenFullTextFile(strAppPath & strSystemFolder & "\update.ini")
        Dim strDisk, strFile As String
        Dim intDiskCount As Integer
        Dim cddriver As String
        Dim copysrcfile As String
        Dim copydistfile As String


        ' Line breaks are removed so the tags can be found anywhere in the manifest text.
        strText = Replace(strText, vbNewLine, "")

        ' Counts "<disk>" tags by testing every position; for example "<disk>a<disk>b" gives
        ' intDiskCount = 2.
        For i = 1 To Len(strText)

            If Mid$(strText, i, Len("<disk>")) = "<disk>" Then
                intDiskCount = intDiskCount + 1

            End If

        Next i

        For i = 1 To intDiskCount
            strDisk = GetStrFromMas(strText, i, "<disk>")
            ' Each disk section gets its own drive from MakeOurCDDriver, and that value is
            ' prefixed to the section's source paths.
            cddriver = MakeOurCDDriver(i)

            ' An empty drive ends the whole operation and restores the UI to its ready state,
            ' leaving files already copied in place.
            If cddriver = vbNullString Then
                UcFormHeader.MoveOn()
                MsgBox("Процедура копирования файлов прервана!", MsgBoxStyle.Critical, "Копирование")
                BNExt.Enabled = True
                LFileSrc.Text = ""
                LFileDist.Text = ""
                UcFormHeader.Comment = "Данная программа выполняет процедуру копирования файлов необходимых для работы программы ПС:Комплекс."
                LInfo.Text = "Для начала копирования нажмите ""Далее""."
                Exit Sub
            End If

            intFileCount = 0
            ' Files in the section are counted the same way, and that count becomes the progress
            ' bar maximum.
            For j = 1 To Len(strDisk)
                If Mid$(strDisk, j, Len("<file>")) = "<file>" Then
                    intFileCount = intFileCount + 1
                End If
            Next j

            ProgressBar.Value = 0
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = intFileCount
            ProgressBar.Visible = True

            For j = 1 To intFileCount

                ' DoEvents processes pending clicks, so a cancel confirmed between files is seen
                ' on the next check.
                System.Windows.Forms.Application.DoEvents()

                If blCancel = True Then
                    ProgressBar.Visible = False
                    BNExt.Enabled = True
                    LFileSrc.Text = ""
                    LFileDist.Text = ""
                    UcFormHeader.Comment = "Данная программа выполняет процедуру копирования файлов необходимых для работы программы ПС:Комплекс. Для начала копирования нажмите ""Далее >""."
                    Exit Sub
                End If

                strFile = GetStrFromMas(strDisk, j, "<file>")
                ' Part 1 of a file entry is the source relative to the drive, and part 2 is the
                ' destination relative to the chosen folder.
                copysrcfile = cddriver & GetStrFromMas(strFile, 1, "<p>")
                copydistfile = TBPath.Text & "\" & GetStrFromMas(strFile, 2, "<p>")

                LFileSrc.Text = "Из " & copysrcfile
                LFileDist.Text = "в " & copydistfile

                ' Creates the destination's parent folder, as returned by MakeFolder, when it does
                ' not exist yet.
                If Directory.Exists(MakeFolder(copydistfile)) = False Then
                    Directory.CreateDirectory(MakeFolder(copydistfile))
                End If

                If File.Exists(copydistfile) Then Kill(copydistfile)

                ' If FileCopy fails, control moves to ERR_COPY, which reports the error and
                ' re-enables the next button; the handler is cleared again right after a
                ' successful copy.
                On Error GoTo ERR_COPY

                FileCopy(copysrcfile, copydistfile)

                On Error GoTo 0

                ProgressBar.Value = ProgressBar.Value + 1

            Next j

            ProgressBar.Visible = False

        Next i

        strActions = strActions & CBPSComplex.Text & vbNewLine

ENDLINE:

        LFileSrc.Text = ""
        LFileDist.Text = ""
        UcFormHeader.MoveOn()

        If blInstall Then

            ' If PSComplex_scale.ini exists in the target, the user gets a summary and an offer to
            ' launch; otherwise a desktop shortcut is created.
            If File.Exists(TBPath.Text & "\PSComplex_scale.ini") Then
                MsgBox("Выполнены следующие действия:" & vbNewLine & vbNewLine & strActions, MsgBoxStyle.Information, "Установка")
                If MsgBox("Вы желаете сейчас запустить программу ПС:Комплекс?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    Process.Start(TBPath.Text & "\PSComplex.exe")
                End If

            Else

                CreateDesktopShortCut(TBPath.Text & "\PSComplex.exe")
                MsgBox("Установка программы ПС:Комплекс успешно завершена. На рабочем столе создана ссылка для запуска программы.", MsgBoxStyle.Information, "Установка")

            End If
        Else
            ' In update mode the program is restarted from strAppPath only when its scale ini is
            ' present.
            MsgBox("Копирование прошло успешно.", MsgBoxStyle.Information, "Копирование")
            If File.Exists(strAppPath & "\PSComplex_scale.ini") Then Process.Start(strAppPath & "\PSComplex.exe")

        End If

        Close()
        Exit Sub

' Reached only through the On Error jump during a file copy, and it leaves the form open so the
' copy can be retried.
ERR_COPY:
        MsgBox("При копировании файлов, произошла ошибка!", MsgBoxStyle.Critical, "Копирование")
        ProgressBar.Visible = False
        BNExt.Enabled = True
        LFileSrc.Text = ""
        LFileDist.Text = ""
        UcFormHeader.Comment = "Данная программа выполняет процедуру копирования файлов необходимых для работы программы ПС:Комплекс. Для начала копирования нажмите ""Далее >""."

    End Sub


    Private Sub CBKeyDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBKeyDriver.CheckedChanged
        ' Checking the box enables the three driver options and defaults to the first one;
        ' unchecking clears and disables them, so no driver installer runs.
        If CBKeyDriver.Checked Then
            RBSafenet.Enabled = True
            RBGuardant.Enabled = True
            RBWibu.Enabled = True
            RBWibu.Checked = True
        Else
            RBSafenet.Checked = False
            RBGuardant.Enabled = False
            RBWibu.Checked = False
            RBSafenet.Enabled = False
            RBWibu.Enabled = False
        End If
    End Sub

    Private Sub BBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BBrowse.Click

        Dim fdlg As New FolderBrowserDialog

        If Len(TBPath.Text) > 0 Then
            If Directory.Exists(TBPath.Text) Then fdlg.SelectedPath = TBPath.Text
        End If

        fdlg.Description = "Укажите папку, куда устанавливать..."

        If Len(TBPath.Text) > 0 Then fdlg.SelectedPath = TBPath.Text

        If fdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A folder that already holds the executable is used as chosen; any other folder gets
            ' a PSComplex subfolder appended.
            If File.Exists(fdlg.SelectedPath & "\pscomplex.exe") Then
                TBPath.Text = fdlg.SelectedPath
            Else
                TBPath.Text = fdlg.SelectedPath & "\PSComplex"
            End If
            ' Collapses the doubled separator produced when a drive root is chosen; for example
            ' "C:\" & "\PSComplex" gives "C:\\PSComplex", which becomes "C:\PSComplex".
            TBPath.Text = Replace(TBPath.Text, "\\", "\")
        End If

    End Sub

End Class
