Namespace Warehouse
''' <summary>
''' V9, V10, V12, V16, V17, V19, V20 on the Scenario of TestDb, V13: the stock and history forms show
''' the scenario's rows, the evaluations its sums, and Drücken the evaluation's rows as a report.
''' </summary>
Public Class ViewsTests

    <Fact>
    Public Sub StockFormsShowWhatIsLeftPerArticleAndStoragePlace()
        Scenario("VS")
        Using form As New FrmBestand
            form.Show()
            Choose(form.cboArtikel, "VS")
            Assert.Equal("8", form.lblBestand.Text)
            Assert.Single(GridRows(form.dgBestand, "Bestand", "8").Where(Function(r) r.Cells("ArtikelNr").Value.ToString = "VS"))
        End Using
        Using form As New FrmLagerOrtStand
            form.Show()
            Choose(form.cboLagerOrt, "VS")
            Assert.Equal({"VS 5"}, form.dgLagerort.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("ArtikelNr").Value.ToString & " " & r.Cells("Verfügbar").Value.ToString).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub HistoriesListTheScenarioFilteredByTheChosenItems()
        Dim lots As String() = Scenario("VH")
        Using form As New FrmAusgangshistorie
            form.Show()
            Choose(form.cboKunde, "VH")
            Assert.Equal(2, GridRows(form.dgAusgang, "KundenNummer", "VH").Length)
            Choose(form.cboProjekt, "VH-P2")
            Assert.Equal({"2"}, GridRows(form.dgAusgang, "KundenNummer", "VH").Select(Function(r) r.Cells("Anzahl").Value.ToString).ToArray())
        End Using
        Using form As New FrmEntschadungshistorie
            form.Show()
            Choose(form.cboArtikel, "VH")
            Assert.Equal({"1 kaputt"}, GridRows(form.dgEntschadungshistorie, "ArtikelNr", "VH").Select(Function(r) r.Cells("Anzahl").Value.ToString & " " & r.Cells("Bemerkung").Value.ToString).ToArray())
        End Using
        Using form As New FrmEingangsHistorie
            form.Show()
            Choose(form.cboArtikel, "VH")
            Choose(form.cboLieferant, "VH")
            Assert.Equal(lots, GridRows(form.dgEingang, "ArtikelNr", "VH").Select(Function(r) r.Cells("EingangID").Value.ToString).ToArray())
        End Using
    End Sub

    ' 15 bought for 40, 6 sold for 32, 1 compensated (2.5): the sold ones cost 16, the profit is 13.5.
    <Fact>
    Public Sub ArtikelAuswertungSumsTheArticleAndPrintsItsRow()
        Scenario("VA")
        Using form As New FrmAuswertungArtikel
            form.Show()
            Choose(form.cboArtikel, "VA")
            Assert.Equal({"15", "40", "6", "32", "1", "16", "2.5", "13.5", "8"}, {form.txtGesamtGekauftAnzahl, form.txtGesamtKaufPreis, form.txtGesamtVerkaufteAnzahl, form.txtGesamtVerkaufPreis, form.txtEntschadigtAnzahl, form.txtGesamtKaufPreisDerVerkaufteArtikels, form.txtGesamtKaufPreisDerEntschadigtArtikels, form.txtGewinn, form.txtAktuelleAnzahl}.Select(Function(t) t.Text).ToArray())
            form.cmdPrint.PerformClick()
            Assert.Equal("32", PrintedRows()(0)("VerkaufPreisDerVerkauft").ToString)
        End Using
    End Sub

    ' Each piece at the article's average price 40 / 15; a project first, then "Alle Projekte".
    <Fact>
    Public Sub KundenAuswertungSumsPerProjectAndOverAllAndPrintsTheRow()
        Scenario("VK")
        Using form As New FrmAuswertungKunde
            form.Show()
            Assert.Equal("Bitte selektieren Sie den Kunde", Choose(form.cboProjekt, "VK-P2"))
            Choose(form.cboKunde, "VK")
            Assert.Equal({"2", "12", "6.66666666666667"}, {form.txtGesamtVerkaufteAnzahl.Text, form.txtGesamtVerkaufPreis.Text, form.txtGewinn.Text})
            Choose(form.cboProjekt, "Alle")
            Assert.Equal({"6", "16", "32", "16"}, {form.txtGesamtVerkaufteAnzahl.Text, form.txtGesamtKaufPreisDerVerkaufteArtikels.Text, form.txtGesamtVerkaufPreis.Text, form.txtGewinn.Text})
            form.cmdPrint.PerformClick()
            Assert.Equal("Alle 6", PrintedRows()(0)("ProjektID").ToString & " " & PrintedRows()(0)("GesamtVerkauftAnzahl").ToString)
        End Using
    End Sub

    <Fact>
    Public Sub TestingShowsTheErrorOfItsStatement()
        OpenTestDatabase()
        Using form As New FrmTesting
            form.Show()
            Assert.StartsWith("error ... ", Click(form.Button1))
        End Using
    End Sub

    ' The rows the report viewer of FrmCRptGeneral shows.
    Private Shared Function PrintedRows() As DataRowCollection
        Dim viewer As FrmCRptGeneral = Application.OpenForms.OfType(Of FrmCRptGeneral)().Single()
        Return CType(viewer.CrystalReportViewerGeneral.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument).DataSource.Rows
    End Function
End Class
End Namespace
