Namespace Warehouse
''' <summary>
''' MDI child that shows the report the evaluation forms assign to CrystalReportViewerGeneral.ReportSource.
''' </summary>
Public Class FrmCRptGeneral

End Class
End Namespace
