' Stand-in for the update, upload and link-shortening servers, on one HttpListener of this machine.
' mono StubServer.exe PREFIX VERSION FILE, e.g. http://127.0.0.1:8064/ 1.0.0.0 Screen64.exe:
'   GET update/latest answers VERSION, GET Screen64.exe the bytes of FILE;
'   GET upload answers PREFIX/files, where a multipart POST stores a file and answers its new id,
'   and GET download/<id>/<name> answers its bytes;
'   a POST of the form field url to PREFIX answers a new short address, whose GET redirects to the url.
Module StubServer
    Sub Main(args As String())
        Dim prefix As String = args(0)
        Dim latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim files As New Dictionary(Of String, Byte())
        Dim links As New Dictionary(Of String, String)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim path As String = context.Request.Url.AbsolutePath.Substring(1)
            Dim parts() As String = path.Split("/"c)
            Dim posted As String = New IO.StreamReader(context.Request.InputStream, latin1).ReadToEnd()
            Dim answer As String = Nothing
            If context.Request.HttpMethod = "POST" AndAlso path = "files" Then
                ' the file's bytes stand between the part's headers and the closing boundary
                Dim start As Integer = posted.IndexOf(vbCrLf & vbCrLf) + 4
                answer = Guid.NewGuid().ToString("N")
                files(answer) = latin1.GetBytes(posted.Substring(start, posted.LastIndexOf(vbCrLf & "--") - start))
            ElseIf context.Request.HttpMethod = "POST" AndAlso path = "" Then
                Dim code As String = Guid.NewGuid().ToString("N").Substring(0, 8)
                links(code) = Web.HttpUtility.ParseQueryString(posted)("url")
                answer = prefix & code
            ElseIf path = "update/latest" Then
                answer = args(1)
            ElseIf path = "Screen64.exe" Then
                answer = latin1.GetString(IO.File.ReadAllBytes(args(2)))
            ElseIf path = "upload" Then
                answer = prefix & "files"
            ElseIf parts.Length = 3 AndAlso parts(0) = "download" AndAlso files.ContainsKey(parts(1)) Then
                answer = latin1.GetString(files(parts(1)))
            ElseIf links.ContainsKey(path) Then
                context.Response.Redirect(links(path))
            Else
                context.Response.StatusCode = 404
            End If
            If answer IsNot Nothing Then
                Dim body() As Byte = latin1.GetBytes(answer)
                context.Response.OutputStream.Write(body, 0, body.Length)
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
