' Shows the history of incoming goods in a grid, filtered by article, manufacturer and supplier.
' On load, the three combo boxes are filled from tables in globalDataset, each with "Keine" first,
' and then showData runs once. showData reads the bracketed ID from each selected entry and joins
' the chosen IDs into a WHERE clause. It then refills TblEingangDescriptive with that clause and
' binds the grid to it. Each combo box selection change calls showData again, so the grid always
' matches the current filters.
Namespace Warehouse
Public Class FrmEingangsHistorie

    ''' <summary>
    ''' These five fields hold ID text as plain strings; showData sets ArtikelID, HerstellerID and
    ''' LieferantID from the combo boxes, while kundenID and projektID are only declared here.
    ''' </summary>
    Private ArtikelID As String
    Private kundenID As String
    Private projektID As String
    Private HerstellerID As String
    Private LieferantID As String

    Private Sub FrmEingangsHistorie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call setFormFonts(Me)

        ' The table must be filled before rowcount is read, or the combo box would stay empty
        ' apart from "Keine".
        Call PopulateArtikelTable()
        Dim rowcount As Integer
        rowcount = globalDataset.Tables.Item("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        ' "Keine" sits at index 0, and showData treats index 0 like no selection (-1), so choosing
        ' it removes that filter.
        cboArtikel.Items.Add("Keine")
        Dim mystring As String
        For i = 0 To rowcount - 1
            mystring = ""
            ' Each entry starts with the bracketed ID followed by two spaces, e.g. "[156]  No1
            ' S1234", because showData takes the text before the first space as the ID.
            mystring = mystring & "[" & globalDataset.Tables.Item("TblArtikel").Rows(i).Item("ArtikelID").ToString & "] "
            mystring = mystring & " " & globalDataset.Tables.Item("TblArtikel").Rows(i).Item("ArtikelNr").ToString
            mystring = mystring & " " & globalDataset.Tables.Item("TblArtikel").Rows(i).Item("ArtikelName").ToString

            cboArtikel.Items.Add(mystring)
        Next

        Call PopulateHerstellerTable()
        rowcount = 0
        rowcount = globalDataset.Tables.Item("TblHersteller").Rows.Count
        cboHersteller.Items.Clear()
        cboHersteller.Items.Add("Keine")
        mystring = ""
        For i = 0 To rowcount - 1
            mystring = ""
            mystring = mystring & "[" & globalDataset.Tables.Item("TblHersteller").Rows(i).Item("HerstellerID").ToString & "] "
            mystring = mystring & " " & globalDataset.Tables.Item("TblHersteller").Rows(i).Item("HerstellerNummer").ToString
            mystring = mystring & " " & globalDataset.Tables.Item("TblHersteller").Rows(i).Item("HerstellerName").ToString

            cboHersteller.Items.Add(mystring)
        Next

        Call PopulateLieferantTable()
        rowcount = 0
        rowcount = globalDataset.Tables.Item("TblLieferant").Rows.Count
        cboLieferant.Items.Clear()
        cboLieferant.Items.Add("Keine")
        mystring = ""
        For i = 0 To rowcount - 1
            mystring = ""
            mystring = mystring & "[" & globalDataset.Tables.Item("TblLieferant").Rows(i).Item("LieferantID").ToString & "] "
            mystring = mystring & " " & globalDataset.Tables.Item("TblLieferant").Rows(i).Item("LieferantNr").ToString
            mystring = mystring & " " & globalDataset.Tables.Item("TblLieferant").Rows(i).Item("LieferantName").ToString

            cboLieferant.Items.Add(mystring)
        Next
        Call showData()
    End Sub
    Private Sub showData()
        Dim whereBedingung As String
        Dim idWert As Integer
        whereBedingung = ""
        ' Both "nothing selected" and "Keine" add no condition.
        If cboArtikel.SelectedIndex = -1 Or cboArtikel.SelectedIndex = 0 Then
            whereBedingung = whereBedingung + ""
        Else
            ' [156] No1 S1234   
            Dim myArr() As String = Split(cboArtikel.Text, " ")
            ' For "[156]  No1 S1234" the split gives "[156]" first, and removing both brackets
            ' leaves "156".
            ArtikelID = myArr(0)
            ArtikelID = Replace(ArtikelID, "[", "")
            ArtikelID = Replace(ArtikelID, "]", "")
            ' Text that is not a whole number becomes "0", so the clause stays numeric; idWert is
            ' used only for this test.
            If Not Integer.TryParse(ArtikelID, idWert) Then ArtikelID = "0"
            whereBedingung = whereBedingung + " artikelID = " + ArtikelID
        End If

        If cboHersteller.SelectedIndex = -1 Or cboHersteller.SelectedIndex = 0 Then
            whereBedingung = whereBedingung + ""
        Else
            ' [10] 02-018-1005 SIEMENS
            Dim myArr() As String = Split(cboHersteller.Text, " ")
            HerstellerID = myArr(0)
            HerstellerID = Replace(HerstellerID, "[", "")
            HerstellerID = Replace(HerstellerID, "]", "")
            If Not Integer.TryParse(HerstellerID, idWert) Then HerstellerID = "0"
            ' " and " is added only when an earlier condition exists. For example, article 156
            ' with supplier 7 gives " artikelID = 156 and LieferantID = 7".
            If Len(Trim(whereBedingung)) > 0 Then
                whereBedingung = whereBedingung + " and HerstellerID = " + HerstellerID
            Else
                whereBedingung = whereBedingung + " HerstellerID = " + HerstellerID
            End If

        End If

        If cboLieferant.SelectedIndex = -1 Or cboLieferant.SelectedIndex = 0 Then
            whereBedingung = whereBedingung + ""
        Else
            ' [10] 02-018-1005 SIEMENS
            Dim myArr() As String = Split(cboLieferant.Text, " ")
            ' Supplier entries are parsed exactly like article entries, relying on the same "[ID]
            ' Nr Name" format built in the load handler.
            LieferantID = myArr(0)
            LieferantID = Replace(LieferantID, "[", "")
            LieferantID = Replace(LieferantID, "]", "")
            If Not Integer.TryParse(LieferantID, idWert) Then LieferantID = "0"
            If Len(Trim(whereBedingung)) > 0 Then
                whereBedingung = whereBedingung + " and LieferantID = " + LieferantID
            Else
                whereBedingung = whereBedingung + " LieferantID = " + LieferantID
            End If
        End If

        ' The "where" keyword is added only when at least one filter is set; otherwise an empty
        ' clause is passed.
        If Len(Trim(whereBedingung)) > 0 Then
            whereBedingung = " where " + whereBedingung
        End If
        ' The clause is passed to PopulateEingangDescriptiveTable, which is expected to refill the
        ' TblEingangDescriptive table that the grid is then bound to.
        Call PopulateEingangDescriptiveTable(whereBedingung, "TblEingangDescriptive", False)
        Me.dgEingang.DataSource = globalDataset.Tables.Item("TblEingangDescriptive")
        ' The internal ID columns are hidden after each rebind, so only the descriptive columns
        ' stay visible.
        Me.dgEingang.Columns("EingangID").Visible = False
        Me.dgEingang.Columns("ArtikelID").Visible = False
        Me.dgEingang.Columns("LieferantID").Visible = False
        Me.dgEingang.Columns("HerstellerID").Visible = False
        Me.dgEingang.Columns("LieferantID").Visible = False
        Me.dgEingang.Columns("LagerOrtID").Visible = False
    End Sub

    ''' <summary>
    ''' Every selection change runs the query again right away with all three current filters.
    ''' </summary>
    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        Call showData()
    End Sub

    Private Sub cboHersteller_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHersteller.SelectedIndexChanged
        Call showData()

    End Sub

    Private Sub cboLieferant_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLieferant.SelectedIndexChanged
        Call showData()
    End Sub
End Class
End Namespace
