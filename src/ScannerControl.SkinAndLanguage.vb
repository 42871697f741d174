Imports System.Threading
Imports System.Threading.Thread
Imports System.Globalization
Imports System.Resources
Imports Dynamsoft.DotNet.TWAIN
Imports Dynamsoft.DotNet.TWAIN.Enums
Partial Public Class ScannerControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callback signature that carries a single Boolean, named for whether a scan completed.
    ''' </summary>
    Public Delegate Sub DoneEventHandler(ByVal boolScanDone As Boolean)

    'multi-language support variables


    ''' <summary>
    ''' Each skin menu item carries its skin code in Tag, and this Select maps it to an OSSkin
    ''' style. A missing or unknown tag falls back to Office2007Blue. The style's enum name is what
    ''' gets saved, not the tag text.
    ''' </summary>
    Private Sub tbSkin_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            basicToolStripMenuItem.Click, blackToolStripMenuItem.Click, silverToolStripMenuItem.Click, _
            aeroSilverToolStripMenuItem.Click, aeroBlueToolStripMenuItem.Click, _
            aeroBlackToolStripMenuItem.Click, _
            greenToolStripMenuItem.Click, khakiToolStripMenuItem.Click, _
            toolStripMenuItem1.Click, toolStripMenuItem2.Click, toolStripMenuItem3.Click, toolStripMenuItem4.Click, toolStripMenuItem9.Click, toolStripMenuItem8.Click, toolStripMenuItem7.Click, toolStripMenuItem5.Click, toolStripMenuItem6.Click, office2007SilverToolStripMenuItem.Click
        ' DirectCast throws if sender is not a ToolStripMenuItem, and every event this handler
        ' listens to comes from a menu item.
        Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim objStyle As SkinSoft.OSSkin.SkinStyle
        Dim sINIFolder As String

        Select Case CStr(item.Tag)
            Case "XPBLUE"
                objStyle = SkinSoft.OSSkin.SkinStyle.XPBlue
                
            Case "XPOLIVE"
                objStyle = SkinSoft.OSSkin.SkinStyle.XPOlive
                
            Case "XPSILVER"
                objStyle = SkinSoft.OSSkin.SkinStyle.XPSilver
            Case "XPROYALE"

                objStyle = SkinSoft.OSSkin.SkinStyle.XPRoyale

            Case "OFFICEBLUE"
                objStyle = SkinSoft.OSSkin.SkinStyle.Office2007Blue
            Case "OFFICEBLACK"
                objStyle = SkinSoft.OSSkin.SkinStyle.Office2007Black
            Case "OFFICESILVER"
                objStyle = SkinSoft.OSSkin.SkinStyle.Office2007Silver

            ' The VISTABASIC tag maps to VistaBlue, so VistaBlue is the name that gets saved.
            Case "VISTABASIC"
                objStyle = SkinSoft.OSSkin.SkinStyle.VistaBlue
            Case "VISTABLACK"
                objStyle = SkinSoft.OSSkin.SkinStyle.VistaBlack
            Case "VISTASILVER"
                objStyle = SkinSoft.OSSkin.SkinStyle.VistaSilver

            Case "AEROBLUE"
                objStyle = SkinSoft.OSSkin.SkinStyle.AeroBlue
            Case "AEROBLACK"
                objStyle = SkinSoft.OSSkin.SkinStyle.AeroBlack
            Case "AEROSILVER"
                objStyle = SkinSoft.OSSkin.SkinStyle.AeroSilver
            Case "OSXTIGER"
                objStyle = SkinSoft.OSSkin.SkinStyle.MacOSXTiger
            Case "OSXPANTHER"
                objStyle = SkinSoft.OSSkin.SkinStyle.MacOSXPanther
            Case "OSXLEOPARD"
                objStyle = SkinSoft.OSSkin.SkinStyle.MacOSXLeopard
            Case "OSXITUNES"
                objStyle = SkinSoft.OSSkin.SkinStyle.MacOSXiTunes
            Case "OSXBRUSHED"
                objStyle = SkinSoft.OSSkin.SkinStyle.MacOSXBrushed
            Case Else
                objStyle = SkinSoft.OSSkin.SkinStyle.Office2007Blue
        End Select

        ' The new style goes on screen before the save is attempted, so a failed save still leaves
        ' the chosen skin in effect for this session.
        OsSkin1.Style = objStyle
        OsSkin1.Refresh()
        'save setting in local application folder

        Try
            sINIFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            ' Dir returns an empty string when nothing matches, so a length below 1 means the
            ' ScanAttach folder was not found.
            If Len(Dir(sINIFolder + "\ScanAttach", FileAttribute.Directory)) < 1 Then
                ' Directory does not exist
                Try
                    MkDir(sINIFolder + "\ScanAttach")
                Catch
                    ' A failure here only shows a message, and execution still goes on to the INI
                    ' write below.
                    MsgBox("Problem creating ScanAttach folder in local application data folder")
                End Try
            End If
            ' The file is ScanAttach.ini, and the skin is stored in section Skin, key Val, as the
            ' enum name, for example "Office2007Blue".
            INIWrapper.WriteINIValue(sINIFolder & "\ScanAttach\" + "ScanAttach.ini", "Skin", "Val", objStyle.ToString())
        Catch
            ' This Catch covers the folder lookup and the write, so a failure costs only the saved
            ' setting and the applied skin stays.
            MsgBox("Unable to save skin setting")

        End Try

    End Sub
#Region "multi-language"

    ''' <summary>
    ''' Does a reverse lookup: htUICultures maps culture codes to display names, and the loop looks
    ''' for the key whose name equals the selected item. For example, if the table holds "de" for
    ''' "Deutsch", choosing Deutsch sets sUICulture to "de". If nothing matches, neither the culture
    ''' nor the file changes.
    ''' </summary>
    Private Sub cbLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLanguage.SelectedIndexChanged
        Dim strKey As String
        Dim sINIFolder As String


        For Each strKey In htUICultures.Keys

            If htUICultures(strKey) = cbLanguage.SelectedItem Then

                sUICulture = strKey
                ' The captions are relocalized before the save, so the UI changes even if writing
                ' the setting fails.
                ApplyUICulture()
                ''save setting in local application folder
                sINIFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
                If Len(Dir(sINIFolder + "\ScanAttach", FileAttribute.Directory)) < 1 Then
                    ' Directory does not exist
                    Try
                        MkDir(sINIFolder + "\ScanAttach")
                    Catch
                        MsgBox("unable to create scanattach folder in local application data folder")
                    End Try

                End If

                ' The code, not the display name, goes to section Culture, key Language. Switch's
                ' Load reads it back from there.
                INIWrapper.WriteINIValue(sINIFolder & "\ScanAttach\" + "ScanAttach.ini", "Culture", "Language", sUICulture)

                ' Once a match is found, the loop stops, so only the first matching code is
                ' applied and saved.
                Exit For
            End If
        Next
    End Sub

    Private Sub ApplyUICulture()

        ' sUICulture must be a name CultureInfo accepts, such as "fr". Setting the thread's UI
        ' culture makes the GetString calls below return that language's strings, falling back to
        ' the neutral resources.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(sUICulture)

        ' resource manager object 
        rm = New ResourceManager("ScanAttach.Strings", System.Reflection.Assembly.GetExecutingAssembly())


        '' read strings from string resource file assigned to controls
        Me.Text = rm.GetString("Scan Attach") + " " + My.Application.Info.Version.Major.ToString + _
                   "." + My.Application.Info.Version.Minor.ToString

        ' The resource keys are the English captions themselves, so each key must match a resource
        ' name exactly. A key with no resource returns Nothing, which leaves that control's text
        ' empty.
        Me.frmCustomScan.Text = rm.GetString("Scanner settings")
        Me.Btscan.Text = rm.GetString("Scan")
        Me.cbAttach.Text = rm.GetString("Attach")
        Me.chkDuplex.Text = rm.GetString("Duplex Scan")
        Me.chkIfShowUI.Text = rm.GetString("Use scanner interface")
        Me.chkIfUseADF.Text = rm.GetString("Use Automatic document feeder")
        Me.chkMultiPagePDF.Text = rm.GetString("Multi-Page PDF")
        Me.chkMultiPageTIFF.Text = rm.GetString("Multi-Page TIFF")
        Me.cmdChangeImageSize.Text = rm.GetString("Change Image Size")
        Me.cmdCrop.Text = rm.GetString("Crop")
        Me.cmdFit.Text = rm.GetString("Fit")
        Me.cmdFlip.Text = rm.GetString("Flip")
        Me.cmdHand.Text = rm.GetString("Hand")
        Me.cmdMirror.Text = rm.GetString("Mirror")
        Me.cmdPointer.Text = rm.GetString("Pointer")
        Me.cmdRemoveAllImages.Text = rm.GetString("Remove All Images")
        Me.cmdRemoveCurrentImage.Text = rm.GetString("Remove Current Image")
        Me.cmdRotateLeft.Text = rm.GetString("Rotate Left")
        Me.cmdRotateRight.Text = rm.GetString("Rotate Right")
        Me.cmdShowImageEditor.Text = rm.GetString("Show Image Editor")
        Me.cmdSwitch.Text = rm.GetString("Switch")
        Me.frame1.Text = rm.GetString("Image")
        Me.frmCustomScan.Text = rm.GetString("Scanner settings")
        Me.frmDeleteImage.Text = rm.GetString("Delete Image")
        Me.frmEditImage.Text = rm.GetString("Edit Image")
        ' The doubled ampersand is part of the key, and in a WinForms caption it shows a literal
        ' "&" instead of marking a mnemonic.
        Me.frmPixelType.Text = rm.GetString("Pixel Type && Bit Depth")
        Me.frmSaveImage.Text = rm.GetString("Image file format")
        Me.GroupBox1.Text = rm.GetString("View Image")
        Me.lblFileSize.Text = rm.GetString("File Size (Kb):")
        Me.lblResolution.Text = rm.GetString("Resolution")
        Me.lblSelectSource.Text = rm.GetString("Select Source")
        Me.tbSkins.Text = rm.GetString("Select Skin")
    End Sub

#End Region
    ''' <summary>
    ''' Keeps Panel2 at a fixed fraction of the form width, for example 0.3 × 1000 gives 300. Twain2
    ''' stays 3 pixels smaller than frame1 each way so that it fits inside the frame.
    ''' </summary>
    Private Sub ScannerControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Panel2.Width = (panel2widthratio * Me.Width)
        Twain2.Width = frame1.Width - 3
        Twain2.Height = frame1.Height - 3
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The timer is turned off first so that it cannot tick again while the form is closing.
        Timer1.Enabled = False
        Me.Close()
    End Sub
    Private Sub chkMultiPagePDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiPagePDF.CheckedChanged

        ' Selects PDF output only when multi-page PDF is checked and neither multi-page TIFF nor
        ' the JPEG option is selected. Unchecking changes nothing.
        If chkMultiPagePDF.Checked And chkMultiPageTIFF.Checked = False And optJPEG.Checked = False Then
            optPDF.Checked = True
        End If

    End Sub

    Private Sub chkMultiPageTIFF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiPageTIFF.CheckedChanged
        ' With both multi-page boxes checked, neither this handler nor the PDF handler changes the
        ' format option.
        If chkMultiPagePDF.Checked = False And chkMultiPageTIFF.Checked = True Then
            optTIFF.Checked = True
        End If
    End Sub
End Class
