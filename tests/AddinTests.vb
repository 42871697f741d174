Imports System.IO
Imports System.Globalization
Imports AddinExpress.MSO

''' <summary>J1, J2 and the trial check: the add-in as the Outlook stand-in registers and loads it.</summary>
Public Class AddinTests

    Friend Shared ReadOnly AddinDll As String = GetType(ScanAttach.AddinModule).Assembly.Location

    ''' <summary>Registers the add-in, loads it as Outlook does and opens the new-mail window.</summary>
    Friend Shared Function StartOutlook() As NewMailWindow
        OutlookHost.Register(AddinDll, True)
        Dim app As New Outlook.Application
        Dim window As New NewMailWindow(app)
        window.ShowAddins(OutlookHost.LoadAddins(app))
        window.Show()
        Return window
    End Function

    Friend Shared Function RibbonButton(ByVal window As NewMailWindow, ByVal index As Integer) As Button
        Return window.Ribbon.TabPages(0).Controls(0).Controls.OfType(Of Button)().ElementAt(index)
    End Function

    ''' <summary>Writes the trial's config.dotx as if the trial had started on the given day.</summary>
    Private Shared Sub TrialStarted(ByVal day As Date)
        File.WriteAllLines(Path.Combine(Ui.Templates, "config.dotx"), {
            "9295 99482 5720 482162" & day.Year & "32 2728", "76328 02201 " & day.Month & " 33 2239", "7744 565 3422 7788 30" & day.Day & " 73 20303"})
    End Sub

    <Fact>
    Public Sub RegisterPutsTheAddinInOutlooksListAndUnregisterTakesItOut()
        Ui.Run(Sub()
                   OutlookHost.Register(AddinDll, True)
                   Assert.Equal("ScanAttach.AddinModule|{462485E3-DEA7-4C33-A3D4-6ACC4457362B}|ScanAttach|" & AddinDll, File.ReadAllText(ADXAddinModule.AddinListFile).Trim())
                   OutlookHost.Register(AddinDll, False)
                   Assert.Equal("", File.ReadAllText(ADXAddinModule.AddinListFile).Trim())
                   Assert.Empty(OutlookHost.LoadAddins(New Outlook.Application))
               End Sub)
    End Sub

    <Theory>
    <InlineData("en-US", "Scan && Attach", "Scan && Preview", "Scan && Attach", "Scan && Preview")>
    <InlineData("fr-FR", "Scanner et joindre", "Scanner et prévisualiser", "Scan && Attach", "Scan && Preview")>
    <InlineData("nl-NL", "Scannen && invoegen", "Scan && bekijk", "Scannen && invoegen", "Scan && bekijk")>
    Public Sub LoadingShowsRibbonAndToolbarInTheOfficeLanguage(ByVal culture As String, ByVal ribbonAttach As String, ByVal ribbonPreview As String, ByVal barAttach As String, ByVal barPreview As String)
        Ui.Run(Sub()
                   Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
                   Dim window As NewMailWindow = StartOutlook()
                   Assert.Equal({ribbonAttach, ribbonPreview}, {RibbonButton(window, 0).Text, RibbonButton(window, 1).Text})
                   Assert.Equal({barAttach, barPreview}, window.Toolbar.Items.Cast(Of ToolStripItem).Select(Function(b) b.Text).ToArray())
                   Assert.False(ModLicentie.pboolDertigDagenZijnVoorbij)
                   Assert.True(File.Exists(Path.Combine(Ui.Templates, "config.dotx")))
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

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
                   Ui.Pump(300)
                   Assert.Equal(If(ended, 3, 0), Ui.Messages.Where(Function(m) m.Contains("The trial period has ended")).Count())
                   Assert.Equal(Not ended, Application.OpenForms.OfType(Of ScanAttach.ScannerControl).Any())
               End Sub)
    End Sub

End Class
