''' <summary>
''' Drives the overlay Form2 by keystrokes: b copies the captured window as a GIF data URI, u asks
''' before uploading a PNG and copying a short link, and o opens Form3. Each test shows the overlay
''' through ShowOverlay and waits until it is active so the sent keys reach it. Answer is armed
''' before the keystroke that opens a message box, because that box runs its own modal loop until
''' the timer closes it.
''' </summary>
Public Class Form2Tests
    ' Shows the overlay as screen mode does and waits until it is the active window.
    Private Function ShowOverlay() As Form
        Forms.Form2.Show()
        ' SendKeys targets the active window, so keys sent before Form2 is active would miss it.
        Assert.True(WaitFor(Function() Form.ActiveForm Is Forms.Form2))
        Return Forms.Form2
    End Function

    <Fact>
    Sub BPutsTheActiveWindowOnTheClipboardAsGif()
        Clipboard.Clear()
        Dim size As Size = ShowOverlay().ClientSize
        SendKeys.SendWait("b")
        Assert.True(WaitFor(Function() Clipboard.ContainsText()))
        Dim text As String = Clipboard.GetText()
        Assert.StartsWith("data:image/gif;base64,", text)
        ' Substring(22) skips the prefix "data:image/gif;base64,", which is 22 characters long.
        Using gif As Image = Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(text.Substring(22))))
            Assert.Equal(Imaging.ImageFormat.Gif, gif.RawFormat)
            ' A GIF as large as the overlay's client area shows that the capture covers exactly
            ' that area.
            Assert.Equal(size, gif.Size)
        End Using
    End Sub

    <Fact>
    Sub UThenYesPutsAShortLinkToTheUploadedPngOnTheClipboard()
        Clipboard.Clear()
        Serve("1.0.0.0",
              Sub()
                  Dim asked As Func(Of Boolean) = Answer("Are you sure?", DialogResult.Yes)
                  Dim overlay As Screen64.Form2 = ShowOverlay()
                  SendKeys.SendWait("u")
                  Assert.True(WaitFor(Function() Clipboard.ContainsText()))
                  ' Under Mono the closed overlay's tray icon stays undisposed, and its finalizer would fail
                  ' once the test domain's X connection is gone.
                  overlay.NotifyIcon1.Dispose()
                  Assert.True(asked())
                  ' Downloading the clipboard address follows the server's redirect to the stored
                  ' file, so these bytes are what was uploaded.
                  Dim png() As Byte = New Net.WebClient().DownloadData(Clipboard.GetText())
                  ' 89 50 4E 47 are the first four bytes of the PNG signature.
                  Assert.Equal({&H89, &H50, &H4E, &H47}, png.Take(4).Select(Function(b) CInt(b)))
                  ' The local PNG must be gone once the upload has succeeded.
                  Assert.False(IO.File.Exists("image.png"))
              End Sub)
    End Sub

    <Fact>
    Sub UThenYesWithTheServerDownSaysSoAndDeletesThePng()
        ' No server runs here, so the upload fails; both boxes are armed before the keystroke
        ' because each blocks until closed.
        Dim asked As Func(Of Boolean) = Answer("Are you sure?", DialogResult.Yes)
        Dim told As Func(Of Boolean) = Answer("Screen64", DialogResult.OK)
        Dim overlay As Screen64.Form2 = ShowOverlay()
        SendKeys.SendWait("u")
        ' The overlay's disposal marks the end of the failure path, after which both boxes must
        ' have come.
        Assert.True(WaitFor(Function() overlay.IsDisposed))
        Assert.True(asked())
        Assert.True(told())
        Assert.False(IO.File.Exists("image.png"))
    End Sub

    <Fact>
    Sub UThenNoShowsTheHelp()
        ' Answering No leads to the help box titled Screen64 instead of an upload.
        Dim asked As Func(Of Boolean) = Answer("Are you sure?", DialogResult.No)
        Dim helped As Func(Of Boolean) = Answer("Screen64", DialogResult.OK)
        ShowOverlay()
        SendKeys.SendWait("u")
        Assert.True(asked())
        Assert.True(helped())
        Forms.Form2.Close()
    End Sub

    <Fact>
    Sub OOpensForm3WhichConvertsAChosenFileToBase64()
        ' The bytes include 0, 255, CR and LF, so only an exact binary read survives the Base64
        ' round trip below.
        Dim bytes() As Byte = {0, 1, 2, 255, 254, 10, 13, 65}
        IO.File.WriteAllBytes("chosen.bin", bytes)
        ' Seeding the clipboard lets the cancel case show that it is left untouched.
        Clipboard.SetText("before")
        ShowOverlay()
        SendKeys.SendWait("o")
        Assert.True(WaitFor(Function() Forms.Form3.Visible))
        ' Button1_Click acts only on OK, so Cancel must leave both the text box and the clipboard
        ' unchanged.
        Dim cancelled As Func(Of Boolean) = Answer("Open", DialogResult.Cancel)
        Forms.Form3.Button1.PerformClick()
        Assert.True(cancelled())
        Assert.Equal("", Forms.Form3.TextBox1.Text)
        Assert.Equal("before", Clipboard.GetText())
        Dim chosen As Func(Of Boolean) = Answer("Open", DialogResult.OK,
            Sub(dialog)
                ' Instead of setting the result directly, fill types the full path into the
                ' dialog's editable name box and clicks Open, as a user would.
                dialog.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = IO.Path.GetFullPath("chosen.bin")
                dialog.Controls.OfType(Of Button)().First(Function(button) button.Text = "Open").PerformClick()
            End Sub)
        Forms.Form3.Button1.PerformClick()
        Assert.True(chosen())
        Assert.Equal(bytes, Convert.FromBase64String(Forms.Form3.TextBox1.Text))
        ' The clipboard must hold the same text the box shows.
        Assert.Equal(Forms.Form3.TextBox1.Text, Clipboard.GetText())
        Forms.Form3.Close()
        Forms.Form2.Close()
    End Sub
End Class
