' Helpers for a desktop program: Main decides from the command line whether to open FormMain, a
' desktop shortcut is built through WScript.Shell COM, a numbered disk is found by its marker ini
' file, and several string routines split delimited text, cut paths and build a compact timestamp.
' strAppPath is set once by Main and read module-wide. CreateDesktopShortCut takes its working
' directory from MakeFolder, and MakeFolder rebuilds the path one segment at a time through
' GetStrFromMas.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.IO
Module ModMain
    'интерфейс рабочий стол ВИКА
    Public DefaultInterfaceIsVika As Boolean = True
    ''' <summary>
    ''' Set by Main. A drive-root start path of length 3, such as "C:\", is cut to "C:" so that
    ''' appending "\name" gives a single backslash.
    ''' </summary>
    Public strAppPath As String
    Public Sub CreateDesktopShortCut(ByVal strFileName As String)
        'получить  путь к напке рабочего стола
        Dim oShell = CreateObject("WScript.Shell") 'сделат объект - объекта

        Dim strDesktopFolder = oShell.SpecialFolders("Desktop")
        'если файл есть на раб. столе, то удалить

        'создать ярлык
        Dim oShortCut = oShell.CreateShortcut(strDesktopFolder & "\ПС-Комплекс.lnk")
        ' Any existing shortcut of this name is deleted, so Save below writes the file again with
        ' the properties set here.
        If File.Exists(strDesktopFolder & "\ПС-Комплекс.lnk") Then
            File.Delete(strDesktopFolder & "\ПС-Комплекс.lnk")
        End If
        'указать путь целевого файла
        oShortCut.TargetPath = oShell.ExpandEnvironmentStrings(strFileName)
        'указать рабочую папку
        oShortCut.WorkingDirectory = oShell.ExpandEnvironmentStrings(MakeFolder(strFileName))
        'указать состояния окна исполняемой программы нормальное
        oShortCut.WindowStyle = 1

        'сохронить ярлык
        oShortCut.Save()
    End Sub
    ''' <summary>
    ''' Returns the NumOfColumn-th field (1-based), trimmed. A field counts only if a separator
    ''' follows it, so "a;b;c" column 3 gives "" because the unset result is trimmed to an empty
    ''' string. Separators are matched case-insensitively.
    ''' </summary>
    Public Function GetStrFromMas(ByVal FullString As String, ByVal NumOfColumn As Integer, ByVal strSeporater As String) As String
        Dim slen, SepBeforeField, CountRazdel As Long
        Dim StartIndex As Integer
        Dim strResult As String
        CountRazdel = 0
        slen = Len(strSeporater) 'Длина разделителя
        SepBeforeField = 0
        StartIndex = 0
        strSeporater = Left(strSeporater, slen)
        If NumOfColumn = 1 Then
            StartIndex = InStr(1, FullString, strSeporater, CompareMethod.Text)
            If StartIndex > 0 Then
                strResult = Mid(FullString, 1, StartIndex - 1)
            End If
        Else
            ' Separators are counted from left to right. The loop ends when InStr finds no further
            ' separator.
            Do While StartIndex < Len(FullString) - slen
                StartIndex = InStr(StartIndex + 1, FullString, strSeporater, CompareMethod.Text)
                If StartIndex = 0 Then Exit Do
                CountRazdel = CountRazdel + 1

                ' SepBeforeField holds the separator just before the wanted field. For "a;b;c;"
                ' column 2 it is 2, then the separator at 4 gives Mid(s, 3, 1) = "b".
                If CountRazdel = NumOfColumn - 1 And SepBeforeField = 0 Then
                    SepBeforeField = StartIndex
                End If
                If CountRazdel = NumOfColumn Then
                    strResult = Mid(FullString, SepBeforeField + slen, StartIndex - (SepBeforeField + slen))
                End If
            Loop

        End If
        strResult = Trim(strResult)
        GetStrFromMas = strResult
    End Function
    Public Function OpenFullTextFile(ByVal strPuthFile As String) As String
        Dim strText As String = ""
        Dim oFileSystem, oFile, oStream
        ' Any COM failure, such as a missing file, skips the remaining steps, so the function
        ' returns "".
        On Error Resume Next
        oFileSystem = CreateObject("Scripting.FileSystemObject")
        oFile = oFileSystem.GetFile(strPuthFile)
        ' Mode 1 opens the stream for reading and format 0 reads it as ASCII.
        oStream = oFile.OpenAsTextStream(1, 0)
        strText = oStream.ReadAll
        oStream.Close()
        OpenFullTextFile = strText
    End Function
    Public Sub Test(ByVal strFile As String)
        Dim sInt As Double
        sInt = Mid(strFile, 4)
    End Sub
    ''' <summary>
    ''' A trailing "\" is added so the last segment is also a complete field. For "C:\App\run.exe"
    ''' there are three separators; fields 1 and 2 give "C:\App\", and the final "\" is cut off.
    ''' With no backslash, Mid is given length -1 and throws.
    ''' </summary>
    Public Function MakeFolder(ByVal strFile As String) As String
        strFile = strFile & "\"
        Dim CountRazdel, i As Integer
        CountRazdel = 0
        For i = 1 To Len(strFile)
            If Mid(strFile, i, Len("\")) = "\" Then
                CountRazdel = CountRazdel + 1
            End If
        Next
        Dim strResult As String
        For i = 1 To CountRazdel - 1
            strResult = strResult & GetStrFromMas(strFile, i, "\") & "\"
        Next
        MakeFolder = Mid(strResult, 1, Len(strResult) - 1)
    End Function
    ''' <summary>
    ''' Returns the root, such as D:\, of the first drive holding VALRIVIADisk&lt;n&gt;.ini, or Nothing
    ''' when the user presses Cancel. An exception on one drive is ignored and the next drive is
    ''' tried.
    ''' </summary>
    Public Function MakeOurCDDriver(ByVal intDiskNum As Integer) As String
        Dim strDrive As String
        Dim Drives As String() = System.IO.Directory.GetLogicalDrives()
        ' The drive list is read once, so a drive attached after the call is not scanned on Retry.
        Do
            For Each strDrive In Drives
                Try
                    If File.Exists(strDrive & "VALRIVIADisk" & CStr(intDiskNum) & ".ini") Then
                        Return strDrive
                    End If
                Catch ex As Exception
                End Try
            Next
        Loop While MsgBox("Для продолжения копирования файлов, вставьте диск " & CStr(intDiskNum) & ".", MsgBoxStyle.RetryCancel, "Копирование") = MsgBoxResult.Retry
        Return Nothing
    End Function
    Public Sub Main()
        strAppPath = Application.StartupPath
        If Len(strAppPath) = 3 Then strAppPath = Mid(strAppPath, 1, 2)
        ' FormMain runs when there are no arguments or when the argument is exactly "/cd". With
        ' any other argument Main returns without showing a window.
        If Len(VB.Command) = 0 Then
            Application.Run(New FormMain)
        End If
        If VB.Command = "/cd" Then
            Application.Run(New FormMain)
        End If
    End Sub

    Public Function StringTo1251(ByVal strText As String) As String
        ' чтение байта из строки в кодировке ASCII
        '  and convert it to an array of bytes.
        Dim mByte() As Byte = New System.Text.ASCIIEncoding _
            ().GetBytes(strText)

        ' convert the encoding of string from 'ASCII' to 'Default'
        Dim myByteASCII As Byte() = System.Text.Encoding. _
            Convert(System.Text.Encoding.ASCII, _
            System.Text.Encoding.Default, mByte)

        Return System.Text.Encoding. _
                   Default.GetString(myByteASCII)

    End Function
    ''' <summary>
    ''' Builds year, month, day, hour and minute as digits with no separators by slicing the
    ''' culture's short date. The year is the last four characters, and day and month are found only
    ''' when "." is the separator. Any other format leaves those parts empty.
    ''' </summary>
    Public Function MakeDateInText(ByVal dateSet As Date) As String
        Dim dd, mm, gg, hh, mi
        gg = VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), Len(VB.FormatDateTime(dateSet, DateFormat.ShortDate)) - 3, 4)
        If VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 3, 1) = "." Then
            dd = VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 1, 2)
            If VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 5, 1) = "." Then
                mm = "0" & VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 4, 1)
            End If
            If VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 6, 1) = "." Then
                mm = VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 4, 2)
            End If
        End If
        ' This branch handles a one-digit day: the dot is at 2, and the month starts at 3 and is
        ' padded to two digits when the next dot is at 4.
        If Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 2, 1) = "." Then
            dd = "0" & VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 1, 1)
            If VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 4, 1) = "." Then
                mm = "0" & VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 3, 1)
            End If
            If VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 5, 1) = "." Then
                mm = VB.Mid(VB.FormatDateTime(dateSet, DateFormat.ShortDate), 3, 2)
            End If
        End If
        Dim tt As Date
        ' The short-time text is parsed back into a Date, and the hour and minute are then padded
        ' to two digits by checking the colon position and the text length.
        tt = VB.FormatDateTime(dateSet, DateFormat.ShortTime)
        If VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 3, 1) = ":" Then
            hh = VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 1, 2)
            If VB.Len(VB.FormatDateTime(tt, DateFormat.ShortTime)) = 4 Then
                mi = "0" & VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 4, 1)
            End If
            If VB.Len(VB.FormatDateTime(tt, DateFormat.ShortTime)) = 5 Then
                mi = VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 4, 2)
            End If
        End If
        If VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 2, 1) = ":" Then
            hh = "0" & VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 1, 1)
            If VB.Len(VB.FormatDateTime(tt, DateFormat.ShortTime)) = 3 Then
                mi = "0" & VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 3, 1)
            End If
            If VB.Len(VB.FormatDateTime(tt, DateFormat.ShortTime)) = 4 Then
                mi = VB.Mid(VB.FormatDateTime(tt, DateFormat.ShortTime), 3, 2)
            End If
        End If
        MakeDateInText = gg + mm + dd + hh + mi
    End Function
    ''' <summary>
    ''' Returns the text before the last "\". For "C:\App\run.exe" the backward scan stops at
    ''' position 7 with sSize 8, giving Mid(s, 1, 6) = "C:\App". Without a backslash sSize equals
    ''' the length and the result is "".
    ''' </summary>
    Public Function MakePathLine(ByVal strFile As String) As String
        Dim i, sSize As Integer
        sSize = 0
        For i = Len(strFile) To 1 Step -1
            sSize = sSize + 1
            If Mid(strFile, i, Len("\")) = "\" Then
                Exit For
            End If
        Next
        MakePathLine = Mid(strFile, 1, Len(strFile) - sSize)
    End Function
End Module
