' Stand-in for the Windows script object WScript.Shell, which exists only on Windows.
' It holds what ModMain.CreateDesktopShortCut calls: SpecialFolders("Desktop"),
' ExpandEnvironmentStrings and CreateShortcut. The shortcut is saved as a text file of
' "name=value" lines holding what was set, not in the Windows .lnk format.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WScriptShell
    ''' <summary>
    ''' Gives this user's desktop folder for "Desktop", made if it is missing, and an empty string
    ''' for any other name.
    ''' </summary>
    Public Function SpecialFolders(ByVal strName As String) As String
        If strName <> "Desktop" Then Return ""
        Return Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)).FullName
    End Function

    ''' <summary>
    ''' Each %NAME% of a set variable is replaced by its value; others stay as they are.
    ''' </summary>
    Public Function ExpandEnvironmentStrings(ByVal strText As String) As String
        Return Environment.ExpandEnvironmentVariables(strText)
    End Function

    Public Function CreateShortcut(ByVal strPath As String) As WScriptShortcut
        Return New WScriptShortcut(strPath)
    End Function
End Class

Public Class WScriptShortcut
    Private ReadOnly strFullName As String
    Public TargetPath As String = ""
    Public WorkingDirectory As String = ""
    Public WindowStyle As Integer = 1

    Public Sub New(ByVal strPath As String)
        strFullName = strPath
    End Sub

    Public Sub Save()
        File.WriteAllLines(strFullName, {"[Shortcut]", "TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "WindowStyle=" & WindowStyle})
    End Sub
End Class
