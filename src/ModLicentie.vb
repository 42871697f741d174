Imports System.Runtime.InteropServices
Imports System.net
Imports Scripting
Module ModLicentie
	Public pboolDertigDagenZijnVoorbij As Boolean
	Public PboolwegaanIetsleuksdoen As Boolean
	Public pboolLicentieCorrect As Boolean
	Public pcstrLICENTIEHOUDER, CONSTLICENSE As String
    Public pcintAANTALUSERS As Integer
    Public pcstrVERLOOPDATUM As String
	''' <summary>
	''' Set to False only when the license file is found; otherwise it keeps whatever value it
	''' already had.
	''' </summary>
	Public pvboolDemoVersie As Boolean
	Public DatumLaatsteControle As Date = ("1-1-1900")

	''' <summary>
	''' Asks a Scripting FileSystemObject whether the path exists; if an exception occurs, it shows
	''' the exception and returns the default False.
	''' </summary>
	Function FileExists(ByVal sf As String) As Boolean
		Try
			cw("lA1")
			Dim fso As New FileSystemObject
			cw("lA2")
			If fso Is Nothing Then
				cw("lA3")
				MsgBox("FSO error", 16)
				FileExists = False
			End If
			If fso.FileExists(sf) Then
				cw("lA4")
				FileExists = True
			Else
				FileExists = False
				cw("lA5")
			End If
			fso = Nothing
		Catch ex As Exception
			Dim er As Exception = ex
			MsgBox(er)
		End Try
	End Function

	''' <summary>
	''' Appends one timestamped line, followed by the optional var text, to LOG.TXT in a ScanAttach
	''' folder under local application data, creating the folder first when Dir finds nothing.
	''' </summary>
	Sub cw(ByVal txt As String, Optional ByVal var As String = "")
		Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
		If Len(Dir(folder & "\ScanAttach", vbDirectory)) < 1 Then
			Try
				MkDir(folder & "\ScanAttach")
			Catch
				MsgBox("logwrapper; Problem creating ScanAttach folder in local application data folder")
			End Try
		End If
		Dim f As New System.IO.FileStream(folder & "\ScanAttach\LOG.TXT", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
		Dim sw As New System.IO.StreamWriter(f)
		' OpenOrCreate starts writing at offset zero, so without this seek each call would
		' overwrite the start of the log instead of appending.
		sw.BaseStream.Seek(0, IO.SeekOrigin.End)
		sw.WriteLine(Now & " " & txt & " " & var.ToString())
		sw.Close()
	End Sub

	''' <summary>
	''' Makes sure config.dotx exists in the Templates folder, then reads a day, month and year from
	''' fixed positions in its first three lines; the outcome is reported only through
	''' pboolDertigDagenZijnVoorbij.
	''' </summary>
	Function DERTIGDAGEN() As Boolean
		Dim LastLine As Integer = 0
		Dim LeesVanA As IO.StreamReader
		Dim datLaatsteUpdate As Date
		Dim LaatsteUpdateDag As Integer
		Dim LaatsteUpdatemaand As Integer
		Dim LaatsteUpdatejaar As Integer

		Try
			Dim strLocatieVanConfig As String = Environment.GetFolderPath(Environment.SpecialFolder.Templates)
			Dim strLocatieVanDefaultTiff As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
			'copy config.dotx from LocationOfDefaultTiff to LocationOfConfig
            If Not System.IO.File.Exists(strLocatieVanConfig & "\config.dotx") Then
                cw("l1")
                'als default.tiff bestaat dan is dat misschien config.dotx
9:              If System.IO.File.Exists(strLocatieVanDefaultTiff & "\default.tiff") Then
                    cw("l2")
                    ' The copy in Pictures is used to restore config.dotx, so a deleted
                    ' config.dotx comes back with its first date instead of a new one.
                    FileSystem.FileCopy(strLocatieVanDefaultTiff & "\default.tiff", strLocatieVanConfig & "\config.dotx")
                    cw("l3")
13:
                Else
                    cw("l3a")
                    Dim MyFile As New IO.StreamWriter(strLocatieVanConfig & "\config.dotx", True)
                    cw("l4")
                    MyFile.WriteLine("9295 99482 5720 482162" & Year(Now) & "32 2728 4748 17719 30301 3939")
                    MyFile.WriteLine("76328 02201 " & Month(Now) & " 33 223923 20303 32993 3030 2003 30 4040 22")
                    MyFile.WriteLine("7744 565 3422 7788 30" & DateAndTime.Day(Now) & " 73 20303 3229 0985 4226 7842 9756")
                    MyFile.WriteLine("1943 22 3 323323 223 23" & Month(Now) & "92393939 39393 393 39 39 3")
                    MyFile.WriteLine("235 234 28 45" & Year(Now) & "2 7438 4748 36 634 338")
                    MyFile.WriteLine("468 3466 125 8526 6" & DateAndTime.Day(Now) & " 53 126 3229 346 4226 7842 9756")
                    MyFile.Close()
                    cw("l5")
                    ' Keeps a second copy as default.tiff, which the branch above uses to restore
                    ' config.dotx.
                    FileSystem.FileCopy(strLocatieVanConfig & "\config.dotx", strLocatieVanDefaultTiff & "\default.tiff")
                    cw("l6")
                End If
            End If
			'If It Exists, Read The Date Of The Last Update

26:			LeesVanA = New IO.StreamReader(strLocatieVanConfig & "\config.dotx")
			LaatsteUpdateJaar = Mid(LeesVanA.ReadLine(), 23, 4)
			' A one-digit month such as 3 reads as "3 " and still converts to 3.
			LaatsteUpdateMaand = Mid(LeesVanA.ReadLine(), 13, 2)
			LaatsteUpdateDag = Mid(LeesVanA.ReadLine(), 22, 2)
			' Non-numeric text or an impossible date throws here; the Catch logs it and leaves the
			' flag unchanged.
			datLaatsteUpdate = DateSerial(LaatsteUpdateJaar, LaatsteUpdateMaand, LaatsteUpdateDag)

			LeesVanA.Close()

			'Analyse
			cw("l7")
			' A stored date more than 30 days in the past, or more than 30 days in the future,
			' sets the flag; 31 days counts, 30 does not.
			If DateDiff(DateInterval.Day, datLaatsteUpdate, Now()) > 30 Then
				cw("l8")
35:				pboolDertigDagenZijnVoorbij = True
				Exit Function
			ElseIf DateDiff(DateInterval.Day, Now(), datLaatsteUpdate) > 30 Then
39:				pboolDertigDagenZijnVoorbij = True
40:				Exit Function
			Else
41:				pboolDertigDagenZijnVoorbij = False

				'Einde Analyse
			End If
		Catch exx As Exception
			Dim er As Exception = exx
			cw(er.ToString)
		End Try
	End Function

	Public Sub LICENTIEUITLEZEN()
		'dit gebeurt bij opstart van ScanAttach
        Dim fso As Object
        Dim configFile As Object
        cw("l1")

        ' Any error jumps to Err_Handler, including a user-count tail that cannot convert to
        ' Integer.
        On Error GoTo Err_Handler
1:      fso = New Scripting.FileSystemObject
        cw("l2")

        If fso Is Nothing Then
            MsgBox("Please download and install windows scripting host from the Microsoft website", vbCritical)
        End If
        Dim gVARline As String

2:      If FileExists(CONSTLICENSE) Then
            cw("l3")
            configFile = fso.OpenTextFile(CONSTLICENSE, 1)
            'ConstanteTekst heeft al .TXT in zich. Wat later de opbouw van de volgende regels enz bemoeilijkt
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            configFile.ReadLine()
            gVARline = Trim(Microsoft.VisualBasic.Right(configFile.ReadLine, 4))
            'lijn 11
            pcintAANTALUSERS = gVARline
            gVARline = configFile.ReadLine
            gVARline = Microsoft.VisualBasic.Right(gVARline, 25)
            pcstrLICENTIEHOUDER = Trim(gVARline)
            gVARline = configFile.ReadLine
            gVARline = Microsoft.VisualBasic.Right(gVARline, 2)
            Dim strDag As String = configFile.ReadLine
            'lijn 14
            strDag = Microsoft.VisualBasic.Right(strDag, 2)
            gVARline = gVARline & "-" & strDag
            'lijn 15
            configFile.ReadLine()
            strDag = configFile.ReadLine
            'lijn 16
            strDag = Microsoft.VisualBasic.Right(strDag, 2)
            gVARline = gVARline & "-" & strDag
20:         pcstrVERLOOPDATUM = gVARline
            configFile.Close()
            configFile = Nothing
            ' Logs the demo flag as it was before it is cleared on the next line.
            cw("l4", pvboolDemoVersie.ToString())
23:         pvboolDemoVersie = False
        End If
        fso = Nothing

25:     If pcstrLICENTIEHOUDER = "Demo-Version" Then
            ' DERTIGDAGEN catches its own exceptions, so the result of the demo check arrives only
            ' through its flag.
            cw("l5")
26:         DERTIGDAGEN()
27:         Err.Clear()
        End If
        ' Stops normal flow from falling through into the error handler.
        Exit Sub
Err_Handler:
        cw("l6")
31:     MsgBox(Err.Number & " " & Err.Description & " " & Err.Source)
    End Sub
End Module
