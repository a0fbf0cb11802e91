Imports System.Runtime.InteropServices

Public Class Form2
    ''' <summary>
    ''' Matches the user32 RECT layout: edges in screen pixels, with Right and Bottom just past the
    ''' last pixel, so Right minus Left is the width.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public Left As Int32
        Public Top As Int32
        Public Right As Int32
        Public Bottom As Int32
    End Structure

    Private Declare Function GetActiveWindow Lib "user32" Alias "GetActiveWindow" () As IntPtr
    Private Declare Function GetWindowRect Lib "user32" Alias "GetWindowRect" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Int32
    Private Sub Form2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.B Then
            ' Zero opacity makes this form invisible, so the copy takes what lies beneath its
            ' area.
            Me.Opacity = 0.00
            Dim windowRect As RECT
            ' GetActiveWindow gives this thread's active window, here this form since it received
            ' the key, so the capture covers the form's own screen rectangle; for example Left
            ' 100, Right 500, Top 50, Bottom 350 gives a 400 by 300 bitmap copied from point
            ' 100,50.
            GetWindowRect(GetActiveWindow, windowRect)
            Dim bmp As Bitmap = New Bitmap((windowRect.Right - windowRect.Left), (windowRect.Bottom - windowRect.Top))
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(New Point(windowRect.Left, windowRect.Top), Point.Empty, bmp.Size)
            Dim ms As New System.IO.MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Gif)
            g.Dispose()
            bmp.Dispose()
            ms.Close()
            ' ToArray still returns the written bytes after the stream is closed.
            Dim bytearray() As Byte = ms.ToArray
            ms.Dispose()
            Dim b64string As String = Convert.ToBase64String(bytearray)
            ' The clipboard gets a complete data URI, ready to paste where an image source is
            ' expected.
            Clipboard.SetText("data:image/gif;base64," + b64string)
            ' Both forms close once the image is on the clipboard.
            Form1.Close()
            Me.Close()
        ElseIf e.KeyCode = Keys.U Then
            Dim Result As Integer = MessageBox.Show("Are you sure you want to upload this image to the internet?", "Are you sure?", MessageBoxButtons.YesNo)
            If Result = DialogResult.No Then
                ' Declining only shows help; the form stays open for another key.
                MsgBox("Ok, what do you want to do with the image? Pressing 'U' will upload, 'b' will send it to your clipboard as base64, 'O' will allow you to convert any file to base64.")
            Else
                Threading.Thread.Sleep(700)
                Me.Opacity = 0.00
                Dim windowRect As RECT
                GetWindowRect(GetActiveWindow, windowRect)
                Dim bmp As Bitmap = New Bitmap((windowRect.Right - windowRect.Left), (windowRect.Bottom - windowRect.Top))
                Dim g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(New Point(windowRect.Left, windowRect.Top), Point.Empty, bmp.Size)
                ' The image goes to the current directory, and the Finally block deletes it again
                ' whether the upload works or fails.
                Dim path As String = System.IO.Directory.GetCurrentDirectory() & "/image.png"
                bmp.Save(path, Imaging.ImageFormat.Png)
                g.Dispose()
                bmp.Dispose()
                Me.Hide()
                NotifyIcon1.Icon = SystemIcons.Warning
                NotifyIcon1.BalloonTipTitle = "Uploading..."
                NotifyIcon1.BalloonTipText = "Uploading your image to our servers"
                NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                NotifyIcon1.Visible = True
                NotifyIcon1.ShowBalloonTip(5000)
                Dim uploadAddress As String
                Try
                    Dim wbclient As New System.Net.WebClient
                    ' Three requests run in a row: the upload server names the address to post to,
                    ' that address answers the file upload with an identifier, and the shortening
                    ' service turns the resulting download URL into the link placed on the
                    ' clipboard; an identifier abc gives UploadServer followed by
                    ' download/abc/image.png.
                    uploadAddress = wbclient.DownloadString(Configuration.ConfigurationManager.AppSettings("UploadServer") & "upload")
                    Dim wclient2 As New System.Net.WebClient
                    Dim uploadAnswer() As Byte
                    uploadAnswer = wclient2.UploadFile(uploadAddress, path)
                    Dim imageAddress As String = System.Text.Encoding.ASCII.GetString(uploadAnswer)
                    imageAddress = Configuration.ConfigurationManager.AppSettings("UploadServer") & "download/" & imageAddress & "/image.png"
                    Dim shortener As New System.Net.WebClient
                    Dim fields As New System.Collections.Specialized.NameValueCollection
                    fields.Add("url", imageAddress)
                    Dim shortAnswer() As Byte = shortener.UploadValues(Configuration.ConfigurationManager.AppSettings("ShortServer"), "POST", fields)
                    Dim shortAddress As String = New Text.UTF8Encoding().GetString(shortAnswer)
                    Clipboard.SetText(shortAddress)
                Catch ex As Net.WebException
                    ' Only WebException is caught here; after this message the method leaves once
                    ' the Finally block has run.
                    NotifyIcon1.Visible = False
                    MsgBox("The upload failed: " & ex.Message)
                    Me.Close()
                    Exit Sub
                Finally
                    System.IO.File.Delete(path)
                End Try
                NotifyIcon1.Visible = False
                NotifyIcon1.BalloonTipTitle = "Uploaded"
                NotifyIcon1.BalloonTipText = "Uploaded your image and copied url to clipboard."
                NotifyIcon1.Visible = True
                NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                NotifyIcon1.Icon = SystemIcons.Information
                NotifyIcon1.ShowBalloonTip(1000)
                ' The pause keeps the tray icon, and with it the balloon, on screen before the
                ' form closes.
                Threading.Thread.Sleep(4000)
                Me.Close()
            End If
        ElseIf e.KeyCode = Keys.O Then
            Form3.Show()
        End If
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Form1.Hide()
    End Sub

    Private Sub Form2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Form1.Visible = False
        ' KeyPreview sends key presses to the form's KeyDown handler even when a child control has
        ' focus.
        Me.KeyPreview = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs)

    End Sub

    Private Sub Form2_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing this form also closes the hidden setup form.
        Form1.Close()
        Me.Close()
    End Sub
End Class
