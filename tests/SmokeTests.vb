Public Class SmokeTests
    <Fact>
    Public Sub MessageBoxesAreClosed()
        Ui.Run(Sub()
                   MsgBox("hello there")
                   Assert.Contains("hello there", Ui.Messages(0))
                   Assert.Equal(Ui.AppData, Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
                   Assert.Equal(Ui.Pictures, Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
                   Assert.Equal(Ui.Templates, Environment.GetFolderPath(Environment.SpecialFolder.Templates))
               End Sub)
    End Sub
End Class
