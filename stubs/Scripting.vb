' Stand-in for the Windows Script Runtime (Scripting.FileSystemObject), which can't be had here:
' the members ScanAttach calls, on System.IO.
Imports System.IO

Namespace Scripting

    Public Class FileSystemObject
        Public Function FileExists(ByVal fileSpec As String) As Boolean
            Return File.Exists(fileSpec)
        End Function

        ''' <summary>Only iomode 1 (ForReading) is used.</summary>
        Public Function OpenTextFile(ByVal fileName As String, ByVal iomode As Integer) As TextStream
            Return New TextStream(New StreamReader(fileName))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly reader As StreamReader

        Friend Sub New(ByVal reader As StreamReader)
            Me.reader = reader
        End Sub

        Public Function ReadLine() As String
            Return reader.ReadLine()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

End Namespace
