' Defines a Windows Forms form holding two Dynamsoft TWAIN controls, a timer and a group box, plus
' private state for a document count, an image type, four edge coordinates and UI culture
' resources. The constructor builds the designer layout, and Dispose releases the shared component
' container before the base form cleans up.
Imports Scripting
Imports System.Threading
Imports System.Resources
Imports System.Collections
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ScannerControl
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Twain2 As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain
    Friend WithEvents WebTwainThum2 As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain

#Region "Const and Event"
    Const panel2widthratio As Integer = 1
    ''' <summary>
    ''' Shared, so handlers attach through the class itself rather than to any one form instance.
    ''' </summary>
    Public Shared Event Done As DoneEventHandler

#End Region


#Region "declaration"


    Dim boolEULAOK As Boolean = False
    Dim iDocumentCounter As Integer
    Dim sImageType As Int16
    Dim loadingdone As Boolean = False
    Dim iLeft As Integer
    Dim iTop As Integer
    Dim iRight As Integer
    Dim iBottom As Integer

    Private Switch As Switch = New Switch
    Private ImageSize As ImageSize = New ImageSize

    Dim sUICulture As String
    Dim rm As ResourceManager
    Dim htUICultures As Hashtable

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is Nothing until the designer creates it, and a finalizer call (disposing
        ' False) must skip managed cleanup.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
