Namespace Warehouse
Public Class FrmLieferantUpdateTests

    <Fact>
    Public Sub SpeichernWritesTheEditedSupplierBackToItsRow()
        Dim nr As String = "T-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        OpenTestDatabase()
        Using list As New FrmLieferant, dialog As New FrmLieferantUpdate
            list.Show()
            list.txtLieferantNr.Text = nr
            list.txtLieferantName.Text = "Alt"
            list.cmdSave.PerformClick()
            Dim row As DataGridViewRow = list.dgLieferant.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("LieferantNr").Value) = nr)
            Dim id As String = row.Cells("LieferantID").Value.ToString

            dialog.lieferantID = id
            dialog.txtLieferantNr.Text = nr
            dialog.txtLieferantName.Text = "Neu"
            dialog.txtLieferantAddress.Text = "Hauptstraße 1"
            dialog.txtLieferantBemerkung.Text = "O'Neil"
            dialog.calledFrom = list
            dialog.Show()
            dialog.cmdSave.PerformClick()

            Assert.True(RowExists("Lieferant", "LieferantID = " & id & " and LieferantName = 'Neu' and LieferantAddress = 'Hauptstraße 1' and LieferantBemerkung = 'O''Neil'"))
            Assert.False(RowExists("Lieferant", "LieferantName = 'Alt' and LieferantNr = '" & nr & "'"))
        End Using
    End Sub
End Class
End Namespace
