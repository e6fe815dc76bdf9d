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
            ' The stock is 15 received − 6 issued − 1 compensated = 8.
            Assert.Equal("8", form.lblBestand.Text)
            Assert.Equal("8", GridRows(form.dgBestand, "ArtikelNr", "VS").Single().Cells("Bestand").Value.ToString)
        End Using
        Using form As New FrmLagerOrtStand
            form.Show()
            ' Only the first lot (10) was booked into storage place VS, so one row shows 10 − 4
            ' issued − 1 compensated = 5.
            Choose(form.cboLagerOrt, "VS")
            Choose(form.cboArtikel, "VS")
            Assert.Equal({"VS"}, Column(form.dgLagerort, "ArtikelNr"))
            Assert.Equal({"5"}, Column(form.dgLagerort, "Verfügbar"))
        End Using
    End Sub

    <Fact>
    Public Sub HistoriesListTheScenarioFilteredByTheChosenItems()
        Dim lots As String() = Scenario("VH")
        Using form As New FrmAusgangshistorie
            form.Show()
            Choose(form.cboKunde, "VH")
            ' The customer's two issues appear in booking order, 4 from the first lot and then 2
            ' from the second; filtering by project VH-P2 leaves only the 2.
            Assert.Equal({"4", "2"}, Column(form.dgAusgang, "Anzahl"))
            Choose(form.cboProjekt, "VH-P2")
            Assert.Equal({"2"}, Column(form.dgAusgang, "Anzahl"))
        End Using
        Using form As New FrmEntschadungshistorie
            form.Show()
            Choose(form.cboArtikel, "VH")
            Assert.Equal({"kaputt"}, Column(form.dgEntschadungshistorie, "Bemerkung"))
        End Using
        Using form As New FrmEingangsHistorie
            form.Show()
            Choose(form.cboArtikel, "VH")
            ' Both lots are listed in receipt order, the same for the article filter and the
            ' supplier filter.
            Assert.Equal(lots, Column(form.dgEingang, "EingangID"))
            Choose(form.cboLieferant, "VH")
            Assert.Equal(lots, Column(form.dgEingang, "EingangID"))
        End Using
    End Sub

    ' 15 bought for 40, 6 sold for 32, 1 compensated (2.5): the sold ones cost 16, the profit is 13.5.
    <Fact>
    Public Sub ArtikelAuswertungSumsTheArticleAndPrintsItsRow()
        Scenario("VA")
        Using form As New FrmAuswertungArtikel
            form.Show()
            Choose(form.cboArtikel, "VA")
            ' The profit is 32 − 16 − 2.5 = 13.5. The sold pieces are costed at 6 × 40/15 = 16,
            ' but the compensated piece is costed at its lot's price of 2.5.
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
            ' Choose returns the message texts, so choosing a project before any customer must
            ' bring this message.
            Assert.Equal("Bitte selektieren Sie den Kunde", Choose(form.cboProjekt, "VK-P2"))
            Choose(form.cboKunde, "VK")
            ' Project VK-P2 holds only the 2 pieces sold at 6, which gives 12.
            Assert.Equal({"2", "12"}, {form.txtGesamtVerkaufteAnzahl.Text, form.txtGesamtVerkaufPreis.Text})
            Choose(form.cboProjekt, "Alle")
            ' Over all projects the sales are 4 × 5 + 2 × 6 = 32, the cost is 6 × 40/15 = 16, and
            ' the profit is 32 − 16 = 16, with no compensation deducted.
            Assert.Equal({"6", "16", "32", "16"}, {form.txtGesamtVerkaufteAnzahl.Text, form.txtGesamtKaufPreisDerVerkaufteArtikels.Text, form.txtGesamtVerkaufPreis.Text, form.txtGewinn.Text})
            form.cmdPrint.PerformClick()
            Dim printed As DataRow = PrintedRows()(0)
            ' The printed row carries "Alle" as its project, so the report follows the "Alle
            ' Projekte" choice.
            Assert.Equal("Alle 6", printed("ProjektID").ToString & " " & printed("GesamtVerkauftAnzahl").ToString)
        End Using
    End Sub

    <Fact>
    Public Sub TestingShowsTheErrorOfItsStatement()
        OpenTestDatabase()
        Using form As New FrmTesting
            form.Show()
            ' The database refuses the statement, and the form shows the caught error.
            Dim shown As String = Click(form.Button1)
            Assert.StartsWith("error ... System.Data.OleDb.OleDbException", shown)
            Assert.Contains("near ""USER"": syntax error", shown)
        End Using
    End Sub

    ' The rows the viewer shows: FrmCRptGeneral's default instance (My.Forms), closed after.
    Private Shared Function PrintedRows() As DataRowCollection
        ' My.MyProject and its Forms property are not public outside the program's assembly, so
        ' they are reached by reflection.
        Dim forms As Object = GetType(FrmCRptGeneral).Assembly.GetType("My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        ' Reading the FrmCRptGeneral property gives the default instance, which is the one the
        ' print button filled and showed.
        Dim viewer As FrmCRptGeneral = CType(forms.GetType().GetProperty("FrmCRptGeneral").GetValue(forms), FrmCRptGeneral)
        viewer.Dispose()
        Return CType(viewer.CrystalReportViewerGeneral.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument).DataSource.Rows
    End Function
End Class
End Namespace
