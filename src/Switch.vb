' A dialog that swaps the positions of two images in ScannerControl's thumbnail buffer, then
' reloads the main viewer with the current image by way of the clipboard. On load it lists the
' 1-based image numbers and picks a UI language: the saved INI value, otherwise the system
' language if it is listed, otherwise English. OK, Cancel and closing the dialog all hide it and
' show formdef.ScannerControl again.
Imports System.Threading
Imports System.Threading.Thread
Imports System.Globalization
Imports System.Resources


Friend Class Switch
    Inherits System.Windows.Forms.Form

    'multi-language support variables
    Private sUICulture As String
    Private rm As ResourceManager
    ''' <summary>
    ''' Maps two-letter culture codes to display names. Here it only decides whether the system
    ''' language is supported.
    ''' </summary>
    Private htUICultures As Hashtable

    Private Sub frmSwitch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Item i sits at index i-1, so a SelectedIndex is a zero-based buffer position. The
        ' defaults below need at least two images, because setting SelectedIndex to 1 on a shorter
        ' list throws.
        For i = 1 To formdef.ScannerControl.WebTwainThum2.HowManyImagesInBuffer
            cmbImage1.Items.Insert(i - 1, CStr(i))
            cmbImage2.Items.Insert(i - 1, CStr(i))
        Next

        cmbImage1.SelectedIndex = 0
        cmbImage2.SelectedIndex = 1

        Dim sINIFolder As String
        htUICultures = New Hashtable
        htUICultures.Clear()
        htUICultures("en") = "English"
        htUICultures("fr") = "Français"
        htUICultures("nl") = "Dutch"
        htUICultures("no") = "Norsk"
        htUICultures("de") = "Deutsch"

        ' Only the language part is used, for example "de-AT" gives "de". A language not in the
        ' table, such as "es", falls back to "en".
        sUICulture = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName

        If htUICultures.ContainsKey(sUICulture) = False Then

            sUICulture = "en"

        End If

        sINIFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        If Len(Dir(sINIFolder + "\ScanAttach", FileAttribute.Directory)) < 1 Then
            ' Directory does not exist
            Try
                MkDir(sINIFolder + "\ScanAttach")
            Catch
                MsgBox("language setting save failed. could not create the scanattach folder in local application data")
            End Try

        End If
        ' Reads the same section and key that ScannerControl's language handler writes.
        Dim sINIValue As String = INIWrapper.GetINIValue(sINIFolder + "\ScanAttach\" + "ScanAttach.ini", "Culture", "Language")
        ' A saved non-empty value overrides the system language; for example, system "fr" with
        ' "nl" saved gives "nl". The saved value is not checked against htUICultures.
        If sINIValue <> "" And sINIValue <> sUICulture Then
            sUICulture = sINIValue
        End If

        ApplyUICulture()

    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        formdef.ScannerControl.Show()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Swapping an image with itself is refused, and the dialog stays open.
            If (cmbImage1.SelectedIndex = cmbImage2.SelectedIndex) Then
                MsgBox("Invalid Operation")
            Else
                ' The zero-based combo indices are passed straight through as buffer positions,
                ' narrowed to Short.
                formdef.ScannerControl.WebTwainThum2.SwitchImage(CShort(cmbImage1.SelectedIndex), CShort(cmbImage2.SelectedIndex))
                ' Clearing the clipboard discards whatever it held before this operation.
                My.Computer.Clipboard.Clear()

                ' Twain2 is emptied and then filled from the clipboard, so afterwards it holds
                ' only the thumbnail buffer's current image.
                formdef.ScannerControl.WebTwainThum2.CopyToClipboard(formdef.ScannerControl.WebTwainThum2.CurrentImageIndexInBuffer)
                formdef.ScannerControl.Twain2.RemoveAllImages()
                formdef.ScannerControl.Twain2.LoadDibFromClipboard()
                My.Computer.Clipboard.Clear()
                Me.Hide()
                formdef.ScannerControl.Show()
            End If
        Catch
            ' Err carries the caught exception's number and description. The dialog stays open
            ' after the message.
            MsgBox(Err.Number.ToString + " " + Err.Description.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closing with the window's close button returns to ScannerControl, the same as Cancel.
    ''' </summary>
    Private Sub frmSwitch_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Hide()
        formdef.ScannerControl.Show()
    End Sub

    Private Sub ApplyUICulture()

        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(sUICulture)

        ' resource manager object 
        rm = New ResourceManager("ScanAttach.Strings", System.Reflection.Assembly.GetExecutingAssembly())

        Me.Text = rm.GetString("Scan Attach") + " " + My.Application.Info.Version.Major.ToString + _
                   "." + My.Application.Info.Version.Minor.ToString
        ' Assigned after the versioned title above, so the dialog's caption is the localized
        ' "Switch".
        Me.Text = rm.GetString("Switch")

        '' read strings from string resource file assigned to controls

        cmdCancel.Text = rm.GetString("Cancel")

        cmdOK.Text = rm.GetString("OK")

        ' The key includes the trailing colon, so the resource name must include it too.
        Label1.Text = rm.GetString("Switch the positions of image:")
        Label2.Text = rm.GetString("and")

    End Sub
End Class
