' Resizes the current image of the scanner window's WebTwainThum2 viewer, or shows its size,
' depending on iOption, which is set from outside this form. After a resize, the image is copied
' through the clipboard into Twain2. Load picks the display language from the thread's two-letter
' language or the Culture/Language ini value, and ApplyUICulture then translates the captions from
' the ScanAttach.Strings resources. The OK path hides the form and shows ScannerControl only when
' no error is raised, while Cancel and closing always do.
Imports vb = Microsoft.VisualBasic

Friend Class ImageSize
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 0 resizes, 1 shows a size message, and any other value makes OK only hide the form.
    ''' </summary>
    Public iOption As Short

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        formdef.ScannerControl.Show()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            If iOption = 0 Then
                ' CShort accepts -32768 to 32767 and throws on other or non-numeric text; the Catch
                ' shows the error and the dialog stays open. Combo index 0..2 maps to enum values
                ' 1..3, e.g. Bicubic at index 2 gives 3; with nothing selected the cast gets 0.
                formdef.ScannerControl.WebTwainThum2.ChangeImageSize(formdef.ScannerControl.WebTwainThum2.CurrentImageIndexInBuffer, CShort(txtNewWidth.Text), CShort(txtNewHeight.Text), CType((cmbInterpolation.SelectedIndex + 1), Dynamsoft.DotNet.TWAIN.Enums.DWTInterpolationMethod))

                ' The clipboard is cleared first so LoadDibFromClipboard reads only this copy, and
                ' Twain2 is emptied so the resized image ends up its only image.
                My.Computer.Clipboard.Clear()
                formdef.ScannerControl.WebTwainThum2.CopyToClipboard(formdef.ScannerControl.WebTwainThum2.CurrentImageIndexInBuffer)
                formdef.ScannerControl.Twain2.RemoveAllImages()
                formdef.ScannerControl.Twain2.LoadDibFromClipboard()
                My.Computer.Clipboard.Clear()

            End If

            If iOption = 1 Then
                ' The typed width and height go through the same CShort range rules as the resize
                ' path, and the returned value becomes the message text.
                MsgBox(formdef.ScannerControl.WebTwainThum2.GetImageSize(formdef.ScannerControl.WebTwainThum2.CurrentImageIndexInBuffer, CShort(txtNewWidth.Text), CShort(txtNewHeight.Text)), MsgBoxStyle.OkOnly, "Image Size")
            End If

            ' Reached only without an exception, so on bad input the form stays open for
            ' correction.
            Me.Hide()
            formdef.ScannerControl.Show()
        Catch
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closing by the title bar also returns to the scanner window.
    ''' </summary>
    Private Sub frmImageSize_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Hide()
        formdef.ScannerControl.Show()
    End Sub

    ''' <summary>
    ''' Two-letter language code chosen in Load and used by ApplyUICulture.
    ''' </summary>
    Private sUICulture As String
    Private rm As System.Resources.ResourceManager
    ''' <summary>
    ''' Only the keys are used, as the list of accepted thread languages.
    ''' </summary>
    Private htUICultures As Hashtable

    Private Sub ApplyUICulture()
        ' sUICulture must be set by Load first; a name CultureInfo does not recognise makes it
        ' throw, and nothing here catches that.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(sUICulture)
        'Get the resource files that apply to this code section
        rm = New System.Resources.ResourceManager("ScanAttach.Strings", System.Reflection.Assembly.GetExecutingAssembly)

        Me.Text = rm.GetString("Scan Attach") & " " & My.Application.Info.Version.Major.ToString & "." _
            & My.Application.Info.Version.Minor.ToString

        '--------------------------------------------------------------------------------------------------
        ' Form-specific translations
        '--------------------------------------------------------------------------------------------------
        Me.Text = rm.GetString("Change Image Size")
        Me.cmdCancel.Text = rm.GetString("Cancel")
        Me.cmdOK.Text = rm.GetString("OK")
        Me.Label1.Text = rm.GetString("New Width:")
        Me.Label2.Text = rm.GetString("New Height:")
        Me.Label3.Text = rm.GetString("Interpolation Method:")
    End Sub


    Private Sub ImageSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        htUICultures = New Hashtable
        htUICultures.Clear()
        htUICultures("en") = "English"
        htUICultures("fr") = "Français"
        htUICultures("nl") = "Dutch"
        htUICultures("no") = "Norsk"
        htUICultures("de") = "Deutsch"
        sUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
        ' A thread language not listed, e.g. "es", falls back to "en".
        If Not (htUICultures.ContainsKey(sUICulture)) Then sUICulture = "en"

        Dim appdata As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        If vb.Len(vb.Dir(appdata & "\ScanAttach\", FileAttribute.Normal)) < 1 Then
            Try
                vb.MkDir(appdata & "\ScanAttach")
            Catch
            End Try
        End If
        Dim sIniCulture As String = INIWrapper.GetINIValue(appdata & "\ScanAttach\ScanAttach.ini", "Culture", "Language")
        ' A non-empty ini value wins even if absent from the table, e.g. "it" is used as is.
        If sIniCulture <> "" And sIniCulture <> sUICulture Then sUICulture = sIniCulture
        ApplyUICulture()
    End Sub


End Class
