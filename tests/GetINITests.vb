Public Class GetINITests

    Private Shared Function IniFile(text As String) As String
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    <Fact>
    Public Sub FindsTheTrimmedValueWithoutRegardToCase()
        Dim file = IniFile("[Server1]" & vbCrLf & "Url=http://one/" & vbCrLf & "[server2]" & vbCrLf & " url = http://two/ " & vbCrLf)
        Assert.Equal("http://two/", EvvaLix.GetINIAndWriteINI.GetINI("Server2", "Url", "", file))
    End Sub

    <Fact>
    Public Sub GivesTheDefaultWhereTheSectionHasNoSuchKey()
        Dim file = IniFile("[Server1]" & vbCrLf & "Url=http://one/" & vbCrLf & "[Server2]" & vbCrLf & "ServerName=two" & vbCrLf)
        Assert.Equal("none", EvvaLix.GetINIAndWriteINI.GetINI("Server2", "Url", "none", file))
        Assert.Equal("none", EvvaLix.GetINIAndWriteINI.GetINI("Server2", "FtpServer", "none", file))
        Assert.Equal("none", EvvaLix.GetINIAndWriteINI.GetINI("Server3", "Url", "none", file))
    End Sub

End Class
