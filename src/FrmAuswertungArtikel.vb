' Lists every article of the shared TblArtikel table in a combo box; picking one queries that
' article's purchase, sale and compensation summary into the shared globalDataset and shows it in
' text boxes, with a derived profit and current stock. Load fills the combo, SelectedIndexChanged
' calls ShowData, which parses the article ID back out of the combo text, and the print button
' passes the same summary table to a Crystal report. Printing shows whatever ShowData loaded last,
' so an article should be chosen first.
Namespace Warehouse
Public Class FrmAuswertungArtikel

    Dim rowCount As Integer
    ''' <summary>
    ''' Shared counter, used as the loop index in Load and as the summary row count in ShowData.
    ''' </summary>
    Dim i As Integer

    Private Sub FrmArtikelAuswertung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateArtikelTable()
        ' Read right after PopulateArtikelTable, so that call must leave TblArtikel in
        ' globalDataset.
        rowCount = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        Dim artikelItem As String
        For i = 0 To rowCount - 1
            artikelItem = ""
            ' Builds "[ID]  Nr Name"; e.g. ID 42, Nr A-7, Name Schraube gives "[42]  A-7
            ' Schraube". ShowData depends on the bracketed ID being the first space-separated
            ' token.
            artikelItem = artikelItem & "[" & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelID").ToString & "] "
            artikelItem = artikelItem & " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelNr").ToString
            artikelItem = artikelItem & " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelName").ToString
            cboArtikel.Items.Add(artikelItem)
        Next i
    End Sub

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        ShowData()
    End Sub

    Private Sub ShowData()
        Dim theArtikelID As String
        Dim GesamtKaufpreisDerKaufte As String
        Dim GesamtKaufpreisDerEntschadigte As String
        Dim GesamtVerkaufpreisDerAusverkaufte As Single
        Dim GewinnsZahl As String
        Dim GesamtKaufpreisDerKaufteZahl As Single
        Dim TheGewinn As String
        Dim TheGesamtGewinn As String
        Dim TheGesamtkaufPreis As String
        Dim TheGesamtGekauftAnzahl As String
        Dim TheGesamtverkaufPreis As String
        Dim TheGesamtverkauftAnzahl As String
        Dim TheEntschadigtAnzahl As String

        Dim AktuelleAnzahl As Single
        Dim temp() As String

        If Not cboArtikel.SelectedIndex = -1 Then
            ' Splitting "[42]  A-7 Schraube" at spaces gives "[42]" first; stripping both brackets
            ' leaves "42".
            temp = Split(cboArtikel.Text, " ")
            theArtikelID = temp(0)
            theArtikelID = Replace(theArtikelID, "[", "")
            theArtikelID = Replace(theArtikelID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If

        ' Emptied before Fill so the table holds only this query's rows and Rows(0) below belongs
        ' to the chosen article, not a previous one.
        clearTable("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs")

        ' Val turns the text into a number, so "42" becomes 42 and a non-numeric ID becomes 0.
        sqlStr = "Select ArtikelID, EingangAnzahl, GesamtEinKaufPreis, Verkauft, EinkaufPreisDerVerkaufte, Entschadigt, einkaufpreisderEntschadigte, EinkaufPreisDerAusgegangen, VerkaufPreisDerVerkauft, TmpGewinn, GewinnUpdatedIDs, TheGewinn from SummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs where ArtikelID = " & Val(theArtikelID)
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs")


        i = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows.Count
        ' No summary row for the article leaves every result box blank instead of showing the
        ' previous article's figures.
        If i = 0 Then
            clearControls()
        Else
            ' Only the first returned row is read.
            TheGesamtGekauftAnzahl = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("EingangAnzahl").ToString
            TheGesamtkaufPreis = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("GesamtEinKaufPreis").ToString
            txtGesamtGekauftAnzahl.Text = TheGesamtGekauftAnzahl
            txtGesamtKaufPreis.Text = TheGesamtkaufPreis

            TheGesamtverkauftAnzahl = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("Verkauft").ToString
            TheGesamtverkaufPreis = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("VerkaufPreisDerVerkauft").ToString
            txtGesamtVerkaufteAnzahl.Text = TheGesamtverkauftAnzahl
            txtGesamtVerkaufPreis.Text = TheGesamtverkaufPreis

            TheEntschadigtAnzahl = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("Entschadigt").ToString
            txtEntschadigtAnzahl.Text = TheEntschadigtAnzahl

            GesamtKaufpreisDerKaufte = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("EinkaufPreisDerVerkaufte").ToString
            txtGesamtKaufPreisDerVerkaufteArtikels.Text = GesamtKaufpreisDerKaufte
            GesamtKaufpreisDerEntschadigte = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("einkaufpreisderEntschadigte").ToString
            txtGesamtKaufPreisDerEntschadigtArtikels.Text = GesamtKaufpreisDerEntschadigte
            GesamtKaufpreisDerEntschadigte = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("einkaufpreisderEntschadigte").ToString
            txtGesamtVerkaufPreisDerVerkaufteArtikels.Text = TheGesamtverkaufPreis
            ' Val turns an empty value, such as a database null rendered by ToString, into 0.
            GesamtVerkaufpreisDerAusverkaufte = Val(globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("VerkaufPreisderVerkauft").ToString)
            GesamtKaufpreisDerKaufteZahl = Val(GesamtKaufpreisDerEntschadigte) + Val(GesamtKaufpreisDerKaufte)
            ' Profit is the sale price of the sold items minus the purchase prices of both the
            ' sold and the compensated items; e.g. 500 − (300 + 50) = 150.
            TheGewinn = GesamtVerkaufpreisDerAusverkaufte - GesamtKaufpreisDerKaufteZahl
            GewinnsZahl = Val(globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs").Rows(0).Item("GewinnUpdatedIDs").ToString)
            ' Adds the stored GewinnUpdatedIDs amount; with 20 the example above shows 170.
            TheGesamtGewinn = Val(TheGewinn) + Val(GewinnsZahl)
            txtGewinn.Text = TheGesamtGewinn

            ' Current stock is bought minus sold minus compensated, e.g. 100 − 60 − 5 = 35; the
            ' string fields are converted to numbers implicitly.
            AktuelleAnzahl = TheGesamtGekauftAnzahl - TheGesamtverkauftAnzahl - TheEntschadigtAnzahl
            txtAktuelleAnzahl.Text = AktuelleAnzahl

        End If

    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' The report is bound to the summary table as it stands, i.e. the last article ShowData
        ' loaded.
        FrmCRptGeneral.MdiParent = MDIWarehouse
        Dim frm1 As New CRptArtikelAuswertung
        Dim summaryTable As DataTable = globalDataset.Tables("TblSummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs")
        frm1.SetDataSource(summaryTable)
        FrmCRptGeneral.CrystalReportViewerGeneral.ReportSource = frm1
        FrmCRptGeneral.Show()
    End Sub

    ''' <summary>
    ''' Blanks the same ten result boxes that ShowData fills.
    ''' </summary>
    Private Sub clearControls()
        txtGesamtGekauftAnzahl.Text = ""
        txtGesamtKaufPreis.Text = ""
        txtGesamtVerkaufteAnzahl.Text = ""
        txtGesamtVerkaufPreis.Text = ""
        txtEntschadigtAnzahl.Text = ""

        txtGesamtKaufPreisDerVerkaufteArtikels.Text = ""
        txtGesamtKaufPreisDerEntschadigtArtikels.Text = ""
        txtGesamtVerkaufPreisDerVerkaufteArtikels.Text = ""

        txtGewinn.Text = ""
        txtAktuelleAnzahl.Text = ""
    End Sub
End Class
End Namespace
