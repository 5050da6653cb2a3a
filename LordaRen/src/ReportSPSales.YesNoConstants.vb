Option Strict Off
Option Explicit On

Partial Module ReportSPSales
    ' VB yes/no values for the Short flags of the salesperson reports (True is -1).
    Private Const CISNo As Short = 0
    Private Const CISYes As Short = -1
End Module
