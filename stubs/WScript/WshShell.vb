' Stand-in for COM's WScript.Shell, compiled into talriTec off Windows, where there is no COM:
' CreateObject("WScript.Shell") makes this class through its ProgId. It holds only what
' Form1.CreateShortcut calls. Save writes a plain text link file at the given path, naming its
' target and window style, in place of Windows' binary .lnk format.
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WshShell

    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut(PathLink)
    End Function

End Class

Public Class WshShortcut

    Private m_PathLink As String

    Public Property TargetPath As String = ""
    Public Property WindowStyle As Integer = 1

    Friend Sub New(ByVal PathLink As String)
        m_PathLink = PathLink
    End Sub

    Public Sub Save()
        System.IO.File.WriteAllLines(m_PathLink, {"TargetPath=" & TargetPath, "WindowStyle=" & WindowStyle})
    End Sub

End Class
