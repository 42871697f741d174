Imports System.IO
Imports System.Globalization
Imports AddinExpress.MSO

''' <summary>Registering and loading, and the trial check: the add-in as the Outlook stand-in registers and loads it.</summary>
Public Class AddinTests

    ''' <summary>
    ''' Path of the assembly that holds ScanAttach.AddinModule. Registration is given this path, and
    ''' the add-in list line must end with exactly this path.
    ''' </summary>
    Friend Shared ReadOnly AddinDll As String = GetType(ScanAttach.AddinModule).Assembly.Location

    ''' <summary>Registers the add-in, loads it as Outlook does and opens the new-mail window.</summary>
    Friend Shared Function StartOutlook() As NewMailWindow
        ' Registering with True must come before LoadAddins, because loading finds only what the
        ' add-in list names. After unregistering, loading finds nothing.
        OutlookHost.Register(AddinDll, True)
        Dim app As New Outlook.Application
        Dim window As New NewMailWindow(app)
        ' The loaded add-ins are handed to the window before Show, so its ribbon and toolbar
        ' already carry their buttons when the tests read them.
        window.ShowAddins(OutlookHost.LoadAddins(app))
        window.Show()
        Return window
    End Function

    ''' <summary>
    ''' Returns the index-th Button in the first control of the ribbon's first tab page. Index 0 is
    ''' Scan &amp; Attach and index 1 is Scan &amp; Preview, the order the language test checks.
    ''' </summary>
    Friend Shared Function RibbonButton(ByVal window As NewMailWindow, ByVal index As Integer) As Button
        Return window.Ribbon.TabPages(0).Controls(0).Controls.OfType(Of Button)().ElementAt(index)
    End Function

    ''' <summary>Writes the trial's config.dotx as if the trial had started on the given day.</summary>
    Private Shared Sub TrialStarted(ByVal day As Date)
        ' Writes three fixed lines into the run's Templates folder, with the year, month and day
        ' appended as plain numbers. Written before StartOutlook, the file replaces the one
        ' loading would create, so loading reads this day as the trial's start.
        File.WriteAllLines(Path.Combine(Ui.Templates, "config.dotx"), {
            "9295 99482 5720 482162" & day.Year & "32 2728", "76328 02201 " & day.Month & " 33 2239", "7744 565 3422 7788 30" & day.Day & " 73 20303"})
    End Sub

    <Fact>
    Public Sub RegisterPutsTheAddinInOutlooksListAndUnregisterTakesItOut()
        Ui.Run(Sub()
                   OutlookHost.Register(AddinDll, True)
                   ' The list holds one line of four '|'-separated fields: the add-in type, its
                   ' GUID, its name and the DLL path. Unregistering empties the file, so nothing
                   ' is loaded.
                   Assert.Equal("ScanAttach.AddinModule|{462485E3-DEA7-4C33-A3D4-6ACC4457362B}|ScanAttach|" & AddinDll, File.ReadAllText(ADXAddinModule.AddinListFile).Trim())
                   OutlookHost.Register(AddinDll, False)
                   Assert.Equal("", File.ReadAllText(ADXAddinModule.AddinListFile).Trim())
                   Assert.Empty(OutlookHost.LoadAddins(New Outlook.Application))
               End Sub)
    End Sub

    ''' <summary>
    ''' fr-FR translates only the ribbon labels and leaves the toolbar in English, while nl-NL
    ''' translates both. "&amp;&amp;" is how a literal ampersand appears in button text.
    ''' </summary>
    <Theory>
    <InlineData("en-US", "Scan && Attach", "Scan && Preview", "Scan && Attach", "Scan && Preview")>
    <InlineData("fr-FR", "Scanner et joindre", "Scanner et prévisualiser", "Scan && Attach", "Scan && Preview")>
    <InlineData("nl-NL", "Scannen && invoegen", "Scan && bekijk", "Scannen && invoegen", "Scan && bekijk")>
    Public Sub LoadingShowsRibbonAndToolbarInTheOfficeLanguage(ByVal culture As String, ByVal ribbonAttach As String, ByVal ribbonPreview As String, ByVal barAttach As String, ByVal barPreview As String)
        Ui.Run(Sub()
                   ' The culture must be set before StartOutlook, because the labels are chosen
                   ' when the add-in loads. Otherwise Ui.Run runs every body under the invariant
                   ' culture.
                   Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
                   Dim window As NewMailWindow = StartOutlook()
                   Assert.Equal({ribbonAttach, ribbonPreview}, {RibbonButton(window, 0).Text, RibbonButton(window, 1).Text})
                   Assert.Equal({barAttach, barPreview}, window.Toolbar.Items.Cast(Of ToolStripItem).Select(Function(b) b.Text).ToArray())
                   ' The fresh Templates folder has no config file, so loading starts the trial
                   ' today. The trial is not over, the file now exists and no message box was
                   ' shown.
                   Assert.False(ModLicentie.pboolDertigDagenZijnVoorbij)
                   Assert.True(File.Exists(Path.Combine(Ui.Templates, "config.dotx")))
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    ''' <summary>
    ''' A start 20 days back is inside the trial. A start 40 days back is past it, and a start 40
    ''' days ahead counts as ended too, so the check works on the distance in either direction.
    ''' </summary>
    <Theory>
    <InlineData(-20, False)>
    <InlineData(-40, True)>
    <InlineData(40, True)>
    Public Sub TrialEndsThirtyDaysFromItsStartEitherWay(ByVal daysFromStart As Integer, ByVal ended As Boolean)
        Ui.Run(Sub()
                   TrialStarted(Today.AddDays(daysFromStart))
                   Dim window As NewMailWindow = StartOutlook()
                   Assert.Equal(ended, ModLicentie.pboolDertigDagenZijnVoorbij)
                   RibbonButton(window, 1).PerformClick()
                   window.Toolbar.Items(1).PerformClick()
                   ' The preview buttons post their work, so pumping lets that work run and any
                   ' trial-ended boxes open before they are counted. When the trial has ended no
                   ' scanner window may open.
                   Ui.Pump(300)
                   Assert.Equal(If(ended, 3, 0), Ui.Messages.Where(Function(m) m.Contains("The trial period has ended")).Count())
                   Assert.Equal(Not ended, Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
               End Sub)
    End Sub

    ''' <summary>Ribbon Scan + Attach: the modal window scans at once, attaches, saves the mail and closes.</summary>
    <Fact>
    Public Sub RibbonScanAndAttachAttachesTheScanToTheOpenMail()
        Ui.Run(Sub()
                   Dim window As NewMailWindow = StartOutlook()
                   Dim output As New StringWriter
                   ' Output is captured only around the click. The modal window scans, attaches
                   ' and closes before PerformClick returns, and it writes the attached file's
                   ' name to the console.
                   Console.SetOut(output)
                   RibbonButton(window, 0).PerformClick()
                   ' Puts a flushing writer back on standard output; otherwise later console
                   ' writes would keep going into the StringWriter.
                   Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
                   Dim attached As Outlook.Attachment = window.Mail.Attachments.Single()
                   Assert.Equal("Scan.pdf", attached.FileName)
                   ' The attachment's size must equal the size of the Scan.pdf file left in
                   ' Pictures, and the window's list shows it as "name (size bytes)".
                   Assert.Equal(New FileInfo(Path.Combine(Ui.Pictures, "Scan.pdf")).Length, attached.Size)
                   Assert.Contains("Scan.pdf", output.ToString())
                   Assert.Equal({"Scan.pdf (" & attached.Size & " bytes)"}, window.AttachmentList.Items.Cast(Of String))
                   Assert.False(Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
                   ' No "timed out" entry means the window closed itself, instead of being closed
                   ' by Ui once the deadline had passed.
                   Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("timed out"))
               End Sub)
    End Sub

    ''' <summary>Ribbon Scan + Preview: the posted message opens the window modeless, with nothing scanned yet.</summary>
    <Fact>
    Public Sub RibbonScanAndPreviewOpensTheWindowWithoutScanning()
        Ui.Run(Sub()
                   Dim window As NewMailWindow = StartOutlook()
                   RibbonButton(window, 1).PerformClick()
                   ' Right after the click no window is open yet. This shows the window is opened
                   ' from a posted message, not inside the click handler.
                   Assert.False(Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
                   Ui.PumpUntil(Function() Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
                   Dim scanner As ScanAttach.ScannerControl = Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Single()
                   Assert.False(scanner.Modal)
                   Assert.Equal(0, scanner.WebTwainThum2.HowManyImagesInBuffer)
               End Sub)
    End Sub

    ''' <summary>The toolbar buttons post 2222 (scan and attach) and 1111 (preview).</summary>
    <Fact>
    Public Sub ToolbarButtonsScanAndAttachOrPreview()
        Ui.Run(Sub()
                   Dim window As NewMailWindow = StartOutlook()
                   window.Toolbar.Items(0).PerformClick()
                   ' Waits for the attachment and for the window to close before the preview
                   ' click. The later wait then finds the preview window, not the leftover one,
                   ' and preview adds no attachment.
                   Ui.PumpUntil(Function() window.Mail.Attachments.Count() = 1)
                   Ui.PumpUntil(Function() Not Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
                   window.Toolbar.Items(1).PerformClick()
                   Ui.PumpUntil(Function() Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
                   Assert.Single(window.Mail.Attachments)
               End Sub)
    End Sub

End Class
