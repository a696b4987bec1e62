' Stand-in for the Windows script object Scripting.FileSystemObject, which exists only on Windows.
' It holds what ModMain.OpenFullTextFile calls: GetFile, the file's OpenAsTextStream, and the
' stream's ReadAll and Close.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    ''' <summary>
    ''' Fails on a missing file, as the script object does.
    ''' </summary>
    Public Function GetFile(ByVal strPath As String) As FileSystemFile
        If Not File.Exists(strPath) Then Throw New FileNotFoundException("Файл не найден", strPath)
        Return New FileSystemFile(strPath)
    End Function
End Class

Public Class FileSystemFile
    Private ReadOnly strPath As String

    Public Sub New(ByVal strFilePath As String)
        strPath = strFilePath
    End Sub

    ''' <summary>
    ''' Opens the file for reading (mode 1) as text in the system's code page (format 0).
    ''' </summary>
    Public Function OpenAsTextStream(ByVal intMode As Integer, ByVal intFormat As Integer) As FileSystemTextStream
        Return New FileSystemTextStream(New StreamReader(strPath, System.Text.Encoding.Default))
    End Function
End Class

Public Class FileSystemTextStream
    Private ReadOnly srReader As StreamReader

    Public Sub New(ByVal reader As StreamReader)
        srReader = reader
    End Sub

    Public Function ReadAll() As String
        Return srReader.ReadToEnd()
    End Function

    Public Sub Close()
        srReader.Close()
    End Sub
End Class
