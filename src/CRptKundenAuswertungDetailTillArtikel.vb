Namespace Warehouse
''' <summary>
''' Customer evaluation report down to the article. FrmAuswertungKunde hands it the table
''' TblSummaryKundeProjektGewinn and shows it in FrmCRptGeneral.
''' </summary>
Public Class CRptKundenAuswertungDetailTillArtikel
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument
End Class
End Namespace
