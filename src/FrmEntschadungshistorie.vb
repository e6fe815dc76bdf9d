' Lists rows of the shared dataset's descriptive Entschadungshistorie table, optionally filtered
' by one article. Load fills the combo box from TblArtikel and then calls showData. showData turns
' the selected entry into a where clause, repopulates the table and rebinds the grid, and every
' selection change calls it again.
Namespace Warehouse
Public Class FrmEntschadungshistorie
    Dim i As Integer
    Dim ArtikelID, kundenID, projektID As String
    Private Sub FrmEntschadungshistorie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFormFonts(Me)
        PopulateArtikelTable()
        Dim numRecs As Integer = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        ' Index 0 is the no-filter entry, and showData treats it the same as having nothing
        ' selected.
        cboArtikel.Items.Add("Keine")
        For i = 0 To numRecs - 1
            Dim s As String = ""
            ' The bracketed ID must come first because showData reads it back as the first
            ' space-separated token, so "[12]" becomes 12.
            s &= "[" & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelID").ToString & "] "
            s &= " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelNr").ToString
            s &= " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelName").ToString
            cboArtikel.Items.Add(s)
        Next
        showData()
    End Sub

    Private Sub showData()
        Dim s As String = ""
        If cboArtikel.SelectedIndex = -1 Or cboArtikel.SelectedIndex = 0 Then
            s &= ""
        Else
            Dim p() As String = Split(cboArtikel.Text)
            ArtikelID = p(0)
            ArtikelID = Replace(ArtikelID, "[", "")
            ArtikelID = Replace(ArtikelID, "]", "")
            s &= " artikelID = " & ArtikelID
        End If
        ' With no filter an empty string is passed, so the table is loaded without a where clause.
        If Len(Trim(s)) > 0 Then s = " where " & s
        PopulateEntschadungshistorieDescriptive(s)
        dgEntschadungshistorie.DataSource = globalDataset.Tables("TblEntschadungshistorieDescriptive")
        ' The ID columns are hidden again after each rebind.
        dgEntschadungshistorie.Columns("entschadungID").Visible = False
        dgEntschadungshistorie.Columns("ArtikelID").Visible = False
        dgEntschadungshistorie.Columns("eingangID").Visible = False
    End Sub

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        showData()
    End Sub
End Class
End Namespace
