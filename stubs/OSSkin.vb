' Stand-in for the SkinSoft OSSkin skin library, which can't be had here. Refresh paints the
' application's open forms in the style's colours; Shutdown gives them their own colours back.
Namespace SkinSoft.OSSkin

    Public Enum SkinStyle
        XPBlue
        XPOlive
        XPSilver
        XPRoyale
        Office2007Blue
        Office2007Black
        Office2007Silver
        VistaBlue
        VistaBlack
        VistaSilver
        AeroBlue
        AeroBlack
        AeroSilver
        MacOSXTiger
        MacOSXPanther
        MacOSXLeopard
        MacOSXiTunes
        MacOSXBrushed
    End Enum

    Public Class OSSkin
        Inherits System.ComponentModel.Component

        Public Property Style As SkinStyle

        ' Each painted control's own colours, given back by Shutdown.
        Private ReadOnly ownColours As New Dictionary(Of Control, Color())

        Private Shared Function BackColorOf(ByVal style As SkinStyle) As Color
            Select Case style
                Case SkinStyle.XPBlue : Return Color.FromArgb(196, 215, 247)
                Case SkinStyle.XPOlive : Return Color.FromArgb(222, 228, 196)
                Case SkinStyle.XPSilver : Return Color.FromArgb(224, 223, 227)
                Case SkinStyle.XPRoyale : Return Color.FromArgb(206, 216, 240)
                Case SkinStyle.Office2007Blue : Return Color.FromArgb(191, 219, 255)
                Case SkinStyle.Office2007Black : Return Color.FromArgb(83, 83, 83)
                Case SkinStyle.Office2007Silver : Return Color.FromArgb(208, 212, 221)
                Case SkinStyle.VistaBlue : Return Color.FromArgb(185, 209, 234)
                Case SkinStyle.VistaBlack : Return Color.FromArgb(48, 48, 48)
                Case SkinStyle.VistaSilver : Return Color.FromArgb(215, 218, 222)
                Case SkinStyle.AeroBlue : Return Color.FromArgb(169, 202, 238)
                Case SkinStyle.AeroBlack : Return Color.FromArgb(64, 64, 72)
                Case SkinStyle.AeroSilver : Return Color.FromArgb(226, 230, 236)
                Case SkinStyle.MacOSXTiger : Return Color.FromArgb(232, 232, 232)
                Case SkinStyle.MacOSXPanther : Return Color.FromArgb(220, 224, 230)
                Case SkinStyle.MacOSXLeopard : Return Color.FromArgb(200, 200, 200)
                Case SkinStyle.MacOSXiTunes : Return Color.FromArgb(176, 184, 196)
                Case Else : Return Color.FromArgb(190, 186, 174)
            End Select
        End Function

        Public Sub Refresh()
            Dim back As Color = BackColorOf(Style)
            Dim fore As Color = If(back.GetBrightness() < 0.4, Color.White, Color.Black)
            For Each form As Form In Application.OpenForms
                Paint(form, back, fore)
            Next
        End Sub

        Private Sub Paint(ByVal target As Control, ByVal back As Color, ByVal fore As Color)
            If Not ownColours.ContainsKey(target) Then ownColours(target) = {target.BackColor, target.ForeColor}
            target.BackColor = back
            target.ForeColor = fore
            For Each child As Control In target.Controls
                If TypeOf child Is Panel OrElse TypeOf child Is GroupBox OrElse TypeOf child Is ToolStrip _
                    OrElse TypeOf child Is Label OrElse TypeOf child Is CheckBox OrElse TypeOf child Is RadioButton Then
                    Paint(child, back, fore)
                End If
            Next
        End Sub

        Public Sub Shutdown()
            For Each pair As KeyValuePair(Of Control, Color()) In ownColours
                pair.Key.BackColor = pair.Value(0)
                pair.Key.ForeColor = pair.Value(1)
            Next
            ownColours.Clear()
        End Sub
    End Class

End Namespace
