' Sets up the scanner form when it loads: it opens the TWAIN source manager on the WebTwainThum2
' control, lists the sources it finds, and fills the resolution and page-size lists with defaults.
' It also configures two imaging controls with different buffer sizes. Saved settings and image
' info are applied only after those defaults are in place. When formdef.BoolNoInterface is set, a
' scan starts right away. Any error during loading is shown in a message box, and the form stays
' open.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class ScannerControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that event procedures in this class can attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents cmdCrop As System.Windows.Forms.Button
    Public WithEvents cmdMirror As System.Windows.Forms.Button
    Public WithEvents cmdFlip As System.Windows.Forms.Button
    Public WithEvents cmdRotateLeft As System.Windows.Forms.Button
    Public WithEvents cmdRotateRight As System.Windows.Forms.Button
    Public WithEvents cmdShowImageEditor As System.Windows.Forms.Button
    Public WithEvents frmSaveImage As System.Windows.Forms.GroupBox
    Public WithEvents optPDF As System.Windows.Forms.RadioButton
    Public WithEvents optTIFF As System.Windows.Forms.RadioButton
    Public WithEvents optPNG As System.Windows.Forms.RadioButton
    Public WithEvents optJPEG As System.Windows.Forms.RadioButton
    Public WithEvents optBMP As System.Windows.Forms.RadioButton
    Public WithEvents chkMultiPageTIFF As System.Windows.Forms.CheckBox
    Public WithEvents chkMultiPagePDF As System.Windows.Forms.CheckBox
    Public WithEvents txtFileSize As System.Windows.Forms.TextBox
    Public WithEvents lblFileSize As System.Windows.Forms.Label
    Public WithEvents frmCustomScan As System.Windows.Forms.GroupBox
    Public WithEvents chkDuplex As System.Windows.Forms.CheckBox
    Public WithEvents chkIfUseADF As System.Windows.Forms.CheckBox
    Public WithEvents chkIfShowUI As System.Windows.Forms.CheckBox
    Public WithEvents cmbResolution As System.Windows.Forms.ComboBox
    Public WithEvents cmbSource As System.Windows.Forms.ComboBox
    Public WithEvents frmPixelType As System.Windows.Forms.GroupBox
    Public WithEvents optRGB As System.Windows.Forms.RadioButton
    Public WithEvents optGray As System.Windows.Forms.RadioButton
    Public WithEvents optBW As System.Windows.Forms.RadioButton
    Public WithEvents lblResolution As System.Windows.Forms.Label
    Public WithEvents lblSelectSource As System.Windows.Forms.Label
    Public WithEvents Cmbsize As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Txtname As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label


    Private Sub ScannerControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Assigned first, inside the Try, so formdef holds this form even if a later step
            ' throws.
            formdef.ScannerControl = Me

            Dim i As Integer

            WebTwainThum2.LogLevel = 1

            ' Set before OpenSourceManager so the option is already in place when the source
            ' manager opens.
            WebTwainThum2.ScanInNewProcess = True

            WebTwainThum2.OpenSourceManager()

            ' With zero sources the user is only warned, and loading goes on. The loop below then
            ' runs from 0 to -1, so it never executes and cmbSource stays empty.
            If WebTwainThum2.SourceCount = 0 Then
                MsgBox("There is no scanner installed. Visit www.help-desk.example and request help.")
            End If

            For i = 0 To WebTwainThum2.SourceCount - 1
                cmbSource.Items.Insert(i, WebTwainThum2.SourceNameItems(CShort(i)))
                ' VB evaluates And before Or, so an item is selected when it equals the current
                ' source name, or when no current name is set and it equals the default source
                ' name. Or and And do not short-circuit, so every operand is evaluated. Because
                ' the loop does not exit on a match, the last matching item is the one left
                ' selected.
                If (WebTwainThum2.SourceNameItems(CShort(i)) = WebTwainThum2.CurrentSourceName Or WebTwainThum2.CurrentSourceName = "" And WebTwainThum2.SourceNameItems(CShort(i)) = WebTwainThum2.DefaultSourceName) AndAlso WebTwainThum2.SourceCount > 0 Then
                    cmbSource.SelectedIndex = i
                End If
            Next

            cmbResolution.Items.Insert(0, "100")
            cmbResolution.Items.Insert(1, "150")
            cmbResolution.Items.Insert(2, "200")
            cmbResolution.Items.Insert(3, "300")
            cmbResolution.Items.Insert(4, "600")
            cmbResolution.Items.Insert(5, "1200")
            cmbResolution.Items.Insert(6, "2400")

            ' Index 0 makes "100" the starting resolution.
            cmbResolution.SelectedIndex = 0

            ' Each string is inserted at an explicit index, so an item's position in the list is
            ' fixed by that number. Any code that maps SelectedIndex to a size depends on this
            ' order, so add new entries at the end.
            Cmbsize.Items.Insert(0, "not selected")
            Cmbsize.Items.Insert(1, "A4LETTER, A4")
            Cmbsize.Items.Insert(2, "B5LETTER, JISB5")
            Cmbsize.Items.Insert(3, "USLETTER")
            Cmbsize.Items.Insert(4, "USLEGAL")
            Cmbsize.Items.Insert(5, "A5")
            Cmbsize.Items.Insert(6, "B4, ISOB4")
            Cmbsize.Items.Insert(7, "B6, ISOB6")
            Cmbsize.Items.Insert(8, "not defined")
            Cmbsize.Items.Insert(9, "USLEDGER")
            Cmbsize.Items.Insert(10, "USEXECUTIVE")
            Cmbsize.Items.Insert(11, "A3")
            Cmbsize.Items.Insert(12, "B3, ISOB3")
            Cmbsize.Items.Insert(13, "A6")
            Cmbsize.Items.Insert(14, "C4")
            Cmbsize.Items.Insert(15, "C5")
            Cmbsize.Items.Insert(16, "C6")
            Cmbsize.Items.Insert(17, "4A0")
            Cmbsize.Items.Insert(18, "2A0")
            Cmbsize.Items.Insert(19, "A0")
            Cmbsize.Items.Insert(20, "A1")
            Cmbsize.Items.Insert(21, "A2")
            Cmbsize.Items.Insert(22, "A7")
            Cmbsize.Items.Insert(23, "A8")
            Cmbsize.Items.Insert(24, "A9")
            Cmbsize.Items.Insert(25, "A10")
            Cmbsize.Items.Insert(26, "ISOB0")
            Cmbsize.Items.Insert(27, "ISOB1")
            Cmbsize.Items.Insert(28, "ISOB2")
            Cmbsize.Items.Insert(29, "ISOB5")
            Cmbsize.Items.Insert(30, "ISOB7")
            Cmbsize.Items.Insert(31, "ISOB8")
            Cmbsize.Items.Insert(32, "ISOB9")
            Cmbsize.Items.Insert(33, "ISOB10")
            Cmbsize.Items.Insert(34, "JISB0")
            Cmbsize.Items.Insert(35, "JISB1")
            Cmbsize.Items.Insert(36, "JISB2")
            Cmbsize.Items.Insert(37, "JISB3")
            Cmbsize.Items.Insert(38, "JISB4")
            Cmbsize.Items.Insert(39, "JISB6")
            Cmbsize.Items.Insert(40, "JISB7")
            Cmbsize.Items.Insert(41, "JISB8")
            Cmbsize.Items.Insert(42, "JISB9")
            Cmbsize.Items.Insert(43, "JISB10")
            Cmbsize.Items.Insert(44, "C0")
            Cmbsize.Items.Insert(45, "C1")
            Cmbsize.Items.Insert(46, "C2")
            Cmbsize.Items.Insert(47, "C3")
            Cmbsize.Items.Insert(48, "C7")
            Cmbsize.Items.Insert(49, "C8")
            Cmbsize.Items.Insert(50, "C9")
            Cmbsize.Items.Insert(51, "C10")

            Cmbsize.Items.Insert(52, "USLEGAL")
            Cmbsize.Items.Insert(53, "BUSINESSCARD")

            ' Index 1 makes "A4LETTER, A4" the starting page size; index 0, "not selected", is not
            ' the default.
            Cmbsize.SelectedIndex = 1

            optGray.Checked = True

            ' These four class-level values are reset to zero on every load, before the settings
            ' are applied.
            iLeft = 0
            iTop = 0
            iRight = 0
            iBottom = 0

            WebTwainThum2.MouseShape = True

            ' The thumbnail control keeps up to 99 images in its buffer.
            WebTwainThum2.MaxImagesInBuffer = 99
            WebTwainThum2.SetViewMode(1, 3)


            ' Twain2 is set up to hold a single image, fitted to its window, with MouseShape
            ' turned off. This is the opposite of WebTwainThum2.
            Twain2.MaxImagesInBuffer = 1
            Twain2.SetViewMode(-1, -1)
            Twain2.IfFitWindow = True
            Twain2.MouseShape = False

            ' Called only after the lists and defaults above are filled, so nothing set earlier in
            ' this method can overwrite a value it applies.
            Load_Settings()

            UpdateImageInfo()

            ' The automatic scan starts last, so BeginScan runs with the loaded settings and
            ' updated image info already in place.
            If formdef.BoolNoInterface Then
                BeginScan()
            End If

        Catch
            ' In a bare Catch, the VB Err object still describes the caught exception, so its
            ' number and description are shown. The rest of Load is skipped from the failing step
            ' onward.
            MsgBox(Err.Number.ToString & " " & Err.Description.ToString)
        End Try




    End Sub

End Class
