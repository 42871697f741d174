' Saves the user's choice to ScanAttach.ini in the local application data folder. OK writes YES
' and Cancel writes NO to ACCEPTED in the EULA section. Each handler first creates the ScanAttach
' folder when its check finds it absent, then closes with the matching DialogResult.
Imports vb = Microsoft.VisualBasic

Public Class Dialog1

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close lets the caller of ShowDialog read which button was
        ' pressed.
        Me.DialogResult = DialogResult.OK

        Dim appdata As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' Dir returns an empty string only when the folder is missing; a failing MkDir is reported.
        If vb.Len(vb.Dir(appdata & "\ScanAttach", FileAttribute.Directory)) < 1 Then
            Try
                vb.MkDir(appdata & "\ScanAttach")
            Catch
                MsgBox("eula section: no scanattach subfolder under local application data")
            End Try
        End If
        INIWrapper.WriteINIValue(appdata & "\ScanAttach\ScanAttach.ini", "EULA", "ACCEPTED", "YES")

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel

        Dim appdata As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' This check lists files inside the folder, so it is empty for an empty or missing folder;
        ' MkDir errors are ignored here.
        If vb.Len(vb.Dir(appdata & "\ScanAttach\", FileAttribute.Normal)) < 1 Then
            Try
                vb.MkDir(appdata & "\ScanAttach")
            Catch
            End Try
        End If
        INIWrapper.WriteINIValue(appdata & "\ScanAttach\ScanAttach.ini", "EULA", "ACCEPTED", "NO")

        Me.Close()
    End Sub

End Class
