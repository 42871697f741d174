' Lets the user page through scanned images, edit them, pick an output format and attach the
' results to the mail item open in Outlook. WebTwainThum2 holds the scanned images. After each
' scan transfer, navigation step or edit, UpdateImageInfo copies the current image into the
' single-image viewer Twain2 and recomputes which buttons are enabled. The format option handlers
' set sImageType and decide which multi-page checkbox can be used, and attach later reads those
' same options to name and save files. A selection in Twain2 stores a rectangle in iLeft, iTop,
' iRight and iBottom, which cmdCrop_Click uses and then clears.
Imports Dynamsoft.DotNet.TWAIN
Imports System.IO

Partial Public Class ScannerControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Central refresh that every navigation, edit, removal and transfer handler calls afterwards.
    ''' It mirrors the current thumbnail-buffer image into Twain2, writes the position and count
    ''' boxes, and re-derives each button's Enabled state from the buffer count, the current index
    ''' and Twain2's fit and mouse settings.
    ''' </summary>
    Private Sub UpdateImageInfo()
        Try
            cw("ImageInfo start ", "")

            ' The clipboard is emptied before the copy and again after loading, so anything the
            ' user had copied is discarded and no image data is left on the clipboard afterwards.
            My.Computer.Clipboard.Clear()
            WebTwainThum2.CopyToClipboard(WebTwainThum2.CurrentImageIndexInBuffer)
            ' Twain2 is cleared first so that the viewer holds only the one image loaded from the
            ' clipboard.
            Twain2.RemoveAllImages()
            Twain2.LoadDibFromClipboard()
            My.Computer.Clipboard.Clear()

            ' The buffer index is zero-based and is shown one-based: with three images and index 0
            ' selected, the boxes read 1 and 3.
            txtCurrentImage.Text = CStr(WebTwainThum2.CurrentImageIndexInBuffer + 1)
            txtTotalImage.Text = CStr(WebTwainThum2.HowManyImagesInBuffer)

            Btscan.Enabled = True
            ' Scanning is turned off when the buffer holds exactly 99 images and turned back on
            ' for any other count.
            If WebTwainThum2.HowManyImagesInBuffer = 99 Then
                Btscan.Enabled = False
            End If

            ' With an empty buffer every navigation, view, edit and attach control is disabled;
            ' only Btscan can still be used.
            If WebTwainThum2.HowManyImagesInBuffer = 0 Then
                cmdFirst.Enabled = False
                cmdPre.Enabled = False
                cmdNext.Enabled = False
                cmdLast.Enabled = False
                cmdFit.Enabled = False
                cmdFact.Enabled = False
                cmdPointer.Enabled = False
                cmdHand.Enabled = False
                cmdShowImageEditor.Enabled = False
                cmdRotateRight.Enabled = False
                cmdRotateLeft.Enabled = False
                cmdFlip.Enabled = False
                cmdMirror.Enabled = False
                cmdCrop.Enabled = False
                cmdChangeImageSize.Enabled = False
                cmdSwitch.Enabled = False
                cmdRemoveCurrentImage.Enabled = False
                cmdRemoveAllImages.Enabled = False
                cbAttach.Enabled = False
            Else
                ' cmdFact and cmdFit are kept opposite. While Twain2 fits the window, cmdFact is
                ' enabled and cmdFit is disabled, matching the toggling in cmdFit_Click and
                ' cmdFact_Click.
                cmdFact.Enabled = Twain2.IfFitWindow
                ' cmdPointer is enabled while MouseShape is True, which is the state cmdHand_Click
                ' sets.
                cmdPointer.Enabled = Twain2.MouseShape
                cmdShowImageEditor.Enabled = True
                cmdRotateRight.Enabled = True
                cmdRotateLeft.Enabled = True
                cmdFlip.Enabled = True
                cmdMirror.Enabled = True
                cmdCrop.Enabled = True
                cmdChangeImageSize.Enabled = True
                cmdRemoveCurrentImage.Enabled = True
                cmdRemoveAllImages.Enabled = True

                If cmdFact.Enabled = True Then
                    cmdFit.Enabled = False
                Else
                    cmdFit.Enabled = True
                End If

                ' cmdHand is only switched on here. When cmdPointer is enabled, cmdHand keeps
                ' whatever state cmdPointer_Click or cmdHand_Click last gave it.
                If cmdPointer.Enabled = False Then
                    cmdHand.Enabled = True
                End If

                ' The switch form needs at least two images, so a single image disables it.
                If WebTwainThum2.HowManyImagesInBuffer >= 2 Then
                    cmdSwitch.Enabled = True
                Else
                    cmdSwitch.Enabled = False
                End If

                ' The two boundary checks keep navigation in range. With three images at index 0,
                ' First and Pre are off and Next and Last are on. At index 2 it is the reverse,
                ' and at index 1 all four are on.
                If WebTwainThum2.CurrentImageIndexInBuffer >= 1 Then
                    cmdFirst.Enabled = True
                    cmdPre.Enabled = True
                Else
                    cmdFirst.Enabled = False
                    cmdPre.Enabled = False
                End If

                If WebTwainThum2.CurrentImageIndexInBuffer < WebTwainThum2.HowManyImagesInBuffer - 1 Then
                    cmdNext.Enabled = True
                    cmdLast.Enabled = True
                Else
                    cmdNext.Enabled = False
                    cmdLast.Enabled = False
                End If
                txtFileSize.Text = GetImageSize()
                cbAttach.Enabled = True
            End If
            cw("ImageInfo end ", "")
        Catch
            ' Errors are reported by number and description in a message box and are not rethrown,
            ' so a failed refresh leaves the controls in whatever state they had reached.
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Resets iDocumentCounter and empties the viewer before BeginScan starts a new acquisition.
    ''' </summary>
    Private Sub Btscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btscan.Click
        iDocumentCounter = 0

        Twain2.RemoveAllImages()
        BeginScan()
    End Sub

    ''' <summary>
    ''' Black-and-white output rules out JPEG, so that option is unchecked and locked until
    ''' black-and-white is cleared. sender is read late-bound as Object, which relies on Option
    ''' Strict being off.
    ''' </summary>
    Private Sub optBW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBW.CheckedChanged
        If sender.checked Then
            optJPEG.Enabled = False
            optJPEG.Checked = False
        Else
            optJPEG.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' JPEG is saved one image per file, so both multi-page checkboxes are cleared and locked.
    ''' sImageType follows the mapping 0 BMP, 1 JPEG, 2 TIFF, 3 PNG, 4 PDF, set across these
    ''' handlers, and the size box is recomputed for the new type.
    ''' </summary>
    Private Sub optJPEG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optJPEG.CheckedChanged
        If sender.checked Then
            chkMultiPagePDF.Enabled = False
            chkMultiPagePDF.CheckState = CheckState.Unchecked
            chkMultiPageTIFF.Enabled = False
            chkMultiPageTIFF.CheckState = CheckState.Unchecked
            sImageType = 1
            txtFileSize.Text = GetImageSize()
        Else
            chkMultiPagePDF.Enabled = True
            chkMultiPageTIFF.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same as JPEG but with sImageType 3. When PNG is cleared, only the PDF multi-page box is
    ''' re-enabled.
    ''' </summary>
    Private Sub optPNG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPNG.CheckedChanged
        If sender.checked Then
            chkMultiPagePDF.Enabled = False
            chkMultiPagePDF.CheckState = CheckState.Unchecked
            chkMultiPageTIFF.Enabled = False
            chkMultiPageTIFF.CheckState = CheckState.Unchecked
            sImageType = 3
            txtFileSize.Text = GetImageSize()
        Else
            chkMultiPagePDF.Enabled = True
            chkMultiPageTIFF.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' PDF is the only format that keeps chkMultiPagePDF available. The TIFF multi-page box is
    ''' cleared so that attach cannot see both multi-page options set.
    ''' </summary>
    Private Sub optPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDF.CheckedChanged
        If sender.checked Then
            chkMultiPagePDF.Enabled = True
            chkMultiPageTIFF.Enabled = False
            chkMultiPageTIFF.CheckState = CheckState.Unchecked
            sImageType = 4
            txtFileSize.Text = GetImageSize()
        Else
            chkMultiPagePDF.Enabled = False
            chkMultiPageTIFF.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' TIFF keeps only chkMultiPageTIFF available and clears the PDF one.
    ''' </summary>
    Private Sub optTIFF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTIFF.CheckedChanged
        If sender.checked Then
            chkMultiPagePDF.Enabled = False
            chkMultiPagePDF.CheckState = CheckState.Unchecked
            chkMultiPageTIFF.Enabled = True
            sImageType = 2
            txtFileSize.Text = GetImageSize()
        Else
            chkMultiPagePDF.Enabled = False
            chkMultiPageTIFF.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other format handlers, this one has no branch for being cleared, so the checkbox
    ''' states are left to whichever option becomes checked next.
    ''' </summary>
    Private Sub optBMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBMP.CheckedChanged
        If sender.Checked Then
            chkMultiPagePDF.Enabled = False
            chkMultiPagePDF.CheckState = CheckState.Unchecked
            chkMultiPageTIFF.Enabled = False
            chkMultiPageTIFF.CheckState = CheckState.Unchecked
            sImageType = 0
            txtFileSize.Text = GetImageSize()

        End If
    End Sub

    ''' <summary>
    ''' Each navigation handler moves the index and then refreshes. The enable rules in
    ''' UpdateImageInfo are what stop Pre going below 0 and Next going past the last image.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        WebTwainThum2.CurrentImageIndexInBuffer = 0
        UpdateImageInfo()
    End Sub


    Private Sub cmdPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPre.Click
        WebTwainThum2.CurrentImageIndexInBuffer = WebTwainThum2.CurrentImageIndexInBuffer - 1
        UpdateImageInfo()
    End Sub


    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        WebTwainThum2.CurrentImageIndexInBuffer = WebTwainThum2.CurrentImageIndexInBuffer + 1
        UpdateImageInfo()
    End Sub


    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        WebTwainThum2.CurrentImageIndexInBuffer = WebTwainThum2.HowManyImagesInBuffer - 1
        UpdateImageInfo()
    End Sub

    ''' <summary>
    ''' Fit and actual size are mutually exclusive, so each handler disables itself and enables the
    ''' other.
    ''' </summary>
    Private Sub cmdFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFit.Click
        Twain2.IfFitWindow = True
        cmdFit.Enabled = False
        cmdFact.Enabled = True
    End Sub

    Private Sub cmdFact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFact.Click
        Twain2.IfFitWindow = False
        cmdFact.Enabled = False
        cmdFit.Enabled = True
    End Sub

    ''' <summary>
    ''' Pointer and hand modes swap the same way through Twain2.MouseShape, with False for pointer
    ''' and True for hand.
    ''' </summary>
    Private Sub cmdPointer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPointer.Click
        Twain2.MouseShape = False
        cmdPointer.Enabled = False
        cmdHand.Enabled = True
    End Sub

    Private Sub cmdHand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHand.Click
        Twain2.MouseShape = True
        cmdHand.Enabled = False
        cmdPointer.Enabled = True
    End Sub

    ''' <summary>
    ''' Editor options are set on this form's WebTwainThum2, but the editor is opened through the
    ''' ScannerControl instance held by formdef.
    ''' </summary>
    Private Sub cmdShowImageEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowImageEditor.Click
        Try
            WebTwainThum2.ImageEditorWindowTitle = "Image Editor" 'Image Editor Form Caption
            WebTwainThum2.ImageEditorIfReadonly = False 'Image in Image Editor is Editable
            WebTwainThum2.ImageEditorIfEnableEnumerator = True
            formdef.ScannerControl.WebTwainThum2.ShowImageEditor()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Resets the ImageSize form's inputs to zero with the first interpolation choice, then hides
    ''' this form while that one is shown.
    ''' </summary>
    Private Sub cmdChangeImageSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeImageSize.Click
        Try
            ImageSize.txtNewWidth.Text = "0"
            ImageSize.txtNewHeight.Text = "0"
            ImageSize.cmbInterpolation.SelectedIndex = 0
            ImageSize.cmbInterpolation.Enabled = True
            ImageSize.iOption = 0
            Me.Hide()
            ImageSize.Show()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The rectangle comes from Twain2_OnImageAreaSelected. Because Twain2 shows a copy of the
    ''' current buffer image, its coordinates apply to that image. All four values at zero means no
    ''' selection, so nothing is cropped.
    ''' </summary>
    Private Sub cmdCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrop.Click
        Try
            If iLeft = 0 And iTop = 0 And iRight = 0 And iBottom = 0 Then Exit Sub
            WebTwainThum2.Crop(WebTwainThum2.CurrentImageIndexInBuffer, iLeft, iTop, iRight, iBottom)
            ' The stored rectangle is cleared after use, so each crop needs a fresh selection.
            iLeft = 0
            iTop = 0
            iRight = 0
            iBottom = 0
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each edit acts on the current buffer image, and the refresh then reloads the changed image
    ''' into Twain2.
    ''' </summary>
    Private Sub cmdFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlip.Click
        Try
            WebTwainThum2.Flip(WebTwainThum2.CurrentImageIndexInBuffer)
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    Private Sub cmdMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMirror.Click
        Try
            WebTwainThum2.Mirror(WebTwainThum2.CurrentImageIndexInBuffer)
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    Private Sub cmdRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRotateLeft.Click
        Try
            WebTwainThum2.RotateLeft(WebTwainThum2.CurrentImageIndexInBuffer)
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    Private Sub cmdRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRotateRight.Click
        Try
            WebTwainThum2.RotateRight(WebTwainThum2.CurrentImageIndexInBuffer)
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This form is hidden while the Switch form is open. cmdSwitch is only enabled with two or
    ''' more images.
    ''' </summary>
    Private Sub cmdSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwitch.Click
        Try
            Me.Hide()
            Me.Switch.Show()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' After removal, the refresh reads whatever current index the control now reports and rebuilds
    ''' the counts and buttons from it.
    ''' </summary>
    Private Sub cmdRemoveCurrentImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveCurrentImage.Click
        Try
            WebTwainThum2.RemoveImage(WebTwainThum2.CurrentImageIndexInBuffer)
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    Private Sub cmdRemoveAllImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAllImages.Click
        Try
            WebTwainThum2.RemoveAllImages()
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per transferred image, so the viewer and counters follow the scan as pages arrive.
    ''' </summary>
    Public Sub WebTwainThum2_OnPostTransfer() Handles WebTwainThum2.OnPostTransfer
        UpdateImageInfo()
    End Sub

    ''' <summary>
    ''' When every transfer is finished, BoolScanReady is set, and Done(True) is raised only in the
    ''' no-interface mode.
    ''' </summary>
    Private Sub WebTwainThum2_OnPostAllTransfers() Handles WebTwainThum2.OnPostAllTransfers
        Try
            formdef.BoolScanReady = True
            If formdef.BoolNoInterface = True Then
                RaiseEvent Done(True)
            End If
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
        ' The source and source manager are closed outside the Try block, so they are closed even
        ' when the block above reports an error.
        WebTwainThum2.CloseSource()
        WebTwainThum2.CloseSourceManager()
    End Sub

    ''' <summary>
    ''' Clicking a thumbnail makes that image current and refreshes the viewer and buttons.
    ''' </summary>
    Private Sub WebTwainThum2_OnMouseClick(ByVal sImageIndex As Short) Handles WebTwainThum2.OnMouseClick
        Try
            WebTwainThum2.CurrentImageIndexInBuffer = sImageIndex
            UpdateImageInfo()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the selected rectangle for cmdCrop_Click. The image index argument is not used.
    ''' </summary>
    Private Sub Twain2_OnImageAreaSelected(ByVal sImageIndex As Short, ByVal areaLeft As Integer, ByVal areaTop As Integer, ByVal areaRight As Integer, ByVal areaBottom As Integer) Handles Twain2.OnImageAreaSelected
        iLeft = areaLeft
        iTop = areaTop
        iRight = areaRight
        iBottom = areaBottom
    End Sub

    ''' <summary>
    ''' Deselecting resets the rectangle to all zeros, the value cmdCrop_Click treats as no
    ''' selection.
    ''' </summary>
    Private Sub Twain2_OnImageAreaDeselected(ByVal sImageIndex As Short) Handles Twain2.OnImageAreaDeselected
        iLeft = 0
        iTop = 0
        iRight = 0
        iBottom = 0
    End Sub
    ''' <summary>
    ''' Saves the buffer images into the user's Pictures folder in the chosen format and attaches
    ''' each file to the active inspector's current mail item. It then empties both image buffers
    ''' and either closes the form or, in no-interface mode, sets DialogResult to Cancel and starts
    ''' Timer1. With an empty buffer the method only logs.
    ''' </summary>
    Public Sub attach()
        Dim picturesPath As String
        Dim bFileName As String
        Dim iPage As Short
        Dim oAttachment As Outlook.Attachment
        Dim newInspect As Outlook.Inspector
        Dim oAttachs As Outlook.Attachments

        Try
            cw("begin attach", "")
            If WebTwainThum2.HowManyImagesInBuffer <= 0 Then
            Else
                Dim ImageCount As Short
                ImageCount = WebTwainThum2.HowManyImagesInBuffer()
                picturesPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)

                ' A single image takes one path, and two or more take the per-page loop below.
                If ImageCount < 2 Then
                    cw("1 page start ", "")
                    'save
                    If Len(Txtname.Text) = 0 Then
                        Txtname.Text = "scan"
                    End If
                    ' Together with the check above, this replaces a blank name, or one longer
                    ' than 30 characters, with scan. For example, a 31-character name saved as PNG
                    ' becomes scan.png.
                    If Len(Txtname.Text) > 30 Then
                        Txtname.Text = "scan"
                    End If
                    ' The extension follows the checked option. Any state in which none of BMP,
                    ' JPEG, PNG or TIFF is checked falls through to .pdf, and the save below uses
                    ' the same fall-through.
                    If optBMP.Checked Then
                        bFileName = Txtname.Text + ".bmp"
                    Else
                        If optJPEG.Checked Then
                            bFileName = Txtname.Text + ".jpg"
                        Else
                            If optPNG.Checked Then
                                bFileName = Txtname.Text + ".png"
                            Else
                                If optTIFF.Checked Then
                                    bFileName = Txtname.Text + ".tif"
                                Else
                                    bFileName = Txtname.Text + ".pdf"

                                End If
                            End If
                        End If
                    End If
                    ' The file goes to the user's Pictures folder, for example Pictures\scan.jpg.
                    ' An existing file of that name is deleted first so that the save writes a
                    ' fresh file.
                    bFileName = picturesPath + "\" + bFileName
                    If IO.File.Exists(bFileName) Then
                        Kill(bFileName)
                    End If

                    ' With one image, the current index is that image.
                    If optBMP.Checked Then
                        WebTwainThum2.SaveAsBMP(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                    Else
                        If optJPEG.Checked Then
                            WebTwainThum2.SaveAsJPEG(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                        Else
                            If optPNG.Checked Then
                                WebTwainThum2.SaveAsPNG(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                            Else
                                If optTIFF.Checked Then
                                    WebTwainThum2.SaveAsTIFF(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                                Else
                                    WebTwainThum2.SaveAsPDF(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                                End If
                            End If
                        End If
                    End If

                    ' The active inspector's current item is taken as the mail to attach to. The
                    ' file is added by value, and the mail is saved so the attachment is stored
                    ' with it.
                    newInspect = formdef.OL.ActiveInspector()
                    Dim oMail As Outlook.MailItem
                    oMail = newInspect.CurrentItem
                    oAttachs = oMail.Attachments
                    oAttachment = oAttachs.Add(bFileName, Outlook.OlAttachmentType.olByValue)
                    oMail.Save()
                    ' Releases the COM references at once rather than waiting for garbage
                    ' collection; objects that aren't COM wrappers have nothing to release.
                    If System.Runtime.InteropServices.Marshal.IsComObject(oAttachment) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oAttachment)
                    If System.Runtime.InteropServices.Marshal.IsComObject(oAttachs) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oAttachs)
                    If System.Runtime.InteropServices.Marshal.IsComObject(oMail) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oMail)
                    If System.Runtime.InteropServices.Marshal.IsComObject(newInspect) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(newInspect)
                    cw("1 page end ", "")
                Else
                    'ImageCount>=2
                    cw("1+ page start ", "")
                    ' The mail and its attachments collection are fetched once, and every page in
                    ' the loop is added to them.
                    newInspect = formdef.OL.ActiveInspector()
                    Dim oMail As Outlook.MailItem

                    oMail = newInspect.CurrentItem
                    oAttachs = oMail.Attachments

                    If Len(Txtname.Text) = 0 Then
                        Txtname.Text = "scan"
                    End If
                    If Len(Txtname.Text) > 30 Then
                        Txtname.Text = "scan"
                    End If
                    ' Each pass makes page iPage current so the single-image save methods use it.
                    ' Page numbers are appended one-based: three PNG pages named scan become
                    ' scan1.png, scan2.png and scan3.png.
                    For iPage = 0 To ImageCount - 1
                        WebTwainThum2.CurrentImageIndexInBuffer = iPage
                        If optBMP.Checked Then
                            bFileName = Txtname.Text + CStr(iPage + 1) + ".bmp"
                        Else
                            If optJPEG.Checked Then
                                bFileName = Txtname.Text + CStr(iPage + 1) + ".jpg"
                            Else
                                If optPNG.Checked Then
                                    bFileName = Txtname.Text + CStr(iPage + 1) + ".png"
                                Else
                                    If optTIFF.Checked Then
                                        bFileName = Txtname.Text + CStr(iPage + 1) + ".tif"
                                    Else
                                        bFileName = Txtname.Text + CStr(iPage + 1) + ".pdf"
                                    End If
                                End If
                            End If
                        End If
                        bFileName = picturesPath + "\" + bFileName
                        If IO.File.Exists(bFileName) Then
                            Kill(bFileName)
                        End If

                        If optBMP.Checked Then
                            WebTwainThum2.SaveAsBMP(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                        Else
                            If optJPEG.Checked Then
                                WebTwainThum2.SaveAsJPEG(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                            Else
                                If optPNG.Checked Then
                                    WebTwainThum2.SaveAsPNG(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                                Else
                                    If optTIFF.Checked Then
                                        ' With multi-page TIFF checked, the first pass writes
                                        ' every buffer image into one file carrying the page-1
                                        ' suffix, for example scan1.tif.
                                        If chkMultiPageTIFF.CheckState = CheckState.Checked Then
                                            WebTwainThum2.SaveAllAsMultiPageTIFF(bFileName)
                                        Else
                                            WebTwainThum2.SaveAsTIFF(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                                        End If
                                    Else
                                        ' The multi-page PDF case works the same way, writing all
                                        ' images to scan1.pdf on the first pass.
                                        If chkMultiPagePDF.CheckState = CheckState.Checked Then
                                            WebTwainThum2.SaveAllAsPDF(bFileName)
                                        Else
                                            WebTwainThum2.SaveAsPDF(bFileName, WebTwainThum2.CurrentImageIndexInBuffer)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Each saved file is attached and the mail is saved again after every
                        ' page, so the mail is saved once per attachment.
                        oAttachment = oAttachs.Add(bFileName, Outlook.OlAttachmentType.olByValue)
                        oMail.Save()
                        ' oAttachment is reassigned on each pass, so it is released inside the
                        ' loop; the other references are released once after it.
                        If System.Runtime.InteropServices.Marshal.IsComObject(oAttachment) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oAttachment)
                        ' Leaves the loop after the first attachment when a multi-page file was
                        ' written (PDF being whatever format is not BMP, JPEG, PNG or TIFF, as in
                        ' the save above), so the combined file is attached once and no single-page
                        ' files follow.
                        If (chkMultiPageTIFF.CheckState = CheckState.Checked) And optTIFF.Checked _
                            Or (chkMultiPagePDF.CheckState = CheckState.Checked) And Not (optBMP.Checked Or optJPEG.Checked Or optPNG.Checked Or optTIFF.Checked) _
                        Then
                            Exit For
                        End If

                    Next


                    ' These references were held for the whole loop and are released once it
                    ' finishes.
                    If System.Runtime.InteropServices.Marshal.IsComObject(oAttachs) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oAttachs)
                    If System.Runtime.InteropServices.Marshal.IsComObject(oMail) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oMail)
                    If System.Runtime.InteropServices.Marshal.IsComObject(newInspect) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(newInspect)
                    cw("1+ page end", "")
                End If
                ' Both buffers are emptied after attaching, so the scanned images are no longer
                ' held by either control.
                WebTwainThum2.RemoveAllImages()
                Twain2.RemoveAllImages()
                ' With the interface shown, the form closes. In no-interface mode, the form sets
                ' DialogResult to Cancel and enables Timer1.
                If formdef.BoolNoInterface = False Then
                    Me.Close()
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Timer1.Enabled = True
                End If
            End If
            cw("end attach", "")
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The attach button runs the whole save-and-attach sequence. The button is enabled only when
    ''' the buffer is not empty.
    ''' </summary>
    Private Sub cbAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAttach.Click
        attach()
    End Sub


End Class
