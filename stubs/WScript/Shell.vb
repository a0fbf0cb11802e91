' Stand-in for Windows' WScript.Shell COM object, with only what Form1.CreateShortCut calls.
' CreateObject("WScript.Shell") finds it by its ProgId among the assemblies in the program's folder.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class Shell
    Public ReadOnly Property SpecialFolders As New Dictionary(Of String, String) From {
        {"Desktop", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)}}

    Public Function CreateShortcut(path As String) As Shortcut
        Return New Shortcut With {.FullName = path}
    End Function
End Class

Public Class Shortcut
    Public FullName, TargetPath, Arguments, Description, WorkingDirectory, IconLocation As String
    Public WindowStyle As Integer
    Private hotkeyText As String = ""

    ' Modifiers SHIFT, CTRL and ALT joined with + to one key, no spaces (SHIFT+CTRL+Z), or empty for none.
    Public Property Hotkey As String
        Get
            Return hotkeyText
        End Get
        Set(value As String)
            If value <> "" AndAlso Not Text.RegularExpressions.Regex.IsMatch(value, "^((SHIFT|CTRL|ALT)\+)*([A-Z0-9]|F[1-9]|F1[0-2])$",
                                                                             Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid hotkey: " & value)
            End If
            hotkeyText = value
        End Set
    End Property

    ' Writes the shortcut as plain text, one property a line, at the path it was made for.
    Public Sub Save()
        Dim file As String = FullName.Replace("\"c, IO.Path.DirectorySeparatorChar)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "Hotkey=" & Hotkey,
            "Description=" & Description, "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation,
            "WindowStyle=" & WindowStyle})
    End Sub
End Class
