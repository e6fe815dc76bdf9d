Namespace Warehouse
''' <summary>
''' Article evaluation report (purchase, sale, compensation and profit of one article). FrmAuswertungArtikel
''' hands it the table TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs and shows it in FrmCRptGeneral.
''' </summary>
Public Class CRptArtikelAuswertung
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument
End Class
End Namespace
