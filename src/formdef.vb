''' <summary>
''' Holds shared globals: scanner window, Outlook application, two flags.
''' </summary>
Public Module formdef
    Public ScannerControl As ScannerControl
    Public OL As Outlook.Application
    Public BoolScanReady As Boolean = False
    Public BoolNoInterface As Boolean = False
End Module
