' What the tests share: the program's own forms, the stand-in server, and a message loop to wait in.
Module Screen
    Public ReadOnly Property Forms As Screen64.My.MyProject.MyForms
        Get
            Return Screen64.My.MyProject.Forms
        End Get
    End Property

    ' Runs job while the stand-in server at the program's UpdateServer address serves version and Screen64.exe.
    Sub Serve(version As String, job As Action)
        Dim address As String = Configuration.ConfigurationManager.AppSettings("UpdateServer")
        Dim server As Process = Process.Start("mono", String.Join(" ", "StubServer.exe", address, """" & version & """", "Screen64.exe"))
        Try
            WaitFor(Function()
                        Try
                            Return New Net.WebClient().DownloadString(address & "update/latest") = version
                        Catch ex As Net.WebException
                            Return False
                        End Try
                    End Function)
            job()
        Finally
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    ' Runs the message loop until done() or 20 seconds have passed; returns done().
    Function WaitFor(done As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Now.AddSeconds(20)
        Do Until done() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return done()
    End Function

    ' Closes the next window titled title (a message box or a dialog) with result, from inside its modal loop;
    ' fill first does what the user would do in it. Returns a check of whether it came.
    Function Answer(title As String, result As DialogResult, Optional fill As Action(Of Form) = Nothing) As Func(Of Boolean)
        Dim came As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Text = title AndAlso f.Visible Then
                                           timer.Stop()
                                           came = True
                                           If fill IsNot Nothing Then fill(f) Else f.DialogResult = result
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return Function()
                   timer.Stop()
                   Return came
               End Function
    End Function
End Module
