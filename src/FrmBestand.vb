Namespace Warehouse
''' <summary>
''' Stock screen: a grid of every article's available stock, plus a lookup of one article's stock
''' from the combo box.
''' </summary>
Public Class FrmBestand

    '-----------------------------------------------------------------------------------
    'FRMBESTAND
    '-----------------------------------------------------------------------------------

    Private Sub FrmBestand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call showData()
        Call setFormFonts(Me)


        'fill the combo boxes --- Declare and set local variables
        Dim iloop As Integer
        Dim i As Integer
        Dim sDisplayValue As String

        PopulateArtikelTable()
        i = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        'Fill Table
        For iloop = 0 To i - 1
            sDisplayValue = ""
            ' The ID must stay the first space-separated token, because the selection handler
            ' reads it back; ID 17 with number A-100 gives "[17]  A-100 ...".
            sDisplayValue = sDisplayValue & "[" & globalDataset.Tables("TblArtikel").Rows(iloop).Item("ArtikelID").ToString & "] "
            sDisplayValue = sDisplayValue & " " & globalDataset.Tables("TblArtikel").Rows(iloop).Item("ArtikelNr").ToString
            sDisplayValue = sDisplayValue & " " & globalDataset.Tables("TblArtikel").Rows(iloop).Item("ArtikelName").ToString
            cboArtikel.Items.Add(sDisplayValue)
        Next


    End Sub

    Private Sub showData()
        'Show all items
        Call PopulateBestandDescriptiveTable()
        ' Columns are generated on binding, so ArtikelID and Bestand can only be adjusted after
        ' this.
        dgBestand.DataSource = globalDataset.Tables("TblBestandDescriptive")

        'hide the ArtikelID
        dgBestand.Columns("ArtikelID").Visible = False

        'rename Bestand to Verfügbar (bestand ware=dem Kunden übergeben aber noch in unserem Eigentum)
        dgBestand.Columns("Bestand").HeaderText = "Verfügbar"

    End Sub

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        Dim sArtikelID As String

        If cboArtikel.SelectedIndex <> -1 Then
            Dim splDisplayValue() As String

            'extract the ArtikelID from the string in combobox
            splDisplayValue = Split(cboArtikel.Text, " ")
            ' The first token is "[17]", which becomes "17" once the brackets are removed.
            sArtikelID = splDisplayValue(0)
            sArtikelID = Replace(sArtikelID, "[", "")
            sArtikelID = Replace(sArtikelID, "]", "")

        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If


        Dim sBestand As String
        Dim foundRows() As System.Data.DataRow
        Dim iCount As Integer
        'select the rows from the table (all items with such ID)

        Call PopulateBestandDescriptiveTable()
        ' The table is reloaded just before this, so the lookup shows current stock.
        foundRows = globalDataset.Tables("TblBestandDescriptive").Select("ArtikelID = " & sArtikelID)
        iCount = foundRows.Length

        If iCount <> 0 Then
            'the ArtikelID is the key, so only one value is in the array
            sBestand = foundRows(0).Item("Bestand").ToString
        Else
            ' An article with no stock row shows 0.
            sBestand = "0"
        End If

        'fill-in the textfileds with corresponding data
        lblBestand.Text = sBestand
    End Sub

    Private Sub dgBestand_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgBestand.CellClick
        If dgBestand.CurrentRow IsNot Nothing Then
            ' Clicking any cell selects the whole current row.
            dgBestand.CurrentRow.Selected = True
        End If
    End Sub


    Private Sub cmdAddArtikel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddArtikel.Click
        frmArtikel.ShowDialog()
    End Sub
End Class
End Namespace
