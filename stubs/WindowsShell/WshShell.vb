' Stand-in for Windows Script Host's WScript.Shell, not Windows' own code: the special folders that the callers
' ask for (the user's Startup folder) and shortcuts, kept as small text files that name their target.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("WScript.Shell")>
Public Class WshShell

    ''' <summary>The folder's path, made when missing; "" for a folder this stand-in doesn't know.</summary>
    Public ReadOnly Property SpecialFolders(ByVal Name As String) As String
        Get
            If Name <> "Startup" Then Return ""
            Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Windows", "Start Menu", "Programs", "Startup")
            Directory.CreateDirectory(Folder)
            Return Folder
        End Get
    End Property

    Public Function CreateShortcut(ByVal PathName As String) As WshShortcut
        Return New WshShortcut With {.FullName = PathName}
    End Function

End Class

Public Class WshShortcut
    Public FullName As String
    Public TargetPath As String = ""
    Public WorkingDirectory As String = ""
    Public WindowStyle As Integer = 1
    Public IconLocation As String = ""

    Public Sub Save()
        File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation})
    End Sub
End Class
