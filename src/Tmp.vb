Partial Class ScannerControl
    Private Sub InitializeComponent()
    End Sub
End Class
