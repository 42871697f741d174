Imports System.IO
Imports ScanAttach

''' <summary>Settings, skin, language, licence agreement and resizing of the scanner window.</summary>
Public Class WindowTests

    <Fact>
    Public Sub ClosingKeepsTheChoicesForTheNextWindow()
        ' Every choice set here is written when the window closes and read back when the next
        ' window opens, the window size included. The show-UI box was never checked, and it stays
        ' off.
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   window.cmbSource.SelectedIndex = 0
                   window.optRGB.Checked = True
                   window.cmbResolution.SelectedIndex = 3
                   window.Cmbsize.SelectedIndex = 5
                   window.chkIfUseADF.Checked = True
                   window.chkDuplex.Checked = True
                   window.optTIFF.Checked = True
                   window.chkMultiPageTIFF.Checked = True
                   window.Txtname.Text = "invoice"
                   window.Size = New Size(1000, 720)
                   window.Close()
                   window = Ui.OpenWindow()
                   Assert.Equal({0, 3, 5}, {window.cmbSource.SelectedIndex, window.cmbResolution.SelectedIndex, window.Cmbsize.SelectedIndex})
                   Assert.Equal({True, True, False, True, True, True}, {window.optRGB.Checked, window.chkIfUseADF.Checked, window.chkIfShowUI.Checked, window.chkDuplex.Checked, window.optTIFF.Checked, window.chkMultiPageTIFF.Checked})
                   Assert.Equal("invoice", window.Txtname.Text)
                   Assert.Equal(New Size(1000, 720), window.Size)
               End Sub)
    End Sub

    <Fact>
    Public Sub MissingOrBadSettingsFallBackToTheDefaults()
        Ui.Run(Sub()
                   Directory.CreateDirectory(Path.GetDirectoryName(Ui.Ini))
                   ' Source 7 is out of range and falls back to 1. "abc" and size 99 cannot be
                   ' applied, so each reports a failure. The unknown bit depth and format fall
                   ' back to gray and PDF, and the EULA entry is accepted.
                   File.WriteAllLines(Ui.Ini, {"[EULA]", "ACCEPTED=YES", "[Source]", "Val=7", "[Resolution]", "Val=abc", "[Size]", "Val=99", "Width=100", "Height=100", "[BitDepth]", "Val=Sepia", "[FF]", "Val=GIF"})
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Assert.Contains("Failed to set resolution", Ui.Messages)
                   Assert.Contains("Failed to set scan size", Ui.Messages)
                   Assert.Equal({1, 0}, {window.cmbSource.SelectedIndex, window.cmbResolution.SelectedIndex})
                   Assert.True(window.optGray.Checked)
                   Assert.True(window.optPDF.Checked)
                   ' Keys the file lacks take their defaults: the name Scan, a size of 892 x 684,
                   ' the Office2007Black skin and English.
                   Assert.Equal("Scan", window.Txtname.Text)
                   Assert.Equal(New Size(892, 684), window.Size)
                   Assert.Equal(SkinSoft.OSSkin.SkinStyle.Office2007Black, window.OsSkin1.Style)
                   Assert.Equal("English", window.cbLanguage.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub FirstUseWithOneSourceSelectsItAndLoadsTheOtherSettings()
        Ui.Run(Sub()
                   ' With the Flatbed folder gone only the Feeder remains. A first open with one
                   ' source selects it, and the other settings still get their defaults.
                   Directory.Delete(Path.Combine(Environment.GetEnvironmentVariable("TWAIN_SOURCES"), "Flatbed"), True)
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Assert.Equal(0, window.cmbSource.SelectedIndex)
                   Assert.Equal({"Scan", "English"}, {window.Txtname.Text, window.cbLanguage.Text})
                   Assert.True(window.optPDF.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChosenSkinIsAppliedAndRestored()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Dim before As Color = window.BackColor
                   Dim skins As ToolStripDropDownButton = DirectCast(window.ToolStrip1.Items(0), ToolStripDropDownButton)
                   ' The first entry of the first submenu under the skins button is XPBlue.
                   ' Choosing it repaints the window and stores the skin's name under Skin.
                   DirectCast(skins.DropDownItems(0), ToolStripMenuItem).DropDownItems(0).PerformClick()
                   Assert.Equal(SkinSoft.OSSkin.SkinStyle.XPBlue, window.OsSkin1.Style)
                   Assert.NotEqual(before, window.BackColor)
                   Assert.Equal("XPBlue", INIWrapper.GetINIValue(Ui.Ini, "Skin", "Val"))
                   window.Close()
                   window = Ui.OpenWindow()
                   ' The next window reads the stored skin back.
                   Assert.Equal(SkinSoft.OSSkin.SkinStyle.XPBlue, window.OsSkin1.Style)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChosenLanguageRelabelsTheWindowsAndIsKept()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Assert.Equal("Scan", window.Btscan.Text)
                   ' Choosing Deutsch writes "de" under Culture and relabels this window's
                   ' controls at once, the frame caption included.
                   window.cbLanguage.SelectedItem = "Deutsch"
                   Assert.Equal("de", INIWrapper.GetINIValue(Ui.Ini, "Culture", "Language"))
                   Dim german As String = window.Btscan.Text
                   Assert.NotEqual("Scan", window.frmCustomScan.Text)
                   window.Close()
                   window = Ui.OpenWindow()
                   Assert.Equal({"Deutsch", german}, {window.cbLanguage.Text, window.Btscan.Text})
                   ' The next window starts in German, and a dialog opened after it is translated
                   ' too.
                   Dim resize As New ImageSize
                   resize.Show()
                   Assert.NotEqual("New Width:", resize.Label1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub DecliningTheLicenceAgreementStopsScanning()
        Ui.Run(Sub()
                   ' With "decline", Ui presses Cancel on the licence dialog, which stores NO. A
                   ' scan click then shows the refusal and adds no page.
                   Ui.Eula = "decline"
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Assert.Equal("NO", INIWrapper.GetINIValue(Ui.Ini, "EULA", "ACCEPTED"))
                   window.Btscan.PerformClick()
                   Ui.Pump(300)
                   Assert.Contains("Please accept the EULA or uninstall the software", Ui.Messages)
                   Assert.Equal(0, window.WebTwainThum2.HowManyImagesInBuffer)
               End Sub)
    End Sub

    <Fact>
    Public Sub ResizingKeepsTheViewerInsideItsFrame()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   ' After a resize the viewer fills its frame less 3 pixels each way. The frame
                   ' ends more than 160 pixels short of the client area's right edge.
                   window.Size = New Size(1200, 900)
                   Assert.Equal(New Size(window.frame1.Width - 3, window.frame1.Height - 3), window.Twain2.Size)
                   Assert.True(window.frame1.Right < window.ClientSize.Width - 160)
               End Sub)
    End Sub

End Class
