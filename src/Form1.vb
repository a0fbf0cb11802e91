''' <summary>
''' Starts either the capture window or a setup window, and keeps the program up to date. Launched
''' with the argument "screen", it opens Form2 and hides itself. Otherwise its button writes a
''' desktop shortcut to this executable that carries that argument and a user-chosen hotkey, so
''' pressing the hotkey later starts straight into capture. When first shown, it reads the latest
''' version from the configured update server; if the user agrees, it downloads the new executable
''' and hands the swap to a batch script.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GetCommandLineArgs also yields the executable path first; only an exact, case-sensitive
        ' "screen" argument, as the shortcut writes it, switches to the capture form.
        For Each s As String In Environment.GetCommandLineArgs()
            If s = "screen" Then
                Form2.Show()
                Me.Hide()
            End If
        Next
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim target As String = Application.ExecutablePath
        ' The text box content goes in unchanged as the shortcut hotkey, in WScript form such as
        ' "CTRL+SHIFT+S".
        Dim Key As String = TextBox1.Text
        CreateShortCut(target, Key, "Screen64")
    End Sub
    Public Function CreateShortCut(ByVal ShortCutTarget As String, ByVal ShortcutKey As String,
        ByVal ShortCutDescription As String) As Boolean

        Dim objShell As Object
        Dim objShortcutLink As Object

        Try
            objShell = CreateObject("WScript.Shell")
            Dim DesktopPath As String = objShell.SpecialFolders.Item("Desktop")
            ' The shortcut name is fixed, so running this again overwrites the same desktop file
            ' instead of adding another.
            objShortcutLink = objShell.CreateShortcut(DesktopPath + "\Screen64.lnk")
            objShortcutLink.TargetPath = ShortCutTarget
            objShortcutLink.WindowStyle = 2
            objShortcutLink.Hotkey = ShortcutKey
            objShortcutLink.Description = ShortCutDescription
            objShortcutLink.WorkingDirectory = DesktopPath
            objShortcutLink.Arguments = "screen"
            objShortcutLink.IconLocation = Application.ExecutablePath + ", 0"
            objShortcutLink.Save()

            MessageBox.Show("The Shortcut was created on your Desktop successfully", "", MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            Return True

        Catch Ex As Exception
            Return False
        End Try

    End Function

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("https://tools.example/screen64")
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Dim wclient As New System.Net.WebClient
            Dim ver As String = wclient.DownloadString(Configuration.ConfigurationManager.AppSettings("UpdateServer") & "update/latest")
            TextBox2.Text = ver
            ' Any difference between the response's first line and the running version prompts,
            ' whether the server's version is higher or lower; an empty response skips the prompt.
            If TextBox2.Lines.Length > 0 AndAlso TextBox2.Lines(0) <> Application.ProductVersion Then
                Dim Result As Integer = MessageBox.Show("A new update is available for Screen64 Would you like to update?", "New update.", MessageBoxButtons.YesNo)
                If Result = DialogResult.Yes Then
                    Dim binPath As String = My.Application.Info.DirectoryPath
                    My.Computer.Network.DownloadFile(Configuration.ConfigurationManager.AppSettings("UpdateServer") & "Screen64.exe", binPath + "\Screen64.update")
                    Dim sb As New Text.StringBuilder
                    sb.AppendLine("@echo off")
                    sb.AppendLine("cd /d """ & binPath & """")
                    ' The loop retries the delete until this process has exited and released the
                    ' executable, then renames the download and restarts straight into capture
                    ' mode.
                    sb.AppendLine(":wait")
                    sb.AppendLine("del Screen64.exe")
                    sb.AppendLine("if exist Screen64.exe goto wait")
                    sb.AppendLine("rename Screen64.update Screen64.exe")
                    sb.AppendLine("start Screen64.exe screen")
                    IO.File.WriteAllText(binPath + "\update.bat", sb.ToString)
                    Shell(binPath + "\update.bat", AppWinStyle.MinimizedFocus)
                    Me.Close()
                End If
            End If
        Catch ex As Net.WebException
            ' no update server to be reached: the setup window goes on without the check
        End Try
    End Sub
End Class
