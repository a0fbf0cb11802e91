''' <summary>
''' Reads a chosen file, shows its bytes as Base64 text and copies that text to the clipboard.
''' </summary>
Public Class Form3
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = Convert.ToBase64String(IO.File.ReadAllBytes(OpenFileDialog1.FileName))
            Clipboard.SetText(TextBox1.Text)
        End If
    End Sub
End Class
