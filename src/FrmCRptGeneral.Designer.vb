Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCRptGeneral
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CrystalReportViewerGeneral = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'CrystalReportViewerGeneral
        '
        Me.CrystalReportViewerGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CrystalReportViewerGeneral.Location = New System.Drawing.Point(0, 0)
        Me.CrystalReportViewerGeneral.Name = "CrystalReportViewerGeneral"
        Me.CrystalReportViewerGeneral.Size = New System.Drawing.Size(1099, 560)
        Me.CrystalReportViewerGeneral.TabIndex = 0
        '
        'FrmCRptGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1099, 560)
        Me.Controls.Add(Me.CrystalReportViewerGeneral)
        Me.Name = "FrmCRptGeneral"
        Me.Text = "Bericht"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CrystalReportViewerGeneral As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
End Namespace
