' Lets the user pick image files and uploads each one through WebClient to a server chosen in
' ComboBox1, whose upload and link addresses Form1_Load reads from imageup.ini. Button1_Click runs
' the batch. For each file it calls UploadFileInBackground, which starts an asynchronous upload
' and pumps messages until UploadfileCallback sets Finish, while UploadProgressChanged writes the
' byte counts into shared fields. An upload counts as successful only when the bytes sent equal
' the total to send. Successful links build up in Link, which can be copied to the clipboard or
' appended to a timestamped text file.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Public Class Form1

    '上传地址
    Private FtpServer As String
    ''' <summary>
    ''' Form1_Load fills FtpServers and Urls from index 1, leaving index 0 unused, so the combo item
    ''' at index 0 maps to element 1.
    ''' </summary>
    Private FtpServers() As String
    '外链地址
    Private Url As String
    Private Urls() As String
    '文件打开地址
    Private FileAllAddress() As String
    Private FilePath As String
    ''' <summary>
    ''' Polled by the wait loop in UploadFileInBackground, so it must be False before each upload
    ''' starts.
    ''' </summary>
    Private Finish As Boolean
    ''' <summary>
    ''' Both sizes are strings set by UploadProgressChanged, so the success test compares text, for
    ''' example "2048" against "2048".
    ''' </summary>
    Private ServerFileSize As String
    Private UploadFileSize As String
    ''' <summary>
    ''' These counters are strings that += 1 converts implicitly, and they are shown in the status
    ''' text.
    ''' </summary>
    Private RetriesNum As String = 0
    Private CancelSwitch As Boolean
    Private ErrNum As String = 0
    Private ErrMsg As String
    Private Success As String = 0
    ''' <summary>
    ''' Each successful link is appended here followed by a blank line.
    ''' </summary>
    Private Link As String


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        FtpServer = FtpServers(ComboBox1.SelectedIndex + 1)
        Url = Urls(ComboBox1.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' The button caption doubles as state. While a batch runs, DoEvents in the wait loop lets this
    ''' handler run again, and that second click only sets CancelSwitch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim UploadSwitch As Boolean = False
        If Button1.Text = "浏览 / 上传" Then
            If ComboBox1.SelectedItem = "" Then
                MsgBox("请先选择图床服务器！若服务器列表为空，可根据帮助自定义服务器。")
            ElseIf OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim FileArray() As String = OpenFileDialog1.FileNames
                Dim FileName As String
                Dim Ext As String
                OpenFileDialog1.Dispose()
                ListBox1.Items.Clear()
                Button1.Text = "取消"
                CancelSwitch = False
                For i As Integer = 0 To FileArray.Length - 1
                    FilePath = FileArray(i)
                    Ext = Path.GetExtension(FilePath)
                    FileName = Path.GetFileName(FilePath)
                    Dim LocalFile As System.IO.FileInfo
                    LocalFile = My.Computer.FileSystem.GetFileInfo(FilePath)
                    ListBox1.Items.Add("正在上传第 " & i + 1 & " 张图片，共 " & FileArray.Length & " 张...")
                    ListBox1.Items.Add("╔本地文件名：" & FileName & " << 双击打开")
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                    ' Grows the array to the current row index so that a double-click on the
                    ' file-name row opens the local file.
                    ReDim Preserve FileAllAddress(ListBox1.SelectedIndex)
                    FileAllAddress(ListBox1.SelectedIndex) = FilePath
                    ListBox1.Items.Add("║本地文件大小：" & LocalFile.Length & " Byte")
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                    ' The name is a timestamp down to seven fractional-second digits plus the
                    ' original extension, which keeps names from colliding within a batch.
                    Dim UpFileName As String = Format(Now, "yyyyMMddHHmmssfffffff") + Ext
                    RetriesNum = 0
                    ' From here on, runtime errors in this procedure are skipped rather than
                    ' raised.
                    On Error Resume Next
                    ' With CheckBox3 unchecked, a size mismatch causes exactly one more attempt
                    ' and the loop ends. With it checked, the loop repeats until the sizes match
                    ' or the batch is cancelled.
                    Do
                        UploadSwitch = False
                        ' Resetting to 0 before each attempt keeps the previous file's final count
                        ' from matching the new total.
                        UploadFileSize = 0
                        ToolStripProgressBar1.Value = 0
                        ' Returns only after the upload completes or fails, so the size fields are
                        ' final when the next line compares them.
                        UploadFileInBackground(FtpServer + UpFileName, FilePath)
                        If UploadFileSize <> ServerFileSize Then
                            RetriesNum += 1
                            If CheckBox3.Checked = True Then
                                UploadSwitch = True
                            Else
                                UploadFileSize = 0
                                ToolStripProgressBar1.Value = 0
                                UploadFileInBackground(FtpServer + UpFileName, FilePath)
                            End If
                        End If
                    Loop Until UploadSwitch = False Or CancelSwitch = True
                    ListBox1.Items.Add("║上传文件名：" & UpFileName & " << 双击打开")
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                    ReDim Preserve FileAllAddress(ListBox1.SelectedIndex)
                    ' The row for the uploaded name maps to the public link, which is the server's
                    ' Url plus the generated name.
                    FileAllAddress(ListBox1.SelectedIndex) = Url + UpFileName
                    ListBox1.Items.Add("╚上传文件大小：" & ServerFileSize & " Byte")
                    ' Success depends on the last attempt alone, so a retry that succeeds still
                    ' counts as a success.
                    If UploadFileSize = ServerFileSize Then
                        Success += 1
                        Link += Url + UpFileName + vbCrLf + vbCrLf
                        ListBox1.Items.Add("图片文件大小效验正确，上传成功！")
                        ListBox1.Items.Add("")
                    Else
                        ErrNum += 1
                        ErrMsg += "第 " & i + 1 & " 张，文件名：" & FileName & vbCrLf
                        ListBox1.Items.Add("图片文件大小效验错误，上传失败！")
                        ListBox1.Items.Add("")
                    End If
                    ' Cancel is checked only after the current file finishes, so the file in
                    ' progress is never interrupted.
                    If CancelSwitch = True Then
                        Exit For
                    End If
                Next
                Button1.Text = "浏览 / 上传"
                Button1.Enabled = True
                UploadFileSize = 0
                ToolStripProgressBar1.Value = 0
                ToolStripStatusLabel1.Text = "空闲"
                ListBox1.Items.Add("上传完毕！")
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
            End If
        Else
            If Button1.Text = "取消" Then
                CancelSwitch = True
                Button1.Text = "正在取消..."
                Button1.Enabled = False
            End If
        End If
        ' Runs at the end of every click, including the click that only requests a cancel.
        If CheckBox2.Checked = True Then
            If Link <> "" Then
                My.Computer.Clipboard.SetText(Link)
            End If
        End If
        If CheckBox1.Checked = True Then
            If Link <> "" Then
                ' Appends to a file in the current working directory, named by the same timestamp
                ' format.
                My.Computer.FileSystem.WriteAllText(Format(Now, "yyyyMMddHHmmssfffffff") + ".txt", Link, True)
            End If
        End If
        If ErrNum <> 0 Then
            ' ErrNum is a string, so + joins it into the message as text.
            MsgBox("共有 " + ErrNum + " 张图片上传失败，失败文件：" + vbCrLf + vbCrLf + ErrMsg + vbCrLf + "请检查服务器设置及网络连接状态，然后再重新上传！")
        End If
    End Sub

    ''' <summary>
    ''' This releases the wait loop in UploadFileInBackground if the form closes mid-upload, and
    ''' stops the batch after the current file as a cancel does.
    ''' </summary>
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Finish = True
        CancelSwitch = True
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The resource text is split into lines that become the list's initial content.
        Dim TextFile1() As String = Split(My.Resources.TextFile1, vbCrLf)
        For Each Line As String In TextFile1
            ListBox1.Items.Add(Line)
        Next

        Dim SettingexistsINI As Boolean = FileIO.FileSystem.FileExists(".\imageup.ini")
        On Error Resume Next
        Dim ServerNumber As String
        If SettingexistsINI Then
            ' The stored count gets 1 added and the loop stops at count minus 1, so Value=3 gives
            ' servers 1 through 3.
            ServerNumber = GetINIAndWriteINI.GetINI("ServerNumber", "Value", "", ".\imageup.ini")
            ServerNumber += 1
            For i As Double = 1 To ServerNumber - 1
                ComboBox1.Items.Add(GetINIAndWriteINI.GetINI("Server" & i, "ServerName", "", ".\imageup.ini"))
                ' Both arrays are resized to i on each pass, so after the loop their upper bound
                ' equals the server count.
                ReDim Preserve FtpServers(i)
                ReDim Preserve Urls(i)
                FtpServers(i) = GetINIAndWriteINI.GetINI("Server" & i, "FtpServer", "", ".\imageup.ini")
                Urls(i) = GetINIAndWriteINI.GetINI("Server" & i, "Url", "", ".\imageup.ini")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Uses the ANSI entry point and opens a local file or URL with its default handler. The value
    ''' 1 passed as nShowCmd shows the window normally.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
            ByVal hwnd As Integer, _
            ByVal lpOperation As String, _
            ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, _
            ByVal nShowCmd As Integer) As Integer
    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        On Error Resume Next
        ' A row with no address, or no selection at all, gives an empty value or an error that is
        ' skipped, so nothing is opened.
        Dim FileOpenAddress As String = FileAllAddress(ListBox1.SelectedIndex)
        If FileOpenAddress <> "" Then
            ShellExecute(0, "Open", FileOpenAddress, Nothing, Nothing, 1)
        End If
    End Sub

    Private Sub UploadProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.UploadProgressChangedEventArgs)
        ' Assigning to the String fields converts the Long counts to text, and the progress bar
        ' maximum is set again on each event.
        ServerFileSize = e.TotalBytesToSend
        UploadFileSize = e.BytesSent
        ToolStripProgressBar1.Maximum = ServerFileSize
        ToolStripProgressBar1.Value = UploadFileSize
        ToolStripStatusLabel1.Text = UploadFileSize + "/" + ServerFileSize + " 重试" + RetriesNum + " 成功" + Success + " 失败" + ErrNum
    End Sub

    ''' <summary>
    ''' A new WebClient and new handlers are created for every attempt, including retries.
    ''' </summary>
    Private Sub UploadFileInBackground(ByVal Address As String, ByVal FileName As String)
        Dim MyWebClient As New WebClient
        Dim RemoteUri As New Uri(Address)
        Finish = False
        AddHandler MyWebClient.UploadProgressChanged, AddressOf UploadProgressChanged
        AddHandler MyWebClient.UploadFileCompleted, AddressOf UploadfileCallback
        On Error Resume Next
        MyWebClient.UploadFileAsync(RemoteUri, FileName)
        ' Sleeping 10 ms and then calling DoEvents keeps the form responsive and lets WebClient's
        ' events reach this thread while the upload runs.
        While Finish = False
            Thread.Sleep(10)
            Application.DoEvents()
        End While
    End Sub

    Private Sub UploadfileCallback(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs)
        ' An upload that ends in an error fails the size check even when every byte was sent.
        If e.Error IsNot Nothing Then UploadFileSize = "失败"
        Finish = True
    End Sub

    Private Sub 博客ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 博客ToolStripMenuItem.Click
        ShellExecute(0, "Open", "http://www.blog-site.example/blog/", Nothing, Nothing, 1)
    End Sub

    Private Sub 论坛ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 论坛ToolStripMenuItem.Click
        ShellExecute(0, "Open", "http://bbs.forum-site.example/", Nothing, Nothing, 1)
    End Sub

    Private Sub 帮助ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 帮助ToolStripMenuItem.Click
        MsgBox(My.Resources.TextFile3)
    End Sub

    Private Sub 关于ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于ToolStripMenuItem.Click
        MsgBox(My.Resources.TextFile2)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Checking the box exports the current links at once, and Button1_Click exports them again
        ' after later batches.
        If CheckBox1.Checked = True Then
            If Link <> "" Then
                My.Computer.FileSystem.WriteAllText(Format(Now, "yyyyMMddHHmmssfffffff") + ".txt", Link, True)
            End If
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Checking the box copies the accumulated links at once, and only when at least one upload
        ' has succeeded.
        If CheckBox2.Checked = True Then
            If Link <> "" Then
                My.Computer.Clipboard.SetText(Link)
            End If
        End If
    End Sub

End Class
