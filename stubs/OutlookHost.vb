Module OutlookHost
    Sub Main()
    End Sub
End Module
