' Adds two scan commands to Outlook's mail compose window, as ribbon buttons on the new-mail tab
' and as command-bar buttons on the inspector's Standard bar, and localizes their captions from
' the Office UI language. Both command-bar buttons and the ribbon preview button route through
' this module's OnSendMessage handler with code 1111 (preview) or 2222 (attach), while the ribbon
' attach button runs the attach path inline. Each command first checks
' ModLicentie.pboolDertigDagenZijnVoorbij and shows the trial-ended message instead when it is
' True. State is handed to the scanner form through formdef: OL gets the Outlook application,
' ScannerControl the form being shown, and BoolNoInterface and BoolScanReady carry flags between
' the form and ScanDoneSignal_Done.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Resources

Imports AddinExpress.MSO

<System.Runtime.InteropServices.Guid("462485E3-DEA7-4C33-A3D4-6ACC4457362B"), System.Runtime.InteropServices.ProgId("ScanAttach.AddinModule")> _
Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

#Region "Windows Forms Designer generated code"

  Public Event Done(ByVal boolScanDone As Boolean)

  Friend WithEvents ScanAttach As AddinExpress.MSO.ADXRibbonTab
  Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
  Friend WithEvents btScanAndAttach As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents btScanAndPreview As AddinExpress.MSO.ADXRibbonButton
  ''' <summary>
  ''' A separate ScannerControl from the one shown to the user; its Done event is what triggers
  ''' ScanDoneSignal_Done.
  ''' </summary>
  Public WithEvents ScanDoneSignal As ScannerControl
  Friend WithEvents AdxOlInspectorCommandBar1 As AddinExpress.MSO.ADXOlInspectorCommandBar
  ''' <summary>
  ''' Command-bar counterparts of the two ribbon buttons, drawn from ImageList2 and localized in
  ''' AddinInitialize rather than OnRibbonBeforeCreate.
  ''' </summary>
  Friend WithEvents Cbpre2007ScanAttach As AddinExpress.MSO.ADXCommandBarButton
  Friend WithEvents CbPre2007ScanPreview As AddinExpress.MSO.ADXCommandBarButton
  Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
  'NOTE: The following procedure is required by the Component Designer
  'It can be modified using the Component Designer.
  'Do not modify it using the code editor.
  Private components As System.ComponentModel.IContainer

  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
    Me.ScanAttach = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.btScanAndAttach = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.btScanAndPreview = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxOlInspectorCommandBar1 = New AddinExpress.MSO.ADXOlInspectorCommandBar(Me.components)
    Me.Cbpre2007ScanAttach = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
    Me.CbPre2007ScanPreview = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    '
    'ScanAttach
    '
    Me.ScanAttach.Caption = "Scan & Attach"
    Me.ScanAttach.Controls.Add(Me.AdxRibbonGroup1)
    Me.ScanAttach.Id = "TabScanAttach"
    Me.ScanAttach.IdMso = "TabNewMailMessage"
    Me.ScanAttach.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose
    Me.ScanAttach.Tag = 345
    '
    'AdxRibbonGroup1
    '
    Me.AdxRibbonGroup1.Caption = "Scan Attach"
    Me.AdxRibbonGroup1.Controls.Add(Me.btScanAndAttach)
    Me.AdxRibbonGroup1.Controls.Add(Me.btScanAndPreview)
    Me.AdxRibbonGroup1.Id = "adxRibbonGroup_1a8e939e980d40b7ad6b1ec09674a785"
    Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup1.InsertAfterIdMso = "GroupNames"
    Me.AdxRibbonGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose
    '
    'btScanAndAttach
    '
    Me.btScanAndAttach.Caption = "Scan + Attach"
    Me.btScanAndAttach.Description = "Scan and attach to message directly"
    Me.btScanAndAttach.Id = "adxRibbonButton_b6673c2f9ff444438711d0de836ec7fc"
    Me.btScanAndAttach.Image = 3
    Me.btScanAndAttach.ImageList = Me.ImageList1
    Me.btScanAndAttach.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.btScanAndAttach.KeyTip = "asd"
    Me.btScanAndAttach.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose
    Me.btScanAndAttach.SuperTip = "Scan and attach to message directly with last used settings."
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "Print-2.ico")
    Me.ImageList1.Images.SetKeyName(1, "Tools.ico")
    Me.ImageList1.Images.SetKeyName(2, "Book-Search.ico")
    Me.ImageList1.Images.SetKeyName(3, "Print-2.ico")
    Me.ImageList1.Images.SetKeyName(4, "Book-Search.ico")
    '
    'btScanAndPreview
    '
    Me.btScanAndPreview.Caption = "Scan + Preview"
    Me.btScanAndPreview.Description = "Display and edit the image before attach"
    Me.btScanAndPreview.Id = "adxRibbonButton_930c97a5e1734f96ad0495bc5b74cecf"
    Me.btScanAndPreview.Image = 4
    Me.btScanAndPreview.ImageList = Me.ImageList1
    Me.btScanAndPreview.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.btScanAndPreview.KeyTip = "zxc"
    Me.btScanAndPreview.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose
    Me.btScanAndPreview.SuperTip = "Display and edit the images before attaching"
    '
    'AdxOlInspectorCommandBar1
    '
    Me.AdxOlInspectorCommandBar1.CommandBarName = "Standard"
    Me.AdxOlInspectorCommandBar1.CommandBarTag = "a3b71812-9a27-48bd-a6a1-abcc79f66c8b"
    Me.AdxOlInspectorCommandBar1.Controls.Add(Me.Cbpre2007ScanAttach)
    Me.AdxOlInspectorCommandBar1.Controls.Add(Me.CbPre2007ScanPreview)
    Me.AdxOlInspectorCommandBar1.Temporary = True
    Me.AdxOlInspectorCommandBar1.UpdateCounter = 6
    '
    'Cbpre2007ScanAttach
    '
    Me.Cbpre2007ScanAttach.AfterID = 5469
    Me.Cbpre2007ScanAttach.Caption = "Scan && Attach"
    Me.Cbpre2007ScanAttach.ControlTag = "febe2e43-9586-4e80-85e1-ceb7873bfd0a"
    Me.Cbpre2007ScanAttach.Image = 1
    Me.Cbpre2007ScanAttach.ImageList = Me.ImageList2
    Me.Cbpre2007ScanAttach.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Cbpre2007ScanAttach.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndWrapCaption
    Me.Cbpre2007ScanAttach.Tag = "eee"
    Me.Cbpre2007ScanAttach.Temporary = True
    Me.Cbpre2007ScanAttach.UpdateCounter = 12
    '
    'ImageList2
    '
    Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList2.Images.SetKeyName(0, "Book-Search.ico")
    Me.ImageList2.Images.SetKeyName(1, "Print-2.ico")
    '
    'CbPre2007ScanPreview
    '
    Me.CbPre2007ScanPreview.AfterID = 5469
    Me.CbPre2007ScanPreview.Caption = "Scan && Preview"
    Me.CbPre2007ScanPreview.ControlTag = "d8b9032b-7b17-463f-9d3b-adb688957345"
    Me.CbPre2007ScanPreview.Image = 0
    Me.CbPre2007ScanPreview.ImageList = Me.ImageList2
    Me.CbPre2007ScanPreview.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.CbPre2007ScanPreview.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndWrapCaption
    Me.CbPre2007ScanPreview.Tag = "fff"
    Me.CbPre2007ScanPreview.Temporary = True
    Me.CbPre2007ScanPreview.UpdateCounter = 10
    '
    'AddinModule
    '
    Me.AddinName = "ScanAttach"
    Me.RegisterForAllUsers = True
    Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
  End Sub

  ''' <summary>
  ''' Creates the container on demand, so a caller gets a usable container even if
  ''' InitializeComponent has not run yet.
  ''' </summary>
  Public Overrides Function GetContainer() As System.ComponentModel.IContainer
    If components Is Nothing Then
      components = New System.ComponentModel.Container
    End If
    GetContainer = components
  End Function

  ''' <summary>
  ''' Runs during COM registration and hands the type to the framework, which registers the add-in
  ''' with Outlook; RegisterForAllUsers in InitializeComponent makes that registration machine-wide.
  ''' </summary>
  <System.Runtime.InteropServices.ComRegisterFunction()> _
  Public Shared Sub AddinRegister(ByVal t As Type)
    AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
  End Sub

  <System.Runtime.InteropServices.ComUnregisterFunction()> _
  Public Shared Sub AddinUnregister(ByVal t As Type)
    AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
  End Sub

  Public Overrides Sub UninstallControls()
    MyBase.UninstallControls()
  End Sub
#End Region

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub


  ''' <summary>
  ''' SupportedApps is limited to Outlook, so the host object is expected to be Outlook's
  ''' application; DirectCast throws InvalidCastException if it is not.
  ''' </summary>
  Public ReadOnly Property OutlookApp() As Outlook._Application
    Get
      Return DirectCast(HostApplication, Outlook._Application)
    End Get
  End Property

  Private Sub btScanAndPreview_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles btScanAndPreview.OnClick

    If ModLicentie.pboolDertigDagenZijnVoorbij = True Then
      MsgBox("Thank you for testing Scan & Attach! The trial period has ended now. (more info on www.product-site.example)")
    Else
      formdef.OL = OutlookApp
      ' Opens the preview through message 1111, the same code the command-bar preview button
      ' sends, so OnSendMessage holds the only preview logic.
      Me.SendMessage(1111, IntPtr.Zero, IntPtr.Zero)
    End If

  End Sub

  Private Sub btScanAndAttach_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles btScanAndAttach.OnClick

    If ModLicentie.pboolDertigDagenZijnVoorbij = True Then
      MsgBox("Thank you for testing Scan & Attach! The trial period has ended now. (more info on www.product-site.example)")
    Else
      formdef.OL = OutlookApp

      ' Assigning a new instance to this WithEvents field rebinds ScanDoneSignal_Done to that
      ' instance; the one it replaces is disposed. The dialog shown below is a separate instance
      ' kept in formdef.ScannerControl, disposed once it closes.
      If ScanDoneSignal IsNot Nothing Then ScanDoneSignal.Dispose()
      ScanDoneSignal = New ScannerControl()

      ' frm and formdef.ScannerControl refer to the same instance, so the form can reach itself
      ' through formdef while the dialog is open.
      Dim frm As ScannerControl = New ScannerControl()
      formdef.ScannerControl = frm
      ' True on both attach paths and False on the preview path, which is how the two modes differ
      ' in formdef.
      formdef.BoolNoInterface = True
      Try
        ' ShowDialog blocks until the scanner form closes, and any exception from it is shown
        ' here.
        formdef.ScannerControl.ShowDialog()
      Catch
        ' Err is filled from the caught exception, so the box shows its number and message, and
        ' the method still goes on to dispose the form.
        MsgBox(Err.Number.ToString & " " & Err.Description.ToString)
      End Try
      ' formdef.ScannerControl still refers to this form after it is disposed.
      frm.Dispose()
    End If

  End Sub

  ''' <summary>
  ''' The result is taken from formdef.BoolScanReady, not from boolScanDone. Clearing the flag
  ''' before calling attach means a second Done for the same scan shows the timed-out message
  ''' instead of attaching again; exceptions from attach are discarded.
  ''' </summary>
  Private Sub ScanDoneSignal_Done(ByVal boolScanDone As Boolean) Handles ScanDoneSignal.Done
    formdef.BoolNoInterface = True
    If formdef.BoolScanReady = True Then
      formdef.BoolScanReady = False
      Try
        formdef.ScannerControl.attach()
      Catch
      End Try
    Else
      MsgBox("Scanning was not succesful.", MsgBoxStyle.Exclamation, "Timed Out")
    End If
    ' BoolNoInterface is True only while attach runs here and is left False afterwards.
    formdef.BoolNoInterface = False
    Try
    Catch
      MsgBox("problem closing Scanner dialog")
    End Try
  End Sub

  Private Sub AddinModule_AddinInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
    ' Demo defaults are set before LICENTIEUITLEZEN reads the license, so they hold for anything
    ' the read does not overwrite.
    pcstrLICENTIEHOUDER = "Demo-Version"
    CONSTLICENSE = "c:\License.ocx"
    pboolLicentieCorrect = True
    pvboolDemoVersie = True
    LICENTIEUITLEZEN()
    ' Uses the same expired-trial flag the command handlers check, so the message also appears
    ' once when the add-in loads.
    If pboolDertigDagenZijnVoorbij = True Then
      MsgBox("Thank you for testing Scan & Attach! The trial period has ended now. (more info on www.product-site.example)")
    End If

    Dim languageId As Integer
    ' LanguageID returns the Office UI locale ID. For example, 1043 selects the Dutch captions
    ' below, and any ID not listed falls through to the English Case Else.
    languageId = HostApplication.LanguageSettings.LanguageID(Office.MsoAppLanguageID.msoLanguageIDUI)

    ' This switch matches a different set of IDs from the ribbon switch in OnRibbonBeforeCreate. A
    ' 1031 UI, for example, gets German ribbon captions but English command-bar captions.
    Select Case languageId

      Case 7177 'English (South Africa)
        ' On a command bar a single & marks the next letter as an access key, so && is written to
        ' show one literal ampersand.
        CbPre2007ScanPreview.Caption = "Scan && Preview"
        CbPre2007ScanPreview.TooltipText = "View and edit scanned image before attaching."
        Cbpre2007ScanAttach.Caption = "Scan && Attach"
        Cbpre2007ScanAttach.TooltipText = "Scan and attach to message with last used settings"
      Case 3084 'French (Can)
        Cbpre2007ScanAttach.Caption = "Scanner et joindre"
        Cbpre2007ScanAttach.TooltipText = "Scanner un document et le joindre à l'e-mail."
        CbPre2007ScanPreview.Caption = "Scanner et prévisualiser"
        CbPre2007ScanPreview.TooltipText = "Scanner un document et le prévisualiser."
      Case 3079
        CbPre2007ScanPreview.Caption = "Scannen && Vorschau"
        CbPre2007ScanPreview.TooltipText = "Gescanntes Bild vor Hinzufügen anzeigen und bearbeiten ."
        Cbpre2007ScanAttach.Caption = "Scannen && Hinzufügen"
        Cbpre2007ScanAttach.TooltipText = "Scannen und zu Nachricht hinzufügen mit zuletzt genutzten Einstellungen"
      Case 3092 'Norw (Bok)
        CbPre2007ScanPreview.Caption = "Skann && Forhåndsvis"
        CbPre2007ScanPreview.TooltipText = "Vis og rediger skannet bilde før innsetting"
        Cbpre2007ScanAttach.Caption = "Skann && Legg ved"
        Cbpre2007ScanAttach.TooltipText = "Skann og legg ved meldingen med sist brukte innstillinger"
      Case 1043 'Nederlands (NL)
        Cbpre2007ScanAttach.Caption = "Scannen && invoegen"
        CbPre2007ScanPreview.Caption = "Scan && bekijk"
        CbPre2007ScanPreview.TooltipText = "Scan en bekijk de afbeelding alvorens in te voegen."
        Cbpre2007ScanAttach.TooltipText = "Scannen en meteen invoegen volgens laatst gebruikte instellingen."

      Case Else

        CbPre2007ScanPreview.Caption = "Scan && Preview"
        CbPre2007ScanPreview.TooltipText = "View and edit scanned image before attaching."
        Cbpre2007ScanAttach.Caption = "Scan && Attach"
        Cbpre2007ScanAttach.TooltipText = "Scan and attach to message with last used settings"

    End Select

  End Sub


  ''' <summary>
  ''' Unlike the ribbon attach button, this one leaves the trial check to OnSendMessage.
  ''' </summary>
  Private Sub Cbpre2007ScanAttach_Click(ByVal sender As Object) Handles Cbpre2007ScanAttach.Click
    SendMessage(2222, IntPtr.Zero, IntPtr.Zero)
  End Sub

  Private Sub CbPre2007ScanPreview_Click(ByVal sender As Object) Handles CbPre2007ScanPreview.Click
    SendMessage(1111, IntPtr.Zero, IntPtr.Zero)
  End Sub

  ''' <summary>
  ''' Only codes 1111 and 2222 are handled; any other message value is ignored.
  ''' </summary>
  Private Sub AddinModule_OnSendMessage(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXSendMessageEventArgs) Handles Me.OnSendMessage

    If e.Message = 1111 Then
      If ModLicentie.pboolDertigDagenZijnVoorbij = True Then
        MsgBox("Thank you for testing Scan & Attach! The trial period has ended now. (more info on www.product-site.example)")
      Else
        formdef.OL = OutlookApp
        Dim frm As ScannerControl = New ScannerControl()
        formdef.ScannerControl = frm
        ' Show is modeless, so the handler returns while the preview form stays open, and it is
        ' not disposed here.
        formdef.BoolNoInterface = False
        frm.Show()
      End If

    ElseIf e.Message = 2222 Then
      If ModLicentie.pboolDertigDagenZijnVoorbij = True Then
        MsgBox("Thank you for testing Scan & Attach! The trial period has ended now. (more info on www.product-site.example)")
      Else
        formdef.OL = OutlookApp

        ' Repeats the ribbon attach steps: the old signal instance is disposed before a new one
        ' takes its place, and the dialog form is disposed once ShowDialog returns.
        If ScanDoneSignal IsNot Nothing Then ScanDoneSignal.Dispose()
        ScanDoneSignal = New ScannerControl()

        Dim frm As ScannerControl = New ScannerControl()
        formdef.ScannerControl = frm
        formdef.BoolNoInterface = True
        formdef.ScannerControl.ShowDialog()
        frm.Dispose()

      End If
    End If
  End Sub

  ''' <summary>
  ''' Captions are set here, before the ribbon is built, for each UI language ID listed.
  ''' </summary>
  Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As System.Object, ByVal ribbonId As System.String) Handles MyBase.OnRibbonBeforeCreate

    Dim languageId As Integer
    languageId = HostApplication.LanguageSettings.LanguageID(Office.MsoAppLanguageID.msoLanguageIDUI)

    Select Case languageId

      Case 1033 'English (US)
        Me.btScanAndAttach.Caption = "Scan && Attach"
        Me.btScanAndAttach.SuperTip = "Scan and attach to message with last used settings."
        Me.btScanAndPreview.SuperTip = "View and edit scanned image before attaching."
        Me.btScanAndPreview.Caption = "Scan && Preview"
      Case 1036 'French (Standard)
        Me.btScanAndAttach.Caption = "Scanner et joindre"
        Me.btScanAndAttach.SuperTip = "Scanner un document et le joindre à l'e-mail."
        Me.btScanAndPreview.Caption = "Scanner et prévisualiser"
        Me.btScanAndPreview.SuperTip = "Scanner un document et le prévisualiser."
      Case 1031 'Duits 
        Me.btScanAndPreview.Caption = "Scannen && Vorschau"
        Me.btScanAndPreview.SuperTip = "Gescanntes Bild vor Hinzufügen anzeigen und bearbeiten ."
        Me.btScanAndAttach.Caption = "Scannen && Hinzufügen"
        Me.btScanAndAttach.SuperTip = "Scannen und zu Nachricht hinzufügen mit zuletzt genutzten Einstellungen"
      ' This case has no statements, so an Italian UI (1040) keeps the designer captions "Scan +
      ' Attach" and "Scan + Preview" rather than the English text in Case Else.
      Case 1040 'Italienen (Standard en n)
      Case 3092 'Norw (Bok)
        Me.btScanAndPreview.Caption = "Skann && Forhåndsvis"
        Me.btScanAndPreview.SuperTip = "Vis og rediger skannet bilde før innsetting"
        Me.btScanAndAttach.Caption = "Skann && Legg ved"
        Me.btScanAndAttach.SuperTip = "Skann og legg ved meldingen med sist brukte innstillinger"
      Case 1043 'Nederlands (NL)
        Me.btScanAndAttach.Caption = "Scannen && invoegen"
        Me.btScanAndAttach.SuperTip = "Scannen en meteen invoegen volgens laatst gebruikte instellingen."
        Me.btScanAndPreview.Caption = "Scan && bekijk"
        Me.btScanAndPreview.SuperTip = "Scan en bekijk de afbeelding alvorens in the voegen."

      Case Else

        Me.btScanAndAttach.Caption = "Scan && Attach"
        Me.btScanAndAttach.SuperTip = "Scan and attach to message with last used settings."
        Me.btScanAndPreview.SuperTip = "View and edit scanned image before attaching."
        Me.btScanAndPreview.Caption = "Scan && Preview"

    End Select

  End Sub
End Class
