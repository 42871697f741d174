' Stand-in for Outlook itself, a host program that can't be had here: it registers add-ins as
' regasm does, loads the registered ones as Outlook does, and opens one new-mail window that shows
' their ribbon tab and toolbar buttons and the mail's attachments.
'   OutlookStandIn.exe /regserver <dll>     calls the dll's ComRegisterFunction methods
'   OutlookStandIn.exe /unregserver <dll>   calls its ComUnregisterFunction methods
'   OutlookStandIn.exe                      loads the add-ins and opens the new-mail window
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO

Public Module OutlookHost

    Public Function Main(ByVal args As String()) As Integer
        If args.Length = 2 AndAlso (args(0) = "/regserver" OrElse args(0) = "/unregserver") Then
            Register(args(1), args(0) = "/regserver")
            Return 0
        End If
        ' A Windows profile always has these folders.
        For Each folder As Environment.SpecialFolder In {Environment.SpecialFolder.Templates, Environment.SpecialFolder.MyPictures, Environment.SpecialFolder.LocalApplicationData}
            Directory.CreateDirectory(Environment.GetFolderPath(folder))
        Next
        Dim app As New Outlook.Application
        Dim window As New NewMailWindow(app)
        window.ShowAddins(LoadAddins(app))
        Application.Run(window)
        Return 0
    End Function

    ''' <summary>As regasm: each type's ComRegisterFunction (ComUnregisterFunction) method is called with the type.</summary>
    Public Sub Register(ByVal dll As String, ByVal install As Boolean)
        Dim wanted As Type = If(install, GetType(ComRegisterFunctionAttribute), GetType(ComUnregisterFunctionAttribute))
        For Each t As Type In Assembly.LoadFrom(Path.GetFullPath(dll)).GetTypes()
            For Each method As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                If method.IsDefined(wanted, False) Then method.Invoke(Nothing, {t})
            Next
        Next
    End Sub

    ''' <summary>Creates each add-in of the list by its ProgId and starts it as Outlook does.</summary>
    Public Function LoadAddins(ByVal app As Outlook.Application) As List(Of ADXAddinModule)
        Dim modules As New List(Of ADXAddinModule)
        If Not File.Exists(ADXAddinModule.AddinListFile) Then Return modules
        For Each line As String In File.ReadAllLines(ADXAddinModule.AddinListFile)
            Dim fields As String() = line.Split("|"c)
            If fields.Length < 4 Then Continue For
            Dim moduleType As Type = Assembly.LoadFrom(fields(3)).GetTypes().First(Function(t) ADXAddinModule.ProgIdOf(t) = fields(0))
            Dim addin As ADXAddinModule = DirectCast(Activator.CreateInstance(moduleType), ADXAddinModule)
            addin.HostApplication = app
            addin.RaiseAddinInitialize()
            addin.RaiseRibbonBeforeCreate("Microsoft.Outlook.Mail.Compose")
            modules.Add(addin)
        Next
        Return modules
    End Function

End Module

''' <summary>Outlook's new-mail window: the active inspector, with its mail.</summary>
Public Class NewMailWindow
    Inherits Form

    Public ReadOnly Mail As New Outlook.MailItem
    Public ReadOnly Ribbon As New TabControl With {.Dock = DockStyle.Top, .Height = 110}
    Public ReadOnly Toolbar As New ToolStrip
    Public ReadOnly AttachmentList As New ListBox With {.Dock = DockStyle.Bottom, .Height = 90}
    Private ReadOnly tips As New ToolTip

    Public Sub New(ByVal app As Outlook.Application)
        Text = "Untitled - Message"
        ClientSize = New Size(640, 480)
        Controls.Add(New TextBox With {.Multiline = True, .Dock = DockStyle.Fill})
        Controls.Add(AttachmentList)
        Controls.Add(Ribbon)
        Controls.Add(Toolbar)
        app.Inspectors.Add(New Outlook.Inspector With {.CurrentItem = Mail})
        AddHandler Mail.Saved, Sub()
                                   AttachmentList.Items.Clear()
                                   For Each item As Outlook.Attachment In Mail.Attachments
                                       AttachmentList.Items.Add(item.FileName & " (" & item.Size & " bytes)")
                                   Next
                               End Sub
    End Sub

    ''' <summary>Adds each add-in's ribbon tabs (groups, buttons) and inspector toolbar buttons.</summary>
    Public Sub ShowAddins(ByVal modules As List(Of ADXAddinModule))
        For Each addin As ADXAddinModule In modules
            For Each part As Object In addin.GetContainer().Components
                If TypeOf part Is ADXRibbonTab Then
                    Dim page As New TabPage(DirectCast(part, ADXRibbonTab).Caption)
                    For Each group As ADXComponent In DirectCast(part, ADXRibbonTab).Controls
                        Dim box As New FlowLayoutPanel With {.Dock = DockStyle.Left, .Width = 320}
                        box.Controls.Add(New Label With {.Text = group.Caption, .AutoSize = True})
                        For Each ribbonButton As ADXRibbonButton In group.Controls
                            Dim button As New Button With {.Text = ribbonButton.Caption, .AutoSize = True}
                            tips.SetToolTip(button, ribbonButton.SuperTip)
                            AddHandler button.Click, Sub() ribbonButton.PerformClick()
                            box.Controls.Add(button)
                        Next
                        page.Controls.Add(box)
                    Next
                    Ribbon.TabPages.Add(page)
                ElseIf TypeOf part Is ADXOlInspectorCommandBar Then
                    For Each barButton As ADXCommandBarButton In DirectCast(part, ADXOlInspectorCommandBar).Controls
                        Dim button As New ToolStripButton(barButton.Caption) With {.ToolTipText = barButton.TooltipText}
                        AddHandler button.Click, Sub() barButton.PerformClick()
                        Toolbar.Items.Add(button)
                    Next
                End If
            Next
        Next
    End Sub
End Class
