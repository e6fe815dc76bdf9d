' Stand-in for Crystal Reports' runtime class CrystalDecisions.CrystalReports.Engine.ReportDocument,
' which is not to be had here. It keeps the data table the program hands to SetDataSource;
' CrystalReportViewer (CrystalReportViewer.vb) shows that table. No report layout is rendered.
Namespace CrystalDecisions.CrystalReports.Engine
Public Class ReportDocument
    Private reportData As DataTable

    Public Sub SetDataSource(ByVal dataTable As DataTable)
        reportData = dataTable
    End Sub

    Friend ReadOnly Property DataSource() As DataTable
        Get
            Return reportData
        End Get
    End Property
End Class
End Namespace
