' Stand-in for Outlook's object model (Outlook and Office interop types), which can't be had here.
' Only the members that ScanAttach calls; the new-mail window of OutlookHost shows the mail.
Imports System.IO

Namespace Office
    Public Enum MsoAppLanguageID
        msoLanguageIDUI = 2
    End Enum
End Namespace

Namespace Outlook

    Public Enum OlAttachmentType
        olByValue = 1
    End Enum

    Public Interface _Application
        Function ActiveInspector() As Inspector
        ReadOnly Property LanguageSettings As LanguageSettings
    End Interface

    Public Class Application
        Implements _Application

        Friend Inspectors As New List(Of Inspector)

        Public Function ActiveInspector() As Inspector Implements _Application.ActiveInspector
            If Inspectors.Count = 0 Then Return Nothing
            Return Inspectors(Inspectors.Count - 1)
        End Function

        Public ReadOnly Property LanguageSettings As New LanguageSettings Implements _Application.LanguageSettings
    End Class

    Public Class LanguageSettings
        ''' <summary>The Office UI language is the UI culture's.</summary>
        Public ReadOnly Property LanguageID(ByVal id As Office.MsoAppLanguageID) As Integer
            Get
                ' The id argument is ignored, unlike Outlook, which answers for the setting asked.
                Return Globalization.CultureInfo.CurrentUICulture.LCID
            End Get
        End Property
    End Class

    Public Class Inspector
        Public Property CurrentItem As Object
    End Class

    Public Class MailItem
        Public ReadOnly Property Attachments As New Attachments

        ''' <summary>Raised by Save, so that the window showing the mail lists its attachments.</summary>
        Public Event Saved As EventHandler

        Public Sub Save()
            ' Nothing is stored, unlike Outlook, which saves the item; this only prints the
            ' attachments and raises Saved.
            For Each item As Attachment In Attachments
                Console.WriteLine("{0}	{1}", item.FileName, item.Size)
            Next
            RaiseEvent Saved(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Attachments
        Implements IEnumerable(Of Attachment)

        Private ReadOnly items As New List(Of Attachment)

        ''' <summary>By value: the file's bytes are taken now.</summary>
        Public Function Add(ByVal source As Object, ByVal type As Object) As Attachment
            ' The type argument is ignored, so every attachment is by value, unlike Outlook.
            Dim item As New Attachment(Path.GetFileName(CStr(source)), File.ReadAllBytes(CStr(source)))
            items.Add(item)
            Return item
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Attachment) Implements IEnumerable(Of Attachment).GetEnumerator
            Return items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Public ReadOnly FileName As String
        Public ReadOnly Data As Byte()

        Public Sub New(ByVal fileName As String, ByVal data As Byte())
            Me.FileName = fileName
            Me.Data = data
        End Sub

        Public ReadOnly Property Size As Integer
            Get
                Return Data.Length
            End Get
        End Property
    End Class

End Namespace
