' Stand-in for the Add-in Express framework (AddinExpress.MSO), which can't be had here.
' Only the members that ScanAttach calls, plus what the Outlook stand-in (OutlookHost) needs to
' register, load and drive an add-in module: the host raises the module's events and clicks its
' controls through the Raise*/PerformClick members.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

Namespace AddinExpress.MSO

    Public Enum ADXOfficeHostApp
        ohaOutlook = 4
    End Enum

    Public Enum ADXRibbons
        msrOutlookMailCompose = 2
    End Enum

    Public Enum ADXMsoButtonStyle
        adxMsoButtonIconAndWrapCaption = 7
    End Enum

    Public Interface IRibbonControl
    End Interface

    Public Class ADXSendMessageEventArgs
        Inherits EventArgs
        Public ReadOnly Message As Integer
        Public Sub New(ByVal message As Integer)
            Me.Message = message
        End Sub
    End Class

    ''' <summary>
    ''' The add-in module. The host program sets HostApplication and raises the events.
    ''' </summary>
    Public Class ADXAddinModule
        Inherits Component

        Public Property AddinName As String
        Public Property RegisterForAllUsers As Boolean
        Public Property SupportedApps As ADXOfficeHostApp
        Public Property HostApplication As Object

        Public Event AddinInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String)
        Public Event OnSendMessage(ByVal sender As Object, ByVal e As ADXSendMessageEventArgs)

        ' A window of the thread that sends: posted messages come back through its queue.
        Private messageWindow As Control

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>
        ''' Posts the message: OnSendMessage runs later, on the module's thread, as a window
        ''' message would.
        ''' </summary>
        Public Sub SendMessage(ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr)
            If messageWindow Is Nothing Then
                messageWindow = New Control
                messageWindow.CreateControl()
            End If
            messageWindow.BeginInvoke(New Action(Sub() RaiseEvent OnSendMessage(Me, New ADXSendMessageEventArgs(msg))))
        End Sub

        Public Sub RaiseAddinInitialize()
            RaiseEvent AddinInitialize(Me, EventArgs.Empty)
        End Sub

        Public Sub RaiseRibbonBeforeCreate(ByVal ribbonId As String)
            RaiseEvent OnRibbonBeforeCreate(Me, ribbonId)
        End Sub

        ''' <summary>
        ''' The stand-in's list of Outlook add-ins: one line "ProgId|Guid|AddinName|assembly path"
        ''' each.
        ''' </summary>
        Public Shared ReadOnly Property AddinListFile As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "OutlookStandIn", "AddIns.txt")
            End Get
        End Property

        Public Shared Sub ADXRegister(ByVal t As Type)
            Dim moduleInstance As ADXAddinModule = DirectCast(Activator.CreateInstance(t), ADXAddinModule)
            Dim lines As List(Of String) = OtherAddins(t)
            lines.Add(String.Join("|", ProgIdOf(t), t.GUID.ToString("B").ToUpperInvariant(), moduleInstance.AddinName, t.Assembly.Location))
            moduleInstance.Dispose()
            Directory.CreateDirectory(Path.GetDirectoryName(AddinListFile))
            File.WriteAllLines(AddinListFile, lines)
        End Sub

        Public Shared Sub ADXUnregister(ByVal t As Type)
            If File.Exists(AddinListFile) Then File.WriteAllLines(AddinListFile, OtherAddins(t))
        End Sub

        Public Shared Function ProgIdOf(ByVal t As Type) As String
            Dim attributes As Object() = t.GetCustomAttributes(GetType(ProgIdAttribute), False)
            If attributes.Length = 0 Then Return t.FullName
            Return DirectCast(attributes(0), ProgIdAttribute).Value
        End Function

        Private Shared Function OtherAddins(ByVal t As Type) As List(Of String)
            Dim lines As New List(Of String)
            If File.Exists(AddinListFile) Then
                For Each line As String In File.ReadAllLines(AddinListFile)
                    If line <> "" AndAlso line.Split("|"c)(0) <> ProgIdOf(t) Then lines.Add(line)
                Next
            End If
            Return lines
        End Function
    End Class

    ''' <summary>
    ''' Base of the designer controls: each joins the container it is made with, so the host
    ''' finds it there.
    ''' </summary>
    Public MustInherit Class ADXComponent
        Inherits Component

        Public Property Caption As String
        Public Property Tag As Object
        Public ReadOnly Property Controls As New List(Of ADXComponent)

        Protected Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ADXRibbonTab
        Inherits ADXComponent
        Public Property Id As String
        Public Property IdMso As String
        Public Property Ribbons As ADXRibbons
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXComponent
        Public Property Id As String
        Public Property ImageTransparentColor As Color
        Public Property InsertAfterIdMso As String
        Public Property Ribbons As ADXRibbons
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonButton
        Inherits ADXComponent
        Implements IRibbonControl

        Public Property Id As String
        Public Property Description As String
        Public Property Image As Integer
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color
        Public Property KeyTip As String
        Public Property Ribbons As ADXRibbons
        Public Property SuperTip As String

        Public Event OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Sub PerformClick()
            RaiseEvent OnClick(Me, Me, False)
        End Sub
    End Class

    Public Class ADXOlInspectorCommandBar
        Inherits ADXComponent
        Public Property CommandBarName As String
        Public Property CommandBarTag As String
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXComponent

        Public Property AfterID As Integer
        Public Property ControlTag As String
        Public Property Image As Integer
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color
        Public Property Style As ADXMsoButtonStyle
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
        Public Property TooltipText As String

        Public Event Click(ByVal sender As Object)

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Sub PerformClick()
            RaiseEvent Click(Me)
        End Sub
    End Class

End Namespace
