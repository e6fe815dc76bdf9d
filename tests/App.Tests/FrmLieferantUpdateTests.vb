Namespace Warehouse
Public Class FrmLieferantUpdateTests

    ' A double-click on a supplier's row opens FrmLieferantUpdate modally with the row's values; the
    ' user edits them there and clicks Speichern, and the list shows the saved row.
    <Fact>
    Public Sub DoubleClickedSupplierIsEditedInTheDialogAndSavedBackToItsRow()
        ' The GUID part makes the supplier number unique per run, so Single() on the grid finds
        ' just this test's row even when the database already holds suppliers from earlier runs.
        Dim nr As String = "T-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        OpenTestDatabase()
        Using list As New FrmLieferant, timer As New Timer With {.Interval = 20}
            list.Show()
            list.txtLieferantNr.Text = nr
            list.txtLieferantName.Text = "Alt"
            list.cmdSave.PerformClick()
            Dim row As DataGridViewRow = GridRows(list.dgLieferant, "LieferantNr", nr).Single()
            Dim id As String = row.Cells("LieferantID").Value.ToString

            Dim shownNr As String = Nothing
            ' The double-click opens the dialog modally and does not return until it closes, so
            ' the edit is done from this tick, which fires on the UI thread while the dialog runs;
            ' stopping the timer first keeps a later tick from saving twice.
            AddHandler timer.Tick, Sub()
                                       For Each dialog As FrmLieferantUpdate In Application.OpenForms.OfType(Of FrmLieferantUpdate)().Where(Function(f) f.Visible).ToList()
                                           timer.Stop()
                                           shownNr = dialog.txtLieferantNr.Text
                                           dialog.txtLieferantName.Text = "Neu"
                                           dialog.txtLieferantAddress.Text = "Hauptstraße 1"
                                           ' The apostrophe checks that the text is bound as a
                                           ' parameter; the check below writes it doubled, as SQL
                                           ' literals need.
                                           dialog.txtLieferantBemerkung.Text = "O'Neil"
                                           dialog.cmdSave.PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            list.dgLieferant.CurrentCell = row.Cells("LieferantNr")
            ' OnCellDoubleClick is protected, so reflection raises the grid's double-click for the
            ' current cell.
            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list.dgLieferant, {New DataGridViewCellEventArgs(list.dgLieferant.CurrentCell.ColumnIndex, row.Index)})

            Assert.Equal(nr, shownNr)
            Assert.True(RowExists("Lieferant", "LieferantID = " & id & " and LieferantName = 'Neu' and LieferantAddress = 'Hauptstraße 1' and LieferantBemerkung = 'O''Neil'"))
            ' The list shows Neu only because closeForm clicks FrmLieferant's cmdRefresh when
            ' calledFrom is that form; a single element also shows the edit made no second row.
            Assert.Equal({"Neu"}, GridRows(list.dgLieferant, "LieferantNr", nr).Select(Function(r) CStr(r.Cells("LieferantName").Value)).ToArray())
        End Using
    End Sub
End Class
End Namespace
