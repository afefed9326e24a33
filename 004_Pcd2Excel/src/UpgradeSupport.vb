''' <summary>
''' The Excel Global object is built on first use of this module.
''' </summary>
Module UpgradeSupport


#Region "ExcelGlobal"
    ' creation of global object from application
	Friend ExcelGlobal_definst As Microsoft.Office.Interop.Excel.Global = New Microsoft.Office.Interop.Excel.Global

#End Region 

End Module
