Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one window thread with its own message loop, as the add-in runs inside
''' Outlook's; gives every run fresh folders for local application data, Pictures and Templates;
''' closes message boxes and the licence dialog as a user would, and records what they said.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>How the licence agreement is answered when it opens: "accept", "decline" or "".</summary>
    Public Eula As String = "accept"
    Public AppData, Pictures, Templates As String

    Private uiThread As Thread
    Private host As Form
    Private deadline As Date = Date.MaxValue

    Private Sub Start()
        If uiThread IsNot Nothing Then Exit Sub
        Dim ready As New ManualResetEvent(False)
        uiThread = New Thread(Sub()
                                  host = New Form
                                  Dim handle As IntPtr = host.Handle
                                  Dim closer As New System.Windows.Forms.Timer With {.Interval = 50}
                                  AddHandler closer.Tick, AddressOf CloseBoxes
                                  closer.Start()
                                  ready.Set()
                                  Application.Run()
                              End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.WaitOne()
    End Sub

    Private Sub CloseBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Now > deadline AndAlso f IsNot host Then
                ' A test that waits on a window nobody closes: end it, so the run goes on.
                Messages.Add("timed out on " & f.Text)
                f.Close()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf TypeOf f Is ScanAttach.Dialog1 AndAlso Eula <> "" Then
                DirectCast(f.Controls.Find(If(Eula = "accept", "OK_Button", "Cancel_Button"), True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Runs body on the window thread with fresh folders, closing every form it left open.</summary>
    Public Sub Run(ByVal body As Action)
        Start()
        Dim root As String = Path.Combine(Path.GetTempPath(), "scanattach-tests", Guid.NewGuid().ToString("N"))
        AppData = Path.Combine(root, "data")
        Pictures = Path.Combine(root, "Pictures")
        Templates = Path.Combine(root, "Templates")
        For Each folder As String In {AppData, Pictures, Templates}
            Directory.CreateDirectory(folder)
        Next
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", AppData)
        Environment.SetEnvironmentVariable("XDG_PICTURES_DIR", Pictures)
        Environment.SetEnvironmentVariable("XDG_TEMPLATES_DIR", Templates)
        Environment.SetEnvironmentVariable("TWAIN_SOURCES", Path.Combine(root, "scanner"))
        Sheet(Path.Combine(root, "scanner", "Feeder", "01.png"), Color.Red)
        Sheet(Path.Combine(root, "scanner", "Feeder", "02.png"), Color.Green)
        Sheet(Path.Combine(root, "scanner", "Feeder", "03.png"), Color.Blue)
        Sheet(Path.Combine(root, "scanner", "Flatbed", "page.png"), Color.Orange)
        Messages.Clear()
        Eula = "accept"
        Dim failure As Exception = Nothing
        deadline = Now.AddSeconds(60)
        host.Invoke(New Action(Sub()
                                   Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.InvariantCulture
                                   Try
                                       body()
                                   Catch ex As Exception
                                       failure = ex
                                   Finally
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If f IsNot host Then f.Dispose()
                                       Next
                                   End Try
                               End Sub))
        deadline = Date.MaxValue
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A 192 x 288 sheet at 96 dpi (the dpi libgdiplus gives PNG files), so 200 x 300 pixels at 100 dpi,
    ''' in the colour, with black bars across its top and down its left.</summary>
    Private Sub Sheet(ByVal file As String, ByVal colour As Color)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using page As New Bitmap(192, 288)
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(colour)
                g.FillRectangle(Brushes.Black, 0, 0, 192, 29)
                g.FillRectangle(Brushes.Black, 0, 0, 19, 288)
            End Using
            page.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>Opens the scanner window as Scan + Preview does.</summary>
    Public Function OpenWindow() As ScanAttach.ScannerControl
        ScanAttach.formdef.BoolNoInterface = False
        Dim window As New ScanAttach.ScannerControl
        window.Show()
        Return window
    End Function

    Public ReadOnly Property Ini As String
        Get
            Return Path.Combine(AppData, "ScanAttach", "ScanAttach.ini")
        End Get
    End Property

    ''' <summary>Lets the message loop run until the condition holds, or fails after ten seconds.</summary>
    Public Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(10)
        While Not condition()
            If Now > deadline Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Sub Pump(ByVal milliseconds As Integer)
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        PumpUntil(Function() Now > deadline)
    End Sub
End Module
