Option Strict Off
Option Explicit On

Partial Module ReportSPSN
    ' Printer driver name; "Text Only" selects the plain text layout.
    Private DriverName As String = ""
    Private sFromLine, sToLine1, sToLine2 As String
End Module
