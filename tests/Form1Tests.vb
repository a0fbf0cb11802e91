''' <summary>
''' Drives Form1 through its startup update check, shortcut creation and info link, each test with a
''' server started by Serve or with none running. Serve keeps that server up only while its job runs
''' and kills it afterwards. Answer arms a timer that closes the next window with a given title and
''' reports whether it came, so it is called before the code that opens that window. Forms hands out
''' the program's default form instances, which the tests show and close in turn.
''' </summary>
Public Class Form1Tests
    <Fact>
    Sub SetupWindowComesUpWithoutPromptWhenVersionsAreEqual()
        ' The served version is Screen64.exe's own product version, so the update check finds
        ' nothing newer and must not prompt.
        Serve(FileVersionInfo.GetVersionInfo("Screen64.exe").ProductVersion,
              Sub()
                  Dim prompted As Func(Of Boolean) = Answer("New update.", DialogResult.No)
                  Dim came As String = Nothing
                  ' The tick runs inside Application.Run's message loop, reads the setup label and
                  ' closes Form1, which ends Run so the asserts after it can run.
                  Dim timer As New Timer With {.Interval = 100, .Enabled = True}
                  AddHandler timer.Tick, Sub()
                                             timer.Stop()
                                             came = Application.OpenForms("Form1").Controls("Label1").Text
                                             Application.OpenForms("Form1").Close()
                                         End Sub
                  Screen64.My.MyProject.Application.Run({})
                  Assert.Equal("How to get this working:", came)
                  Assert.False(prompted())
              End Sub)
    End Sub

    <Fact>
    Sub SetupWindowComesUpWithoutPromptWhenTheUpdateServerIsDownOrAnswersNothing()
        ' This first Show and Close happen with no server running; the Serve call below then
        ' covers a server that answers an empty version.
        Forms.Form1.Show()
        Forms.Form1.Close()
        Serve("",
              Sub()
                  Dim prompted As Func(Of Boolean) = Answer("New update.", DialogResult.No)
                  Forms.Form1.Show()
                  Forms.Form1.Close()
                  Assert.False(prompted())
              End Sub)
    End Sub

    <Fact>
    Sub YesToAnotherVersionDownloadsItAndWritesTheBatch()
        Serve("9.9.9.9",
              Sub()
                  ' Deleting the old update first makes the byte comparison below prove that this
                  ' run downloaded it.
                  IO.File.Delete("Screen64.update")
                  Dim prompted As Func(Of Boolean) = Answer("New update.", DialogResult.Yes)
                  ' Shell cannot start a Windows batch file here (see ../shared/NOTES.md)
                  Assert.Throws(Of IO.FileNotFoundException)(Sub() Forms.Form1.Show())
                  Forms.Form1.Close()
                  Assert.True(prompted())
                  ' The update must match the served bytes, which the server reads from
                  ' Screen64.exe.
                  Assert.Equal(IO.File.ReadAllBytes("Screen64.exe"), IO.File.ReadAllBytes("Screen64.update"))
                  ' The expected batch loops until the running exe can be deleted, then swaps in
                  ' the update and restarts it with the screen argument.
                  Assert.Equal({"@echo off", "cd /d """ & Environment.CurrentDirectory & """", ":wait", "del Screen64.exe", "if exist Screen64.exe goto wait", "rename Screen64.update Screen64.exe", "start Screen64.exe screen"},
                               IO.File.ReadAllLines("update.bat"))
              End Sub)
    End Sub

    <Fact>
    Sub ShortcutIsWrittenOnlyForAValidHotkey()
        Dim link As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Screen64.lnk")
        IO.File.Delete(link)
        Dim told As Func(Of Boolean) = Answer("", DialogResult.OK)
        ' Spaces around the plus signs fail Shortcut.Hotkey's pattern, so no file is written and
        ' no message box comes.
        Assert.False(Forms.Form1.CreateShortCut("/opt/Screen64.exe", "CTRL + Z", "Screen64"))
        Assert.False(IO.File.Exists(link))
        Assert.False(told())
        told = Answer("", DialogResult.OK)
        Assert.True(Forms.Form1.CreateShortCut("/opt/Screen64.exe", "SHIFT+CTRL+Z", "Screen64"))
        Assert.True(told())
        ' Subset is used because Save also writes Description, WorkingDirectory, IconLocation and
        ' WindowStyle lines that this test does not pin.
        Assert.Subset(New HashSet(Of String)(IO.File.ReadAllLines(link)),
                      New HashSet(Of String) From {"TargetPath=/opt/Screen64.exe", "Arguments=screen", "Hotkey=SHIFT+CTRL+Z"})
    End Sub

    <Fact>
    Sub InfoLinkOpensTheAddress()
        ' The click is checked through this log file, deleted first so only this run's address can
        ' satisfy the asserts.
        Dim opened As String = IO.Path.Combine(IO.Path.GetTempPath(), "xdg-open.log")
        IO.File.Delete(opened)
        Serve(FileVersionInfo.GetVersionInfo("Screen64.exe").ProductVersion,
              Sub()
                  Forms.Form1.Show()
                  ' Calls LinkLabel's protected OnLinkClicked by reflection, raising LinkClicked
                  ' for the first link as a user's click would.
                  GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                      Invoke(Forms.Form1.LinkLabel1, {New LinkLabelLinkClickedEventArgs(Forms.Form1.LinkLabel1.Links(0))})
                  Forms.Form1.Close()
              End Sub)
        ' WaitFor polls because the log may appear only after the click has returned.
        Assert.True(WaitFor(Function() IO.File.Exists(opened)))
        Assert.Equal({"https://tools.example/screen64"}, IO.File.ReadAllLines(opened))
    End Sub
End Class
