' Stand-in for the scanner device behind the TWAIN control (a plain stand-in, used only by
' DynamicDotNetTwain). The sources are the sub-folders, sorted by name, of the folder that the
' environment variable TWAIN_SOURCES names; each image file in a source folder is a sheet, in name
' order. Scanning a sheet scales it from its own dpi to the asked resolution and turns it into the
' asked colour mode.
' Pages are always 24bpp RGB bitmaps: libgdiplus can't draw on indexed bitmaps and can't save 1bpp
' TIFF, so a black and white page holds only pure black and white pixels and a gray page only gray
' ones (R = G = B). The colour mode of a page is read back from its pixels (Kind), so it survives
' the clipboard and every edit; the TIFF writer and GetImageSize use it for the bit depth.
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Dynamsoft.DotNet.TWAIN

    Friend NotInheritable Class Scanner

        Private Shared ReadOnly SheetTypes As String() = {".bmp", ".png", ".jpg", ".jpeg", ".gif", ".tif", ".tiff"}

        ''' <summary>The names of the source folders, sorted; none without TWAIN_SOURCES or its folder.</summary>
        Friend Shared Function Sources() As String()
            Dim root As String = Environment.GetEnvironmentVariable("TWAIN_SOURCES")
            If String.IsNullOrEmpty(root) OrElse Not Directory.Exists(root) Then Return New String() {}
            Dim names As String() = Array.ConvertAll(Directory.GetDirectories(root), Function(d) Path.GetFileName(d))
            Array.Sort(names, StringComparer.Ordinal)
            Return names
        End Function

        ''' <summary>The sheet files of a source, in name order.</summary>
        Friend Shared Function Sheets(ByVal source As String) As List(Of String)
            Dim files As New List(Of String)
            If Array.IndexOf(Sources(), source) < 0 Then Return files
            For Each file As String In Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("TWAIN_SOURCES"), source))
                If Array.IndexOf(SheetTypes, Path.GetExtension(file).ToLowerInvariant()) >= 0 Then files.Add(file)
            Next
            files.Sort(Function(a, b) String.CompareOrdinal(Path.GetFileName(a), Path.GetFileName(b)))
            Return files
        End Function

        ''' <summary>Scans one sheet: read through a FileStream, scaled to resolution dpi, in the colour mode.</summary>
        Friend Shared Function Scan(ByVal file As String, ByVal pixelType As Integer, ByVal resolution As Single) As Bitmap
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read), sheet As Image = Image.FromStream(fs)
                Dim dpiX As Single = Dpi(sheet.HorizontalResolution), dpiY As Single = Dpi(sheet.VerticalResolution)
                If resolution <= 0 Then resolution = dpiX
                Dim w As Integer = Math.Max(1, CInt(Math.Round(sheet.Width * resolution / dpiX)))
                Dim h As Integer = Math.Max(1, CInt(Math.Round(sheet.Height * resolution / dpiY)))
                Dim page As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(page), edges As New ImageAttributes()
                    g.Clear(Color.White)
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.PixelOffsetMode = PixelOffsetMode.Half
                    edges.SetWrapMode(WrapMode.TileFlipXY)
                    g.DrawImage(sheet, New Rectangle(0, 0, w, h), 0, 0, sheet.Width, sheet.Height, GraphicsUnit.Pixel, edges)
                End Using
                page.SetResolution(resolution, resolution)
                ColourMode(page, pixelType)
                Return page
            End Using
        End Function

        ''' <summary>Turns a 24bpp page into black and white (threshold at half luminance) or gray, in place.</summary>
        Friend Shared Sub ColourMode(ByVal page As Bitmap, ByVal pixelType As Integer)
            If pixelType <> 0 AndAlso pixelType <> 1 Then Exit Sub
            Dim stride As Integer, px As Byte() = ReadPixels(page, stride)
            For y As Integer = 0 To page.Height - 1
                For x As Integer = y * stride To y * stride + page.Width * 3 - 1 Step 3
                    ' Bytes are blue, green, red.
                    Dim lum As Integer = (px(x) * 114 + px(x + 1) * 587 + px(x + 2) * 299) \ 1000
                    If pixelType = 0 Then lum = If(lum >= 128, 255, 0)
                    px(x) = CByte(lum) : px(x + 1) = CByte(lum) : px(x + 2) = CByte(lum)
                Next
            Next
            WritePixels(page, px)
        End Sub

        ''' <summary>The colour mode a page's pixels show: 0 black and white, 1 gray, 2 colour.</summary>
        Friend Shared Function Kind(ByVal page As Bitmap) As Integer
            Dim stride As Integer, px As Byte() = ReadPixels(page, stride), result As Integer = 0
            For y As Integer = 0 To page.Height - 1
                For x As Integer = y * stride To y * stride + page.Width * 3 - 1 Step 3
                    If px(x) <> px(x + 1) OrElse px(x) <> px(x + 2) Then Return 2
                    If px(x) <> 0 AndAlso px(x) <> 255 Then result = 1
                Next
            Next
            Return result
        End Function

        ''' <summary>The pixel bytes of a 24bpp bitmap: blue, green, red, in rows of stride bytes.</summary>
        Friend Shared Function ReadPixels(ByVal bmp As Bitmap, ByRef stride As Integer) As Byte()
            Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            stride = data.Stride
            Dim px(data.Stride * bmp.Height - 1) As Byte
            Marshal.Copy(data.Scan0, px, 0, px.Length)
            bmp.UnlockBits(data)
            Return px
        End Function

        Friend Shared Sub WritePixels(ByVal bmp As Bitmap, ByVal px As Byte())
            Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            Marshal.Copy(px, 0, data.Scan0, px.Length)
            bmp.UnlockBits(data)
        End Sub

        ''' <summary>A stored resolution of 0 means 96 dpi.</summary>
        Friend Shared Function Dpi(ByVal value As Single) As Single
            Return If(value <= 0, 96.0F, value)
        End Function

    End Class

End Namespace
