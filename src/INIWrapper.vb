Imports System.IO

''' <summary>
''' Reads and writes a plain ini file ([Section] lines, Key=Value lines below them) in managed code.
''' The members are shared: callers use them on the class.
''' </summary>
Public Class INIWrapper

    ''' <summary>
    ''' The value of Key in Section, or "" when the file, the section or the key is absent. Names
    ''' match without regard to case.
    ''' </summary>
    Public Shared Function GetINIValue(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String) As String
        If Not File.Exists(sFile) Then Return ""
        Dim lines As String() = File.ReadAllLines(sFile)
        Dim iSectionEnd As Integer
        Dim i As Integer = FindKey(lines, sSection, sKey, iSectionEnd)
        If i < 0 Then Return ""
        Return lines(i).Substring(lines(i).IndexOf("=") + 1).Trim()
    End Function

    ''' <summary>
    ''' Sets Key=Value in Section, adding the section or the key where absent and creating the file.
    ''' </summary>
    Public Shared Sub WriteINIValue(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim lines As New List(Of String)
        If File.Exists(sFile) Then lines.AddRange(File.ReadAllLines(sFile))
        Dim iSectionEnd As Integer
        Dim i As Integer = FindKey(lines, sSection, sKey, iSectionEnd)
        If i >= 0 Then
            lines(i) = sKey & "=" & sValue
        Else
            If iSectionEnd < 0 Then
                lines.Add("[" & sSection & "]")
                iSectionEnd = lines.Count - 1
            End If
            lines.Insert(iSectionEnd + 1, sKey & "=" & sValue)
        End If
        File.WriteAllLines(sFile, lines)
    End Sub

    ''' <summary>
    ''' The index of Key's first line in Section, or -1; iSectionEnd gets the section's last
    ''' non-empty line, or -1 when the section is absent.
    ''' </summary>
    Private Shared Function FindKey(ByVal lines As IList(Of String), ByVal sSection As String, ByVal sKey As String, ByRef iSectionEnd As Integer) As Integer
        Dim sCurrent As String = ""
        iSectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim sLine As String = lines(i).Trim()
            If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                sCurrent = sLine.Substring(1, sLine.Length - 2).Trim()
            ElseIf String.Equals(sCurrent, sSection, StringComparison.OrdinalIgnoreCase) AndAlso sLine.Contains("=") Then
                If String.Equals(sLine.Substring(0, sLine.IndexOf("=")).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
            If String.Equals(sCurrent, sSection, StringComparison.OrdinalIgnoreCase) AndAlso sLine <> "" Then iSectionEnd = i
        Next
        Return -1
    End Function

End Class
