''' <summary>
''' Holds one Excel interop Global object shared across this assembly.
''' </summary>
Module UpgradeSupport
	''' <summary>
	''' Created when the module is first used; later reads reuse this instance.
	''' </summary>
	Friend ExcelGlobal_definst As Microsoft.Office.Interop.Excel.Global = New Microsoft.Office.Interop.Excel.Global()
End Module
