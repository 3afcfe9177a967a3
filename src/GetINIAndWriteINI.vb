''' <summary>
''' Reads INI files as Windows's GetPrivateProfileString does, for Form1_Load.
''' </summary>
Module GetINIAndWriteINI

    ''' <summary>
    ''' Returns the trimmed value of Key in [Section] of FileName, or DefaultValue where the section
    ''' or the key is missing. Section and key names match without regard to case.
    ''' </summary>
    Public Function GetINI(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String, ByVal FileName As String) As String
        Dim InSection As Boolean = False
        For Each Line As String In IO.File.ReadAllLines(FileName, Text.Encoding.Default)
            Line = Line.Trim()
            If Line.StartsWith("[") AndAlso Line.EndsWith("]") Then
                InSection = String.Equals(Line.Substring(1, Line.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso Line.Contains("=") Then
                Dim Separator As Integer = Line.IndexOf("=")
                If String.Equals(Line.Substring(0, Separator).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                    Return Line.Substring(Separator + 1).Trim()
                End If
            End If
        Next
        Return DefaultValue
    End Function

End Module
