' Stand-in for the WScript.Shell COM object, which CreateObject("WScript.shell") makes under Mono from
' this assembly: the desktop folder, and shortcuts written as text files of their settings.
Public Class Shell
    Public ReadOnly Property SpecialFolders(ByVal Nombre As String) As String
        Get
            Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), Nombre, True), Environment.SpecialFolder))
        End Get
    End Property

    Public Function CreateShortcut(ByVal Ruta As String) As Shortcut
        Return New Shortcut With {.FullName = Ruta}
    End Function
End Class

Public Class Shortcut
    Public Property FullName As String
    Public Property Arguments As String = ""
    Public Property Description As String = ""
    Public Property HotKey As String = ""
    Public Property TargetPath As String = ""
    Public Property WindowStyle As Integer = 1
    Public Property WorkingDirectory As String = ""

    Public Sub Save()
        Dim Ruta As String = FullName.Replace("\"c, Path.DirectorySeparatorChar)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(Ruta)))
        File.WriteAllLines(Ruta, {"[Shortcut]", "TargetPath=" & TargetPath, "Arguments=" & Arguments, "WorkingDirectory=" & WorkingDirectory,
                                      "Description=" & Description, "HotKey=" & HotKey, "WindowStyle=" & WindowStyle})
    End Sub
End Class
