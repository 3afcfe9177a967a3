Imports System.Reflection

Public Class Form1Tests

    <Fact>
    Public Sub StartShowsTheWelcomeLinesAndNoServerWithoutImageupIni()
        NewWorkingFolder()
        Dim app As New EvvaLix.My.MyApplication()
        GetType(EvvaLix.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Using f As EvvaLix.Form1 = GetType(EvvaLix.My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
            f.Show()
            Assert.Equal(Split(EvvaLix.My.Resources.TextFile1, vbCrLf), f.ListBox1.Items.Cast(Of String)())
            Assert.Equal("欢迎使用图片上传工具！", f.ListBox1.Items(0))
            Assert.Equal("空闲", f.ToolStripStatusLabel1.Text)
            Assert.Empty(f.ComboBox1.Items)
        End Using
    End Sub

    <Fact>
    Public Sub ServerListComesFromImageupIniAndAChoiceTakesItsServer()
        NewWorkingFolder()
        WriteImageupIni({"一号", "ftp://one/", "http://one/"}, {"二号", "ftp://two/", "http://two/"})
        Using f = ShownForm1()
            Assert.Equal({"一号", "二号"}, f.ComboBox1.Items.Cast(Of String)())
            f.ComboBox1.SelectedIndex = 1
            Assert.Equal("ftp://two/", Field("FtpServer").GetValue(f))
            Assert.Equal("http://two/", Field("Url").GetValue(f))
        End Using
    End Sub

    <Fact>
    Public Sub UploadAsksForAServerFirst()
        NewWorkingFolder()
        Using f = ShownForm1()
            Dim messages = WithDialogs(Sub() f.Button1.PerformClick())
            Assert.StartsWith("请先选择图床服务器！", Assert.Single(messages))
        End Using
    End Sub

    ''' <summary>
    ''' Chooses a.png and b.jpg through 浏览 / 上传 with a local FTP server in imageup.ini; returns the
    ''' form and the files that arrived on the server.
    ''' </summary>
    Private Shared Function UploadTwoImages(Optional onTick As Action(Of EvvaLix.Form1) = Nothing) As Tuple(Of EvvaLix.Form1, String())
        Dim folder = NewWorkingFolder()
        Dim root = IO.Directory.CreateDirectory(IO.Path.Combine(folder, "ftp")).FullName
        IO.File.WriteAllBytes("a.png", Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray())
        IO.File.WriteAllText("b.jpg", "jpeg")
        WriteImageupIni({"本机", "ftp://evvalix:evvalix@127.0.0.1:2122/", "http://127.0.0.1/"})
        Dim server = StartFtpServer(root)
        Try
            Dim f = ShownForm1()
            f.ComboBox1.SelectedIndex = 0
            WithDialogs(Sub() f.Button1.PerformClick(), {IO.Path.GetFullPath("a.png"), IO.Path.GetFullPath("b.jpg")},
                        Sub() If onTick IsNot Nothing Then onTick(f))
            Return Tuple.Create(f, IO.Directory.GetFiles(root))
        Finally
            server.Kill()
        End Try
    End Function

    <Fact>
    Public Sub UploadSendsEachChosenFileWholeUnderATimestampName()
        Dim upload = UploadTwoImages()
        Using f = upload.Item1
            Assert.Equal(2, upload.Item2.Length)
            For Each arrived In upload.Item2
                Assert.Matches("^\d{21}\.(png|jpg)$", IO.Path.GetFileName(arrived))
                Assert.Equal(IO.File.ReadAllBytes(If(arrived.EndsWith(".png"), "a.png", "b.jpg")), IO.File.ReadAllBytes(arrived))
            Next
            Assert.Contains("╔本地文件名：a.png << 双击打开", f.ListBox1.Items.Cast(Of String)())
            Assert.Contains("║本地文件大小：3000 Byte", f.ListBox1.Items.Cast(Of String)())
            Assert.Equal("上传完毕！", f.ListBox1.Items(f.ListBox1.Items.Count - 1))
            Assert.Equal("浏览 / 上传", f.Button1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelStopsTheBatchAfterTheCurrentFile()
        Dim upload = UploadTwoImages(Sub(form) If form.Button1.Text = "取消" Then form.Button1.PerformClick())
        Using f = upload.Item1
            Assert.EndsWith(".png", Assert.Single(upload.Item2))
            Assert.DoesNotContain("正在上传第 2 张图片，共 2 张...", f.ListBox1.Items.Cast(Of String)())
            Assert.Equal("浏览 / 上传", f.Button1.Text)
        End Using
        ' Under Mono every upload fails the size check, so with 无限重试上传 ticked only 取消, or closing
        ' the window, ends the retries. Ten seconds after either the test unticks the box itself.
        For Each stopUpload As Action(Of EvvaLix.Form1) In {Sub(form As EvvaLix.Form1) form.Button1.PerformClick(), Sub(form As EvvaLix.Form1) form.Close()}
            Dim stopped As Date = Nothing
            Dim retried = UploadTwoImages(
                Sub(form)
                    form.CheckBox3.Checked = stopped = Nothing OrElse Now < stopped.AddSeconds(10)
                    If form.Button1.Text = "取消" AndAlso stopped = Nothing Then
                        stopped = Now
                        stopUpload(form)
                    End If
                End Sub)
            Using retried.Item1
                Assert.True(Now < stopped.AddSeconds(10), "the retries went on after the stop")
                Assert.DoesNotContain(retried.Item2, Function(arrived) arrived.EndsWith(".jpg"))
            End Using
        Next
    End Sub

    Private Const Links As String = "http://127.0.0.1/1.png" & vbCrLf & vbCrLf

    <Fact>
    Public Sub TickingCopyPutsTheGatheredLinksOnTheClipboard()
        NewWorkingFolder()
        Using f = ShownForm1()
            Field("Link").SetValue(f, Links)
            f.CheckBox2.Checked = False
            Clipboard.SetText("before")
            f.CheckBox2.Checked = True
            Assert.Equal(Links, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub TickingSaveAppendsTheGatheredLinksToATimestampFile()
        NewWorkingFolder()
        Using f = ShownForm1()
            Field("Link").SetValue(f, Links)
            f.CheckBox1.Checked = True
            Dim saved = Assert.Single(IO.Directory.GetFiles(".", "*.txt"))
            Assert.Matches("^\d{21}\.txt$", IO.Path.GetFileName(saved))
            Assert.Equal(Links, IO.File.ReadAllText(saved))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheLinesFileThroughTheShell()
        NewWorkingFolder()
        Using f = ShownForm1()
            f.ListBox1.Items.Clear()
            f.ListBox1.Items.AddRange({"正在上传第 1 张图片，共 1 张...", "╔本地文件名：a.png << 双击打开"})
            Field("FileAllAddress").SetValue(f, New String() {Nothing, "/pictures/a.png"})
            Dim printed = NativeOutput(
                Sub()
                    For Each line In {1, 0}
                        f.ListBox1.SelectedIndex = line
                        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ListBox1, {EventArgs.Empty})
                    Next
                End Sub)
            Assert.Equal("Open /pictures/a.png" & vbLf, printed)
        End Using
    End Sub

    <Fact>
    Public Sub BlogAndForumOpenTheirPagesThroughTheShell()
        NewWorkingFolder()
        Using f = ShownForm1()
            Dim printed = NativeOutput(
                Sub()
                    For Each item In {f.博客ToolStripMenuItem, f.论坛ToolStripMenuItem}
                        ' Mono's marshaller throws once the shell returns, on copying back the Nothing
                        ' strings of the Declare; .NET Framework does not.
                        Try
                            item.PerformClick()
                        Catch ex As NullReferenceException
                        End Try
                    Next
                End Sub)
            Assert.Equal("Open http://www.blog-site.example/blog/" & vbLf & "Open http://bbs.forum-site.example/" & vbLf, printed)
        End Using
    End Sub

    <Fact>
    Public Sub HelpAndAboutShowTheirTexts()
        NewWorkingFolder()
        Using f = ShownForm1()
            Dim messages = WithDialogs(
                Sub()
                    f.帮助ToolStripMenuItem.PerformClick()
                    f.关于ToolStripMenuItem.PerformClick()
                End Sub)
            Assert.Equal({EvvaLix.My.Resources.TextFile3, EvvaLix.My.Resources.TextFile2}, messages)
            Assert.Contains("[ServerNumber]", messages(0))
        End Using
    End Sub

End Class
