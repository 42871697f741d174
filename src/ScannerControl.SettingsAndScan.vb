' Saves the scanner form's choices to ScanAttach.ini under the local application data folder,
' restores them on load, starts a TWAIN acquisition from them and reports image size.
' Load_Settings deletes and restarts the LOG.TXT trace and checks EULA acceptance through
' boolEULAOK, which BeginScan requires before scanning. It then fills the source, colour,
' resolution, size, feeder, duplex, format, file name, skin, language and window size controls
' from the ini, with defaults for missing or bad keys. BeginScan reads those same controls to
' configure WebTwainThum2, and it stops if the source cannot honour the chosen resolution or
' duplex setting. The FormClosing handler writes the controls back under the same section and key
' names, so renaming a key in one place means renaming it in the other.
Imports AddinExpress.MSO
Imports Dynamsoft.DotNet.TWAIN
Imports System.Globalization
Imports System.Resources
Imports Dynamsoft.DotNet.TWAIN.Enums

Partial Public Class ScannerControl
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes every persisted control back to the ini on close. Any exception in the writes jumps
    ''' to the outer Catch, which also skips the skin shutdown at the end.
    ''' </summary>
    Private Sub ScannerControl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Dim myAppDataFolder As String
            myAppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)

            'create the files needed if they don't already exist

            If Len(Dir(myAppDataFolder & "\ScanAttach", FileAttribute.Directory)) < 1 Then

                ' If the folder cannot be created, the user is told but the writes below still
                ' run, and they are then left to fail or succeed on their own.
                Try
                    MkDir(myAppDataFolder & "\ScanAttach")
                Catch
                    MsgBox("unable to create the scanattach subfolder in local application data in order to create the config.ini file")
                End Try

            End If

            ' The source is stored as a list index, not a name, so it stays right only while the
            ' TWAIN source list keeps the same order between sessions.
            INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Source", "Val", cmbSource.SelectedIndex.ToString)

            ' The three bit-depth checks are independent. If none of the options is checked, the
            ' BitDepth key keeps whatever it held before.
            If optBW.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val", "BW")
            End If

            If optGray.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val", "Gray")
            End If

            If optRGB.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val", "RGB")
            End If

            ' If reading or writing the index throws, index 1 is stored instead, so the next load
            ' still gets a numeric value.
            Try
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Resolution", "Val", cmbResolution.SelectedIndex.ToString)
            Catch
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Resolution", "Val", "1")
            End Try

            Try
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Val", Cmbsize.SelectedIndex.ToString)
            Catch
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Val", "1")
            End Try

            If chkIfShowUI.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "ShowUI", "Val", "True")
            Else
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "ShowUI", "Val", "False")
            End If

            If chkIfUseADF.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "UseADF", "Val", "True")
            Else
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "UseADF", "Val", "False")
            End If

            If chkDuplex.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Duplex", "Val", "True")
            Else
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Duplex", "Val", "False")
            End If

            ' Only the chosen format's multi-page flag is rewritten. For example, saving with TIFF
            ' selected leaves MultiPDF at its previous saved value.
            If optBMP.Checked = True Then
                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val", "BMP")
            Else
                If optJPEG.Checked = True Then
                    INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val", "JPEG")
                Else
                    If optPNG.Checked = True Then
                        INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val", "PNG")
                    Else
                        If optTIFF.Checked = True Then
                            INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val", "TIFF")
                            If chkMultiPageTIFF.Checked = True Then
                                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiTiff", "True")
                            Else
                                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiTiff", "False")
                            End If
                        Else
                            If optPDF.Checked = True Then
                                INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val", "PDF")
                                If chkMultiPagePDF.Checked = True Then
                                    INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiPDF", "True")
                                Else
                                    INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiPDF", "False")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Load_Settings restores these dimensions and enforces a minimum of 892 by 684.
            INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Width", Me.Width.ToString)
            INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Height", Me.Height.ToString)
            INIWrapper.WriteINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FileName", "Val", Txtname.Text.ToString)

            ' The skin component is shut down only after all settings are written, so the form
            ' keeps its look while closing.
            OsSkin1.Shutdown()
            OsSkin1.Dispose()

        Catch
            MsgBox(Err.Number.ToString & " " & Err.Description.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Appends one timestamped line, txt followed by var, to LOG.TXT in the ScanAttach folder.
    ''' Load_Settings deletes that file first, so the log covers only the current session.
    ''' </summary>
    Public Sub cw(ByVal txt As String, Optional ByVal [var] As String = "")
        Dim fs As System.IO.FileStream
        Dim myAppDataFolder As String
        myAppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)

        'create the files needed if they don't already exist

        If Len(Dir(myAppDataFolder & "\ScanAttach", FileAttribute.Normal)) < 1 Then

            ' A failure to create the folder is ignored here, and the FileStream below then throws
            ' to the caller.
            Try
                MkDir(myAppDataFolder & "\ScanAttach")
            Catch
            End Try

        End If

        ' OpenOrCreate does not truncate the file, and the seek to the end makes each call append
        ' rather than overwrite earlier lines.
        fs = New System.IO.FileStream(myAppDataFolder & "\ScanAttach\LOG.TXT", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        Dim sw As New System.IO.StreamWriter(fs)
        sw.BaseStream.Seek(0, IO.SeekOrigin.End)
        sw.WriteLine(Now() & " " & txt & " " & [var].ToString)
        ' Closing the writer also closes the underlying FileStream, so the file is not held open
        ' between calls.
        sw.Close()

    End Sub

    ''' <summary>
    ''' Loads every control from the ini. Each key is read on its own, with a fallback where a value
    ''' may be missing or unparsable, so one bad key does not stop the rest.
    ''' </summary>
    Private Sub Load_Settings()

        Dim myAppDataFolder As String
        myAppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        Dim boolIfPDF As Boolean
        boolIfPDF = False

        'get the log ready for action
        Try
            ' Deleting the old log makes cw start a fresh trace. A missing file throws and is
            ' ignored.
            Kill(myAppDataFolder & "\ScanAttach\LOG.TXT")
        Catch ex As Exception

        End Try

        'record the fact that we are about to start loading the settings
        cw("loading settings", "")

        ' These defaults apply when the ini lacks the BitDepth or UseADF keys, or when an
        ' exception skips the reads below.
        Try
            'preselect the format and the buffer/adf settings

            optGray.Checked = True
            chkIfUseADF.Checked = True

            'create the files needed if they don't already exist

            If Len(Dir(myAppDataFolder & "\ScanAttach\ScanAttach.ini", FileAttribute.Normal)) < 1 Then
                ' With no ini yet, Dialog1 is shown and the ini is read again afterwards, so
                ' boolEULAOK becomes True only if the file then holds ACCEPTED=YES in the EULA
                ' section.
                Dim eula As New Dialog1
                eula.ShowDialog()
                If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "EULA", "ACCEPTED") = "YES" Then
                    boolEULAOK = True
                End If

            Else

                ' A stored YES skips the dialog. Any other value shows it again on every load
                ' until it is accepted.
                If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "EULA", "ACCEPTED") = "YES" Then
                    boolEULAOK = True
                Else
                    Dim eula As New Dialog1
                    eula.ShowDialog()
                    If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "EULA", "ACCEPTED") = "YES" Then
                        boolEULAOK = True
                    End If

                End If


            End If


            Try
                ' The ini string is converted implicitly. An empty, non-numeric or out-of-range
                ' value throws and selects source 1 instead, or the last one when there are fewer.
                cmbSource.SelectedIndex = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Source", "Val")
            Catch
                ' For example, with only one source listed, Math.Min(1, 0) selects index 0, and
                ' with no sources it selects -1, meaning no selection.
                cmbSource.SelectedIndex = Math.Min(1, cmbSource.Items.Count - 1)
            End Try

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val") = "BW" Then
                optBW.Checked = True
            End If

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val") = "Gray" Then
                optGray.Checked = True
            End If

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "BitDepth", "Val") = "RGB" Then
                optRGB.Checked = True
            End If

            ' This keeps gray as the effective default when the stored value matches none of the
            ' three names.
            If optRGB.Checked = False And optBW.Checked = False Then
                optGray.Checked = True
            End If

            ' Index 0 is set first so that, if the stored value fails to convert, the first
            ' resolution stays selected behind the error message.
            cmbResolution.SelectedIndex = 0

            Try
                cmbResolution.SelectedIndex = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Resolution", "Val")
            Catch
                MsgBox("Failed to set resolution")
            End Try

            Try
                ' There is no preset here, so on failure the size combo keeps whatever selection
                ' it already had.
                Cmbsize.SelectedIndex = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Val")
            Catch
                MsgBox("Failed to set scan size")
            End Try

            ' Only the exact text True turns these options on, so a missing key leaves each one
            ' off.
            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "ShowUI", "Val") = "True" Then
                chkIfShowUI.Checked = True
            Else
                chkIfShowUI.Checked = False
            End If

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "UseADF", "Val") = "True" Then
                chkIfUseADF.Checked = True
            Else
                chkIfUseADF.Checked = False
            End If

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Duplex", "Val") = "True" Then
                chkDuplex.Checked = True
            Else
                chkDuplex.Checked = False
            End If

            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiTiff") = "True" Then

                chkMultiPageTIFF.Checked = True
            Else
                chkMultiPageTIFF.Checked = False
            End If

            ' A missing MultiPDF key leaves multi-page PDF off here. The unknown-format branch
            ' below can still turn it on.
            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "MultiPDF") = "True" Or boolIfPDF = True Then

                chkMultiPagePDF.Checked = True
            Else
                chkMultiPagePDF.Checked = False
            End If

            Dim formString As String
            ' The format string is read once and matched exactly, so a differently cased value
            ' such as pdf falls through to the default branch.
            formString = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FF", "Val")

            If formString = "BMP" Then
                optBMP.Checked = True
            Else
                If formString = "JPEG" Then
                    optJPEG.Checked = True
                Else
                    If formString = "PNG" Then
                        optPNG.Checked = True
                    Else
                        If formString = "TIFF" Then
                            optTIFF.Checked = True
                        Else
                            If formString = "PDF" Then
                                optPDF.Checked = True
                            Else
                                ' A missing or unknown format falls back to multi-page PDF.
                                optPDF.Checked = True
                                boolIfPDF = True
                                chkMultiPagePDF.Checked = boolIfPDF
                            End If
                        End If
                    End If
                End If
            End If

            ' An empty or missing file name falls back to the base name Scan.
            If INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FileName", "Val") <> "" Then
                Txtname.Text = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "FileName", "Val").ToString
            Else
                Txtname.Text = "Scan"
            End If

            '================SKIN============================================================

            Dim sSkin As String
            Dim stStyle As SkinSoft.OSSkin.SkinStyle

            ' The skin name is matched without regard to case through UCase. A missing or unknown
            ' name gives Office2007Black.
            sSkin = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Skin", "Val")

            Select Case UCase(sSkin)
                Case "XPBLUE" : stStyle = SkinSoft.OSSkin.SkinStyle.XPBlue
                Case "XPOLIVE" : stStyle = SkinSoft.OSSkin.SkinStyle.XPOlive
                Case "XPSILVER" : stStyle = SkinSoft.OSSkin.SkinStyle.XPSilver
                Case "XPROYALE" : stStyle = SkinSoft.OSSkin.SkinStyle.XPRoyale
                Case "OFFICE2007BLUE" : stStyle = SkinSoft.OSSkin.SkinStyle.Office2007Blue
                Case "OFFICE2007BLACK" : stStyle = SkinSoft.OSSkin.SkinStyle.Office2007Black
                Case "OFFICE2007SILVER" : stStyle = SkinSoft.OSSkin.SkinStyle.Office2007Silver
                Case "VISTABLUE" : stStyle = SkinSoft.OSSkin.SkinStyle.VistaBlue
                Case "VISTABLACK" : stStyle = SkinSoft.OSSkin.SkinStyle.VistaBlack
                Case "VISTASILVER" : stStyle = SkinSoft.OSSkin.SkinStyle.VistaSilver
                Case "AEROBLUE" : stStyle = SkinSoft.OSSkin.SkinStyle.AeroBlue
                Case "AEROBLACK" : stStyle = SkinSoft.OSSkin.SkinStyle.AeroBlack
                Case "AEROSILVER" : stStyle = SkinSoft.OSSkin.SkinStyle.AeroSilver
                Case "MACOSXTIGER" : stStyle = SkinSoft.OSSkin.SkinStyle.MacOSXTiger
                Case "MACOSXPANTHER" : stStyle = SkinSoft.OSSkin.SkinStyle.MacOSXPanther
                Case "MACOSXLEOPARD" : stStyle = SkinSoft.OSSkin.SkinStyle.MacOSXLeopard
                Case "MACOSXITUNES" : stStyle = SkinSoft.OSSkin.SkinStyle.MacOSXiTunes
                Case "MACOSXBRUSHED" : stStyle = SkinSoft.OSSkin.SkinStyle.MacOSXBrushed
                Case Else : stStyle = SkinSoft.OSSkin.SkinStyle.Office2007Black
            End Select
            OsSkin1.Style = stStyle
            OsSkin1.Refresh()


            '=============================================================================================
            'language stuff ======================================================================================
            Dim strUICulture As String
            Dim strCultureStored As String

            ' The table maps two-letter ISO language codes to the names shown in cbLanguage, and
            ' it defines which UI cultures are supported.
            htUICultures = New Hashtable
            htUICultures.Clear()
            htUICultures("en") = "English"
            htUICultures("fr") = "Français"
            htUICultures("nl") = "Dutch"
            htUICultures("no") = "Norsk"
            htUICultures("de") = "Deutsch"


            'Get current UI culture:
            sUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
            ' For example, an Italian OS reports it, which is not in the table, so the language
            ' becomes en.
            If Not htUICultures.ContainsKey(sUICulture) Then
                'If current UI culture is not supported, we set UI culture as en.
                sUICulture = "en"
            End If

            'Try to read user config, check if a CultureInfo was stored
            strCultureStored = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Culture", "Language")
            ' A non-empty stored language always wins over the OS language, even when it differs
            ' from it.
            If (strCultureStored <> "") And (strCultureStored <> sUICulture) Then sUICulture = strCultureStored
            'Fill combo-box with supported cultures' names:
            For Each strUICulture In htUICultures.Values
                cbLanguage.Items.Add(strUICulture)
            Next
            ' The combo shows the display name for the chosen code, and ApplyUICulture then works
            ' from sUICulture.
            cbLanguage.Text = htUICultures.Item(sUICulture)

            'Applying UI Culture (which may change it):
            ApplyUICulture()

            ' Width and Height are converted implicitly from the ini strings. If the values are
            ' empty or non-numeric, the conversion throws and the designer size is kept, and a
            ' failure on Width also skips Height.
            Try
                Me.Width = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Width")
                Me.Height = INIWrapper.GetINIValue(myAppDataFolder & "\ScanAttach\ScanAttach.ini", "Size", "Height")
                If Me.Width < 892 Then
                    Me.Width = 892
                End If

                If Me.Height < 684 Then
                    Me.Height = 684
                End If
            Catch
            End Try

            ' This closing log line marks a load that got through all steps. Its absence in
            ' LOG.TXT points to the outer Catch having fired.
            cw("settings loaded", "")

        Catch
            MsgBox(Err.Number.ToString & " " & Err.Description.ToString)

        End Try

    End Sub

    Public Sub ScanWithoutUserInterface()

    End Sub

    Public Sub ScanAndShowUserInterface()

    End Sub

    ''' <summary>
    ''' Configures WebTwainThum2 from the form controls and starts acquisition. The numbered cw
    ''' calls record each step in LOG.TXT, so the last number logged shows where a failure happened.
    ''' </summary>
    Public Sub BeginScan()
        If boolEULAOK = False Then
            MsgBox("Please accept the EULA or uninstall the software")
            Exit Sub
        End If

        Try
            cw("begin scan", "")

            ' The source is selected by combo index, so cmbSource must list sources in the same
            ' order as the TWAIN source index.
            WebTwainThum2.ScanInNewProcess = True
            cw("1", "")
            WebTwainThum2.SelectSourceByIndex(cmbSource.SelectedIndex)
            cw("2", "")
            WebTwainThum2.OpenSource()
            cw("3", "")
            ' The CheckState is converted implicitly, so Checked turns the driver UI on and
            ' Unchecked turns it off.
            WebTwainThum2.IfShowUI = chkIfShowUI.CheckState
            cw("4", "")
            ' The pixel types 0, 1 and 2 are TWAIN black-and-white, gray and RGB, paired with bit
            ' depths of 1, 8 and 24.
            If optBW.Checked = True Then
                WebTwainThum2.PixelType = 0
                WebTwainThum2.BitDepth = 1
            Else
                If optGray.Checked = True Then
                    WebTwainThum2.PixelType = 1
                    WebTwainThum2.BitDepth = 8
                Else
                    WebTwainThum2.PixelType = 2
                    WebTwainThum2.BitDepth = 24
                End If
            End If

            cw("5", "")
            ' Size indexes 0 and 8 are not sent to the source. The combo is reset to 1, and
            ' PageSize keeps its current value for this scan.
            If Cmbsize.SelectedIndex = 0 Or Cmbsize.SelectedIndex = 8 Then
                Cmbsize.SelectedIndex = 1
            Else
                WebTwainThum2.PageSize = Cmbsize.SelectedIndex
            End If
            cw("6", "")
            ' The resolution index maps to DPI: 0 gives 100, 1 gives 150, 2 gives 200, 3 gives
            ' 300, 4 gives 600 and 5 gives 1200. Any other index, including -1 for no selection,
            ' gives 2400.
            If cmbResolution.SelectedIndex = 0 Then

                WebTwainThum2.Resolution = 100
            Else
                If cmbResolution.SelectedIndex = 1 Then
                    WebTwainThum2.Resolution = 150
                Else
                    If cmbResolution.SelectedIndex = 2 Then
                        WebTwainThum2.Resolution = 200
                    Else
                        If cmbResolution.SelectedIndex = 3 Then
                            WebTwainThum2.Resolution = 300
                        Else
                            If cmbResolution.SelectedIndex = 4 Then
                                WebTwainThum2.Resolution = 600
                            Else
                                If cmbResolution.SelectedIndex = 5 Then
                                    WebTwainThum2.Resolution = 1200
                                Else
                                    WebTwainThum2.Resolution = 2400
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            cw("7", "")

            ' The source may adjust an unsupported DPI, so the value read back is compared with
            ' the combo text. For example, 2400 coming back as 1200 aborts the scan.
            If WebTwainThum2.Resolution <> CInt(cmbResolution.Text) Then
                MsgBox("Fail to set resolution." & Chr(13) & Chr(10) _
                & "Current source does not support the resolution you set." _
                & Chr(13) & Chr(10) _
                )

                Exit Sub
            End If
            cw("8", "")
            ' Both feeder flags follow the ADF check box. The transfer count is set only when it
            ' is checked, and -1 asks TWAIN to take every page the feeder holds.
            WebTwainThum2.IfFeederEnabled = chkIfUseADF.CheckState
            WebTwainThum2.IfAutoFeed = chkIfUseADF.CheckState

            If chkIfUseADF.Checked = True Then
                WebTwainThum2.XferCount = -1
            End If
            cw("9", "")
            WebTwainThum2.IfDuplexEnabled = chkDuplex.CheckState
            cw("10", "")
            ' Duplex is read back after it is requested. If the source reports no duplex support
            ' while the box is checked, the box is cleared and the scan stops.
            If CBool(WebTwainThum2.Duplex) = False And chkDuplex.CheckState = CheckState.Checked Then
                MsgBox("Current source does not support duplex scan." & Chr(13) & _
                       Chr(10))
                chkDuplex.CheckState = CheckState.Unchecked
                Exit Sub
            End If
            cw("11", "")
            ' Images are appended to the buffer rather than replacing it, up to 99. The source is
            ' disabled after transfer.
            WebTwainThum2.IfDisableSourceAfterAcquire = True
            WebTwainThum2.IfAppendImage = True
            WebTwainThum2.MaxImagesInBuffer = 99
            WebTwainThum2.LicenseKeys = "YOUR-TWAIN-LICENSE-KEY"

            ' Twain2 is licensed here too because GetImageSize reads its buffer.
            Twain2.LicenseKeys = "YOUR-TWAIN-LICENSE-KEY"

            cw("12", "")
            ' This call only starts acquisition. The images arrive later through the control
            ' rather than being returned here.
            WebTwainThum2.AcquireImage()
            cw("13", "")
        Catch
            MsgBox(Err.Number.ToString & " " & Err.Description.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the current buffered image's size in kilobytes as a string, or "0" when the buffer
    ''' is empty or any step throws.
    ''' </summary>
    Public Function GetImageSize() As String
        Try
            cw("Image size 1", "")

            If Twain2.HowManyImagesInBuffer <> 0 Then
                ' The byte count for the current image is taken in the format held by sImageType,
                ' and the function result is used as a temporary.
                GetImageSize = Twain2.GetImageSizeWithSpecifiedType(Twain2.CurrentImageIndexInBuffer, sImageType)
                ' Bytes are divided by 1024 and rounded to two places. For example, 153,600 bytes
                ' gives 150, and 100,000 bytes gives 97.66.
                GetImageSize = Math.Round((CDbl(GetImageSize) / 1024), 2)
            Else
                GetImageSize = "0"
            End If
            cw("image size 2", "")

        Catch

            GetImageSize = "0"
            MsgBox(Err.Number.ToString & " " & Err.Description.ToString)

        End Try


    End Function


End Class
