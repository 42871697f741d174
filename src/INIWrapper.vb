Imports System.IO

''' <summary>
''' Reads and writes a plain ini file ([Section] lines, Key=Value lines below them) in managed code.
''' The members are shared, so they serve both the class and its instances.
''' </summary>
Public Class INIWrapper

    ''' <summary>
    ''' The value of Key in Section, or "" when the file, the section or the key is absent. Names
    ''' match without regard to case.
    ''' </summary>
    Public Shared Function GetINIValue(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String) As String
        If Not File.Exists(sFile) Then Return ""
        Dim sCurrent As String = ""
        For Each sLine As String In File.ReadAllLines(sFile)
            sLine = sLine.Trim()
            If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                sCurrent = sLine.Substring(1, sLine.Length - 2).Trim()
            ElseIf String.Equals(sCurrent, sSection, StringComparison.OrdinalIgnoreCase) AndAlso sLine.Contains("=") Then
                If String.Equals(sLine.Substring(0, sLine.IndexOf("=")).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then
                    Return sLine.Substring(sLine.IndexOf("=") + 1).Trim()
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sets Key=Value in Section, adding the section or the key where absent and creating the file.
    ''' </summary>
    Public Shared Sub WriteINIValue(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim lines As New List(Of String)
        If File.Exists(sFile) Then lines.AddRange(File.ReadAllLines(sFile))
        Dim sCurrent As String = ""
        Dim iSectionEnd As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim sLine As String = lines(i).Trim()
            If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                sCurrent = sLine.Substring(1, sLine.Length - 2).Trim()
            ElseIf String.Equals(sCurrent, sSection, StringComparison.OrdinalIgnoreCase) Then
                If sLine.Contains("=") AndAlso String.Equals(sLine.Substring(0, sLine.IndexOf("=")).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then
                    lines(i) = sKey & "=" & sValue
                    File.WriteAllLines(sFile, lines)
                    Exit Sub
                End If
            End If
            If String.Equals(sCurrent, sSection, StringComparison.OrdinalIgnoreCase) AndAlso sLine <> "" Then iSectionEnd = i
        Next
        If iSectionEnd < 0 Then
            lines.Add("[" & sSection & "]")
            iSectionEnd = lines.Count - 1
        End If
        lines.Insert(iSectionEnd + 1, sKey & "=" & sValue)
        File.WriteAllLines(sFile, lines)
    End Sub

End Class
