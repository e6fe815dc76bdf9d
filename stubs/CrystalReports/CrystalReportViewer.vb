' Stand-in for Crystal Reports' viewer control CrystalDecisions.Windows.Forms.CrystalReportViewer,
' which is not to be had here. Setting ReportSource to a ReportDocument (ReportDocument.vb) shows
' the data table given to its SetDataSource in a read-only grid.
Namespace CrystalDecisions.Windows.Forms
Public Class CrystalReportViewer
    Inherits System.Windows.Forms.UserControl

    Private reportSourceValue As Object
    Private ReadOnly grid As New System.Windows.Forms.DataGridView

    Public Sub New()
        grid.Dock = System.Windows.Forms.DockStyle.Fill
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        grid.BackgroundColor = System.Drawing.Color.White
        Me.Controls.Add(grid)
    End Sub

    Public Property ReportSource() As Object
        Get
            Return reportSourceValue
        End Get
        Set(ByVal value As Object)
            reportSourceValue = value
            Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(value, CrystalDecisions.CrystalReports.Engine.ReportDocument)
            If report Is Nothing Then
                grid.DataSource = Nothing
            Else
                grid.DataSource = report.DataSource
            End If
        End Set
    End Property
End Class
End Namespace
