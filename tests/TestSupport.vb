Imports System.Reflection

''' <summary>
''' Drives Form1 as a user does, under Mono and Xvfb: a fresh working folder, Form1's private state,
''' the modal dialogs it opens, a local FTP server, and what the shell32 stand-in prints.
''' </summary>
Module TestSupport

    ''' <summary>Makes a new empty folder the working folder, where the program looks for imageup.ini.</summary>
    Function NewWorkingFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        IO.Directory.SetCurrentDirectory(folder)
        Return folder
    End Function

    ''' <summary>Writes imageup.ini in the working folder, a server a {ServerName, FtpServer, Url}.</summary>
    Sub WriteImageupIni(ParamArray servers As String()())
        Dim ini = "[ServerNumber]" & vbCrLf & "Value=" & servers.Length & vbCrLf
        For i = 0 To servers.Length - 1
            ini &= "[Server" & (i + 1) & "]" & vbCrLf & "ServerName=" & servers(i)(0) & vbCrLf &
                   "FtpServer=" & servers(i)(1) & vbCrLf & "Url=" & servers(i)(2) & vbCrLf
        Next
        IO.File.WriteAllText("imageup.ini", ini)
    End Sub

    Function ShownForm1() As EvvaLix.Form1
        Dim f As New EvvaLix.Form1()
        f.Show()
        Return f
    End Function

    Function Field(name As String) As FieldInfo
        Return GetType(EvvaLix.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Runs action while a timer answers the modal dialogs that it opens: a file dialog gets the files,
    ''' a message box is closed and its text returned. onTick runs at each tick as well.
    ''' </summary>
    Function WithDialogs(action As Action, Optional files As String() = Nothing, Optional onTick As Action = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 10}
        ' Mono's file dialog lists the folder on another thread, and an Open click before that
        ' thread ends waits for it forever: the file dialog is answered a second after it opens.
        Dim opened As Date
        AddHandler timer.Tick,
            Sub()
                If onTick IsNot Nothing Then onTick()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(d) d.Modal AndAlso d.Visible).ToList()
                    If opened = Nothing Then opened = Now
                    If dialog.GetType().Name = "MessageBoxForm" Then
                        messages.Add(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                        dialog.Close()
                    ElseIf Now > opened.AddSeconds(1) Then
                        dialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text =
                            String.Join(" ", files.Select(Function(file) """" & file & """"))
                        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function

    ''' <summary>Starts Debian's pyftpdlib on 127.0.0.1:2122 with user and password evvalix, serving root.</summary>
    Function StartFtpServer(root As String) As Process
        Dim server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2122 -w -u evvalix -P evvalix -d " & root) With {.UseShellExecute = False, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", 2122)
                    Return server
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        server.Kill()
        Throw New TimeoutException("pyftpdlib did not start")
    End Function

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    ''' <summary>Returns what native code, the shell32 stand-in, prints on standard output while action runs.</summary>
    Function NativeOutput(action As Action) As String
        Dim file = IO.Path.GetTempFileName()
        Dim saved = dup(1)
        Using stream As New IO.FileStream(file, IO.FileMode.Append)
            dup2(stream.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
            Try
                action()
            Finally
                dup2(saved, 1)
                close(saved)
            End Try
        End Using
        Return IO.File.ReadAllText(file)
    End Function

End Module
