' Lets the user pick a customer and, optionally, a project, then shows sales totals for that
' choice and can print them. These totals are quantity sold, purchase price, sale price and
' profit. Load fills both combo boxes from globalDataset tables. Each combo's change handler takes
' the bracketed ID from the chosen text, stores it in a form field and calls ShowData. ShowData
' builds a SELECT against either the customer-wide summary or the customer-and-project summary,
' refills one shared dataset table and shows its first row. Printing binds that same table to a
' report, so the report reflects the last query run.
Namespace Warehouse
Public Class FrmAuswertungKunde
    ''' <summary>
    ''' Shared loop counter, also reused in ShowData to hold the row count.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Customer ID taken from the combo text; while it is empty, ShowData only shows a warning.
    ''' </summary>
    Dim kundenID As String
    ''' <summary>
    ''' Project ID; left unset or empty when "Alle Projekte" is chosen, which selects the
    ''' customer-wide summary.
    ''' </summary>
    Dim ProjektID As String
    Private Sub FrmAuswertungKunde_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateKundeTable()
        Dim rowCount As Integer
        Dim displayStr As String
        rowCount = globalDataset.Tables("TblKunde").Rows.Count
        cboKunde.Items.Clear()
        For i = 0 To rowCount - 1
            displayStr = ""
            ' Each entry looks like "[12]  K001 Name". The handlers recover the ID by splitting on
            ' spaces and stripping the brackets, so the ID must come first and must contain no
            ' space.
            displayStr = displayStr & "[" & globalDataset.Tables("TblKunde").Rows(i).Item("KundenID").ToString & "] "
            displayStr = displayStr & " " & globalDataset.Tables("TblKunde").Rows(i).Item("Kundennummer").ToString
            displayStr = displayStr & " " & globalDataset.Tables("TblKunde").Rows(i).Item("Kundenname").ToString
            cboKunde.Items.Add(displayStr)
        Next
        PopulateProjektTable()
        rowCount = globalDataset.Tables("TblProjekt").Rows.Count
        cboProjekt.Items.Clear()
        ' Index 0 is the all-projects entry, so real projects start at index 1, and the handler
        ' tests for index 0 explicitly.
        cboProjekt.Items.Add("Alle Projekte")
        For i = 0 To rowCount - 1
            displayStr = ""
            displayStr = displayStr & "[" & globalDataset.Tables("TblProjekt").Rows(i).Item("ProjektID").ToString & "] "
            displayStr = displayStr & " " & globalDataset.Tables("TblProjekt").Rows(i).Item("ProjektName").ToString
            cboProjekt.Items.Add(displayStr)
        Next
        Return
    End Sub
    Private Sub ShowData()
        Dim selectClause As String = ""
        If Not Trim((kundenID)) = "" Then
            ' selectClause is still empty here, so for ID "12" this yields " kundenID = 12". Val
            ' turns the ID into a number before it goes into the SQL text.
            selectClause = selectClause & IIf(Trim(selectClause) = "", " kundenID = " & Val(kundenID), " and kundenID = " & Val(kundenID))
            ' if bei alle 
            If Trim(ProjektID) = "" Then
                ' do general
                sqlStr = "SELECT kundenID, 'Alle' as ProjektID, VerkaufteAnzahl as GesamtVerkauftAnzahl, GesamtEinkaufPreis as einkaufPreis, GesamtVerkaufPreis as VerkauftPreis , GesamtGewinn as Gewinn from SummaryKundeGewinn " & IIf(Trim(selectClause) = "", "", " where " & selectClause)
            Else
                ' do specific on this projekt
                selectClause = selectClause & IIf(Trim(selectClause) = "", " projektID = " & Val(ProjektID), " and projektID = " & Val(ProjektID))
                sqlStr = "SELECT kundenID, ProjektID, GesamtVerkauftAnzahl , einkaufPreis, VerkauftPreis, Gewinn from SummaryKundeProjektGewinn " & IIf(Trim(selectClause) = "", "", " where " & selectClause)
            End If

            ' The table is dropped first: Fill adds rows to an existing table, and the two queries
            ' give ProjektID different types ('Alle' or a number).
            If globalDataset.Tables.Contains("TblSummaryKundeProjektGewinn") Then globalDataset.Tables.Remove("TblSummaryKundeProjektGewinn")
            globalDataAdapter.SelectCommand.CommandText = sqlStr
            globalDataAdapter.Fill(globalDataset, "TblSummaryKundeProjektGewinn")
            i = globalDataset.Tables("TblSummaryKundeProjektGewinn").Rows.Count
            If i = 0 Then
                ' no record
                clearControlsWhenNoRecordsFound()
            Else
                ' there are record(s)
                Dim totalQty, totalVerkaufPreis, totalEinkaufPreis, sGewinn As String
                ' Only the first row is shown; the fields are filled from it however many rows
                ' came back.
                totalQty = globalDataset.Tables("TblSummaryKundeProjektGewinn").Rows(0).Item("GesamtVerkauftAnzahl").ToString
                totalVerkaufPreis = globalDataset.Tables("TblSummaryKundeProjektGewinn").Rows(0).Item("VerkauftPreis").ToString
                txtGesamtVerkaufteAnzahl.Text = totalQty
                txtGesamtVerkaufPreis.Text = totalVerkaufPreis
                totalEinkaufPreis = globalDataset.Tables("TblSummaryKundeProjektGewinn").Rows(0).Item("einkaufPreis").ToString
                txtGesamtKaufPreisDerVerkaufteArtikels.Text = totalEinkaufPreis
                ' Profit goes through Val, so it is shown as a plain number rather than as the
                ' column's own text.
                sGewinn = Val(globalDataset.Tables("TblSummaryKundeProjektGewinn").Rows(0).Item("Gewinn").ToString)
                txtGewinn.Text = sGewinn
            End If
        Else
            ' kundenID = ""
            MsgBox("Bitte selektieren Sie den Kunde", MsgBoxStyle.OkOnly, Nothing)
            ' clear all controls
            clearControlsWhenNoRecordsFound()
        End If
    End Sub

    Private Sub cboKunde_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKunde.SelectedIndexChanged
        If Not cboKunde.SelectedIndex = -1 Then
            ' For "[12]  K001 Name", Split gives "[12]" as the first element, and removing the
            ' brackets leaves "12".
            Dim sArray() As String = Split(cboKunde.Text, " ")
            kundenID = sArray(0)
            kundenID = Replace(kundenID, "[", "")
            kundenID = Replace(kundenID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie der Kunde", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If
        ' Runs the query at once, using whatever project was chosen before; if none was chosen,
        ' all projects are used.
        ShowData()
    End Sub

    Private Sub cboProjekt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjekt.SelectedIndexChanged
        If cboProjekt.SelectedIndex = -1 Then
            MsgBox("Bitte selektieren Sie der Projekt", MsgBoxStyle.OkOnly, Nothing)
        Else
            If cboProjekt.SelectedIndex = 0 Then
                ' An empty ProjektID tells ShowData to use the customer-wide summary.
                ProjektID = ""
            Else
                Dim sArray() As String = Split(cboProjekt.Text, " ")
                ProjektID = sArray(0)
                ProjektID = Replace(ProjektID, "[", "")
                ProjektID = Replace(ProjektID, "]", "")
            End If
            ' show data
            ShowData()
        End If
    End Sub
    ''' <summary>
    ''' Called when no customer is chosen or the query returns no rows, so totals from a previous
    ''' selection are not left on screen.
    ''' </summary>
    Private Sub clearControlsWhenNoRecordsFound()
        ' clear controls
        txtGesamtKaufPreisDerVerkaufteArtikels.Text = ""
        txtGesamtVerkaufPreis.Text = ""
        txtGesamtVerkaufteAnzahl.Text = ""
        txtGewinn.Text = ""
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        FrmCRptGeneral.MdiParent = MDIWarehouse

        Dim objRpt As New CRptKundenAuswertungDetailTillArtikel
        Dim crptDocMaster As CrystalDecisions.CrystalReports.Engine.ReportDocument
        If ProjektID = "" Then
        Else
        End If
        Dim Tmp_dt As DataTable
        ' Uses the table last filled by ShowData, so the report prints the current customer and
        ' project selection.
        Tmp_dt = globalDataset.Tables("TblSummaryKundeProjektGewinn")
        crptDocMaster = objRpt
        crptDocMaster.SetDataSource(Tmp_dt)

        ' Zuweisung
        FrmCRptGeneral.CrystalReportViewerGeneral.ReportSource = objRpt

        ' The report form is shown as an MDI child of the main window.
        FrmCRptGeneral.Show()
    End Sub
End Class
End Namespace
