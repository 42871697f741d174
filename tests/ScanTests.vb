Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports ScanAttach

''' <summary>Scanning, viewing, editing and attaching in the scanner window.</summary>
Public Class ScanTests

    ''' <summary>Scans from source 0 (Feeder: red, green, blue sheets) or 1 (Flatbed: one orange sheet).</summary>
    Private Shared Sub Scan(ByVal window As ScannerControl, ByVal source As Integer, ByVal mode As RadioButton, ByVal resolution As Integer, ByVal feeder As Boolean)
        ' Source 0 is the Feeder, with red, green and blue sheets, and source 1 is the Flatbed,
        ' with one orange sheet. From the 192 x 288 sheet at 96 dpi, resolution index 0 gives 200
        ' x 300 and index 1 gives 300 x 450, that is 100 and 150 dpi (192 × 150 / 96 = 300).
        window.cmbSource.SelectedIndex = source
        mode.Checked = True
        window.cmbResolution.SelectedIndex = resolution
        window.chkIfUseADF.Checked = feeder
        ' The ready flag is cleared before the click, so the wait below ends when this scan
        ' completes, not on a flag left set by an earlier scan.
        formdef.BoolScanReady = False
        window.Btscan.PerformClick()
        Ui.PumpUntil(Function() formdef.BoolScanReady)
    End Sub

    ''' <summary>The page as the control saves it.</summary>
    Private Shared Function Page(ByVal twain As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain, ByVal index As Integer) As Bitmap
        ' Pages are read back from a PNG that the control itself writes into the run's AppData
        ' folder, so the checks see the saved pixels rather than what is on screen.
        Dim file As String = Path.Combine(Ui.AppData, "page.png")
        ' The index is passed as a Short. A False result fails the assertion before the file is
        ' opened.
        Assert.True(twain.SaveAsPNG(file, CShort(index)))
        Using stream As New FileStream(file, FileMode.Open)
            Return New Bitmap(stream)
        End Using
    End Function

    Private Shared Function Current(ByVal window As ScannerControl) As Bitmap
        Return Page(window.WebTwainThum2, window.WebTwainThum2.CurrentImageIndexInBuffer)
    End Function

    ''' <summary>
    ''' Calls Control's protected OnMouseDown, OnMouseMove or OnMouseUp by reflection with a
    ''' left-button event at (x, y), so the control's own mouse handling runs without real input.
    ''' </summary>
    Private Shared Sub Mouse(ByVal control As Control, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Returns the Enabled flags in argument order, so an assertion reads as a row of buttons.
    ''' </summary>
    Private Shared Function Enabled(ByVal ParamArray buttons As Button()) As Boolean()
        Return buttons.Select(Function(b) b.Enabled).ToArray()
    End Function

    <Fact>
    Public Sub ScanningAppendsPagesInTheChosenModeAndResolution()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   ' Three feeder pages are appended and the last becomes current, so both
                   ' counters read 3. At 150 dpi the point (150, 300) lies below the black top bar
                   ' (about 45 rows deep) and right of the left bar, so it shows the sheet colour.
                   Scan(window, 0, window.optRGB, 1, True)
                   Assert.Equal({"3", "3"}, {window.txtTotalImage.Text, window.txtCurrentImage.Text})
                   Dim first As Bitmap = Page(window.WebTwainThum2, 0)
                   Assert.Equal(New Size(300, 450), first.Size)
                   Assert.Equal(Color.FromArgb(255, 0, 0), first.GetPixel(150, 300))
                   ' The viewer holds only the current page, so it has one image, the blue third
                   ' sheet.
                   Assert.Equal(1, window.Twain2.HowManyImagesInBuffer)
                   Assert.Equal(Color.FromArgb(0, 0, 255), Page(window.Twain2, 0).GetPixel(150, 300))
                   Assert.True(CDbl(window.txtFileSize.Text) > 0)
                   ' The flatbed page is appended after the three feeder pages, giving 4 of 4. In
                   ' gray mode its pixel has equal channels, strictly between black and white.
                   Scan(window, 1, window.optGray, 0, False)
                   Dim gray As Color = Current(window).GetPixel(100, 200)
                   Assert.Equal({"4", "4", "200x300"}, {window.txtTotalImage.Text, window.txtCurrentImage.Text, Current(window).Width & "x" & Current(window).Height})
                   Assert.True(gray.R = gray.G AndAlso gray.G = gray.B AndAlso gray.R > 0 AndAlso gray.R < 255)
                   Scan(window, 1, window.optBW, 0, False)
                   ' In black and white the orange area turns white. The point (100, 10) lies in
                   ' the top bar, which is about 30 rows deep at 100 dpi, so it stays black.
                   Assert.Equal({Color.FromArgb(255, 255, 255), Color.FromArgb(0, 0, 0)}, {Current(window).GetPixel(100, 200), Current(window).GetPixel(100, 10)})
               End Sub)
    End Sub

    <Fact>
    Public Sub DuplexOnASourceWithoutItIsRefused()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   ' The window's starting source has no duplex. The scan is refused with a
                   ' message, the box is unchecked again and no page is added.
                   window.chkDuplex.Checked = True
                   window.Btscan.PerformClick()
                   Ui.Pump(300)
                   Assert.Contains("Current source does not support duplex scan." & vbCrLf, Ui.Messages)
                   Assert.False(window.chkDuplex.Checked)
                   Assert.Equal(0, window.WebTwainThum2.HowManyImagesInBuffer)
               End Sub)
    End Sub

    <Fact>
    Public Sub NavigationButtonsAndThumbnailClickMoveTheCurrentPage()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 0, window.optRGB, 0, True)
                   window.cmdFirst.PerformClick()
                   Assert.Equal("1", window.txtCurrentImage.Text)
                   ' On the first page, First and Previous are disabled and Next and Last are
                   ' enabled. A middle page enables all four, and the last page is the reverse of
                   ' the first.
                   Assert.Equal({False, False, True, True}, Enabled(window.cmdFirst, window.cmdPre, window.cmdNext, window.cmdLast))
                   window.cmdNext.PerformClick()
                   Assert.Equal({True, True, True, True}, Enabled(window.cmdFirst, window.cmdPre, window.cmdNext, window.cmdLast))
                   window.cmdLast.PerformClick()
                   window.cmdPre.PerformClick()
                   Assert.Equal("2", window.txtCurrentImage.Text)
                   ' The thumbnail strip shows the three pages stacked, one cell each. For a
                   ' client height of 600 the cell is 200, so the click lands at y = 500, inside
                   ' the third cell, and selects page 3.
                   Dim cell As Integer = window.WebTwainThum2.ClientSize.Height \ 3
                   Mouse(window.WebTwainThum2, "OnMouseDown", 20, cell * 2 + cell \ 2)
                   Mouse(window.WebTwainThum2, "OnMouseUp", 20, cell * 2 + cell \ 2)
                   Assert.Equal("3", window.txtCurrentImage.Text)
                   Assert.Equal({True, True, False, False}, Enabled(window.cmdFirst, window.cmdPre, window.cmdNext, window.cmdLast))
                   ' Selecting a thumbnail also loads that page into the viewer, which now shows
                   ' the blue third sheet.
                   Assert.Equal(Color.FromArgb(0, 0, 255), Page(window.Twain2, 0).GetPixel(100, 200))
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewModesSwapWithTheirToggles()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 1, window.optRGB, 0, False)
                   ' The buttons come in pairs: actual size with fit, and pointer with hand. The
                   ' window starts in fit and pointer, and each click disables its own button and
                   ' enables its partner.
                   Assert.Equal({True, False, False, True}, Enabled(window.cmdFact, window.cmdFit, window.cmdPointer, window.cmdHand))
                   window.cmdFact.PerformClick()
                   window.cmdHand.PerformClick()
                   ' Actual size turns IfFitWindow off and hand turns MouseShape on. The partner
                   ' buttons set both back.
                   Assert.False(window.Twain2.IfFitWindow)
                   Assert.True(window.Twain2.MouseShape)
                   Assert.Equal({False, True, True, False}, Enabled(window.cmdFact, window.cmdFit, window.cmdPointer, window.cmdHand))
                   window.cmdFit.PerformClick()
                   window.cmdPointer.PerformClick()
                   Assert.True(window.Twain2.IfFitWindow)
                   Assert.False(window.Twain2.MouseShape)
               End Sub)
    End Sub

    <Fact>
    Public Sub EditsChangeThePageInTheBuffer()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 1, window.optRGB, 0, False)
                   ' The 200 x 300 flatbed page has black bars along its top and left. Rotating
                   ' right gives 300 x 200 and moves the top bar to the right edge, so (290, 100)
                   ' is black.
                   window.cmdRotateRight.PerformClick()
                   Assert.Equal(New Size(300, 200), Current(window).Size)
                   Assert.Equal(Color.FromArgb(0, 0, 0), Current(window).GetPixel(290, 100))
                   window.cmdRotateLeft.PerformClick()
                   ' Rotating left restores the page, and flipping then moves the top bar to the
                   ' bottom, so (100, 290) is black.
                   window.cmdFlip.PerformClick()
                   Assert.Equal(Color.FromArgb(0, 0, 0), Current(window).GetPixel(100, 290))
                   ' Mirroring then moves the left bar to the right side: (190, 100) is black and
                   ' (10, 100) is orange.
                   window.cmdMirror.PerformClick()
                   Assert.Equal({Color.FromArgb(0, 0, 0), Color.FromArgb(255, 165, 0)}, {Current(window).GetPixel(190, 100), Current(window).GetPixel(10, 100)})
                   Dim area As Rectangle
                   ' The handler keeps the last selection the viewer reports, built as a rectangle
                   ' from its left, top, right and bottom.
                   AddHandler window.Twain2.OnImageAreaSelected, Sub(i, l, t, r, b) area = Rectangle.FromLTRB(l, t, r, b)
                   ' A drag inside the viewer from (100, 100) to (160, 200) makes the selection.
                   ' Crop then cuts the page to it, so the page size equals the reported area.
                   Mouse(window.Twain2, "OnMouseDown", 100, 100)
                   Mouse(window.Twain2, "OnMouseMove", 160, 200)
                   Mouse(window.Twain2, "OnMouseUp", 160, 200)
                   window.cmdCrop.PerformClick()
                   Assert.False(area.IsEmpty)
                   Assert.Equal(area.Size, Current(window).Size)
                   ' The editor opens modally, so the click below returns only once the editor
                   ' closes. This timer runs inside that modal loop, clicks Rotate Right in the
                   ' editor and closes it.
                   Dim editor As New System.Windows.Forms.Timer With {.Interval = 100}
                   AddHandler editor.Tick, Sub()
                                               Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(o) o.Text = "Image Editor")
                                               editor.Stop()
                                               f.Controls(1).Controls.OfType(Of Button).First(Function(b) b.Text = "Rotate Right").PerformClick()
                                               f.Close()
                                           End Sub
                   editor.Start()
                   window.cmdShowImageEditor.PerformClick()
                   ' Rotating the cropped page swaps its width and height.
                   Assert.Equal(New Size(area.Height, area.Width), Current(window).Size)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImageSizeDialogResizesThePage()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 1, window.optRGB, 0, False)
                   window.cmdChangeImageSize.PerformClick()
                   Dim dialog As ImageSize = Application.OpenForms.OfType(Of ImageSize).Single()
                   ' The scanner window stays hidden while the size dialog is open.
                   Assert.False(window.Visible)
                   ' A width that is not a number keeps the dialog open and leaves the page at 200
                   ' x 300.
                   dialog.txtNewWidth.Text = "abc"
                   dialog.cmdOK.PerformClick()
                   Assert.True(dialog.Visible)
                   Assert.Equal(New Size(200, 300), Current(window).Size)
                   dialog.txtNewWidth.Text = "100"
                   dialog.txtNewHeight.Text = "120"
                   dialog.cmbInterpolation.SelectedIndex = 2
                   dialog.cmdOK.PerformClick()
                   ' Valid values close the dialog, show the scanner window again and resize both
                   ' the buffered page and the viewer's copy.
                   Assert.True(window.Visible)
                   Assert.Equal(New Size(100, 120), Current(window).Size)
                   Assert.Equal(New Size(100, 120), Page(window.Twain2, 0).Size)
               End Sub)
    End Sub

    <Fact>
    Public Sub SwitchDialogSwapsTwoPagesButNotOneWithItself()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 0, window.optRGB, 0, True)
                   window.cmdSwitch.PerformClick()
                   Dim dialog As Switch = Application.OpenForms.OfType(Of Switch).Single()
                   ' The first choice stays at its default, so index 2 swaps pages 1 and 3: red
                   ' and blue trade places.
                   dialog.cmbImage2.SelectedIndex = 2
                   dialog.cmdOK.PerformClick()
                   Assert.Equal({Color.FromArgb(0, 0, 255), Color.FromArgb(255, 0, 0)}, {Page(window.WebTwainThum2, 0).GetPixel(100, 200), Page(window.WebTwainThum2, 2).GetPixel(100, 200)})
                   Assert.True(window.Visible)
                   ' The same dialog object is used again, so the button must show that instance a
                   ' second time. Index 0 names one page twice, which gives "Invalid Operation"
                   ' and leaves the pages as they were.
                   window.cmdSwitch.PerformClick()
                   dialog.cmbImage2.SelectedIndex = 0
                   dialog.cmdOK.PerformClick()
                   Assert.Contains("Invalid Operation", Ui.Messages)
                   Assert.Equal(Color.FromArgb(0, 0, 255), Page(window.WebTwainThum2, 0).GetPixel(100, 200))
               End Sub)
    End Sub

    <Fact>
    Public Sub RemoveCurrentThenAllPages()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 0, window.optRGB, 0, True)
                   ' Removing the current page, the third, leaves 2 of 2. Removing all pages
                   ' leaves none and disables Attach.
                   window.cmdRemoveCurrentImage.PerformClick()
                   Assert.Equal({"2", "2"}, {window.txtTotalImage.Text, window.txtCurrentImage.Text})
                   window.cmdRemoveAllImages.PerformClick()
                   Assert.Equal("0", window.txtTotalImage.Text)
                   Assert.False(window.cbAttach.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub FormatChoicesFollowTheirRulesAndShowTheSize()
        Ui.Run(Sub()
                   Dim window As ScannerControl = Ui.OpenWindow()
                   Scan(window, 1, window.optRGB, 0, False)
                   window.optBMP.Checked = True
                   ' As a 24-bit BMP the 200 x 300 page is 200 × 300 × 3 = 180000 bytes plus a
                   ' 54-byte header, 180054 bytes in all, and 180054 / 1024 = 175.83 KB. PNG comes
                   ' out smaller.
                   Assert.Equal("175.83", window.txtFileSize.Text)
                   window.optPNG.Checked = True
                   Assert.True(CDbl(window.txtFileSize.Text) < 175.83)
                   window.optJPEG.Checked = True
                   ' Choosing black and white clears and disables JPEG.
                   window.optBW.Checked = True
                   Assert.False(window.optJPEG.Checked Or window.optJPEG.Enabled)
                   window.optRGB.Checked = True
                   window.optTIFF.Checked = True
                   ' TIFF enables only its own multi-page box. Switching to PDF clears and
                   ' disables the TIFF box and enables the PDF one.
                   window.chkMultiPageTIFF.Checked = True
                   Assert.Equal({True, False}, {window.chkMultiPageTIFF.Enabled, window.chkMultiPagePDF.Enabled})
                   window.optPDF.Checked = True
                   Assert.Equal({False, False, True}, {window.chkMultiPageTIFF.Checked, window.chkMultiPageTIFF.Enabled, window.chkMultiPagePDF.Enabled})
                   window.optPNG.Checked = True
                   ' Checking multi-page PDF while PNG is chosen selects PDF.
                   window.chkMultiPagePDF.Checked = True
                   Assert.True(window.optPDF.Checked)
                   ' Choosing JPEG clears and disables both multi-page boxes.
                   window.optJPEG.Checked = True
                   Assert.Equal({False, False, False, False}, {window.chkMultiPagePDF.Checked, window.chkMultiPagePDF.Enabled, window.chkMultiPageTIFF.Checked, window.chkMultiPageTIFF.Enabled})
               End Sub)
    End Sub

    ''' <summary>Attach: files in Pictures, named from the box, one per page or one for multi-page TIFF/PDF, attached.</summary>
    <Theory>
    <InlineData("", "optPNG", False, False, "scan.png")>
    <InlineData("a name longer than thirty chars", "optJPEG", True, False, "scan1.jpg scan2.jpg scan3.jpg")>
    <InlineData("invoice", "optBMP", True, False, "invoice1.bmp invoice2.bmp invoice3.bmp")>
    <InlineData("invoice", "optTIFF", True, True, "invoice1.tif")>
    <InlineData("invoice", "optPDF", True, True, "invoice1.pdf")>
    Public Sub AttachWritesTheFilesAndAttachesThem(ByVal name As String, ByVal format As String, ByVal threePages As Boolean, ByVal multiPage As Boolean, ByVal files As String)
        ' An empty name, or one longer than thirty characters, falls back to "scan". Several files
        ' are numbered from 1, one multi-page file is still named with 1, and a lone page gets no
        ' number.
        Ui.Run(Sub()
                   Dim mail As NewMailWindow = AddinTests.StartOutlook()
                   AddinTests.RibbonButton(mail, 1).PerformClick()
                   Ui.PumpUntil(Function() Application.OpenForms.OfType(Of ScannerControl).Any())
                   Dim window As ScannerControl = Application.OpenForms.OfType(Of ScannerControl).Single()
                   ' Three pages come from the feeder and one page comes from the flatbed, all at
                   ' 200 x 300.
                   Scan(window, If(threePages, 0, 1), window.optRGB, 0, threePages)
                   ' CallByName fetches the radio-button property whose name is given in format.
                   DirectCast(CallByName(window, format, CallType.Get), RadioButton).Checked = True
                   ' Multi-page is checked only on the box that matches the chosen format; the
                   ' other box stays off.
                   window.chkMultiPageTIFF.Checked = multiPage And format = "optTIFF"
                   window.chkMultiPagePDF.Checked = multiPage And format = "optPDF"
                   window.Txtname.Text = name
                   window.cbAttach.PerformClick()
                   Assert.Equal(files, String.Join(" ", mail.Mail.Attachments.Select(Function(a) a.FileName)))
                   Assert.False(window.Visible)
                   For Each attached As Outlook.Attachment In mail.Mail.Attachments
                       ' Each attachment carries the same bytes as its file in Pictures.
                       Assert.Equal(File.ReadAllBytes(Path.Combine(Ui.Pictures, attached.FileName)), attached.Data)
                       Dim pages As Integer
                       If attached.FileName.EndsWith(".pdf") Then
                           ' PDF pages are counted as "/Type /Page" objects; \b keeps "/Pages"
                           ' from being counted.
                           pages = Regex.Matches(Text.Encoding.ASCII.GetString(attached.Data), "/Type\s*/Page\b").Count
                       Else
                           Using image As Image = Image.FromStream(New MemoryStream(attached.Data))
                               ' Images count frames along the page dimension: three for
                               ' multi-page TIFF, one for each single file.
                               pages = image.GetFrameCount(Imaging.FrameDimension.Page)
                               Assert.Equal(New Size(200, 300), image.Size)
                           End Using
                       End If
                       Assert.Equal(If(multiPage, 3, 1), pages)
                   Next
               End Sub)
    End Sub

End Class
