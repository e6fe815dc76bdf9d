Namespace Warehouse
''' <summary>
''' V5, V8, V11, V15: receipts, goods issue, placement and compensation, and the stock, price
''' correction and duplicate rules they rest on.
''' </summary>
Public Class GoodsTests

    ''' <summary>
    ''' Receipts of 10 at 2.5 and 7 at 1 are booked after the non-numeric Anzahl is refused; a third
    ''' one repeating the first's article, Anzahl and price draws the duplicate warning, and No
    ''' keeps it out.
    ''' </summary>
    <Fact>
    Public Sub EingangBooksDeletesRefusesRepeatsAndEndsTheSessionOnClose()
        MasterData("V5")
        Dim artikelID As String = Value("select ArtikelID from Artikel where ArtikelNr = 'V5'")
        Using form As New FrmEingang
            form.Show()
            Assert.Equal("Bitte geben Sie der anzahl numerisch ein", FillReceipt(form, "V5", "zehn", "2.5", "V5 a", True))
            Assert.Equal("", FillReceipt(form, "V5", "10", "2.5", "V5 a", True))
            Assert.Equal("", FillReceipt(form, "V5", "7", "1", "V5 b", False))
            Assert.StartsWith("ACHTUNG: Doppelbuchung !", FillReceipt(form, "V5", "10", "2.5", "V5 c", True, DialogResult.No))
            ' A fresh receipt has Restliche equal to Anzahl; the #2024-03-05# literal is turned
            ' into the stored date form before it is compared.
            Assert.True(RowExists("Eingang", "ArtikelID = " & artikelID & " and Anzahl = 10 and Restliche = 10 and EinzelPreis = 2.5 and LieferungDatum = #2024-03-05# and CurrentSession = True and LagerOrtID is not null"))
            form.optAktuelleEintragen.Checked = True
            ' Two rows, not three: the declined repeat was never written.
            Assert.Equal(2, GridRows(form.dgEingang, "ArtikelNr", "V5").Length)
            SelectRow(form.dgEingang, "Beschreibung", "V5 b")
            Click(form.cmdDelete, DialogResult.Yes)
            ' The deleted row was V5 b, so the query now finds V5 a.
            Assert.Equal("V5 a", Value("select Beschreibung from Eingang where ArtikelID = " & artikelID))
        End Using
        ' Outside the Using block the form is closed and disposed; no row may still carry
        ' CurrentSession = True, so closing ends the session.
        Assert.False(RowExists("Eingang", "CurrentSession = True"))
    End Sub

    <Fact>
    Public Sub AusgangBooksTheBasketWithItsRemarkAndRefusesTheSameIssueTwice()
        MasterData("V8")
        Dim lot As String = Receive("V8", "10", "2.5", "V8 a")
        Assert.Equal("Die daten sind gespeichert", Issue("V8", "V8-P1", "Baustelle 1", {lot, "4", "5"}))
        Assert.True(RowExists("AusgangDescriptive", "ArtikelNr = 'V8' and KundenNummer = 'V8' and ProjektName = 'V8-P1' and Anzahl = 4 and EinzelVerkaufPreis = 5 and AusgangBemerkung = 'Baustelle 1' and AusgangDatum = #2024-04-01#"))
        ' 10 received, 4 issued: Restliche goes from 10 to 6.
        Assert.Equal("6", Value("select Restliche from Eingang where EingangID = " & lot))
        ' The same issue again is refused; still one row and Restliche still 6, so a refused issue
        ' leaves the stock alone.
        Assert.Contains("existiert bereit", Issue("V8", "V8-P1", "Baustelle 1", {lot, "4", "5"}))
        Assert.Equal(1, Rows("select * from AusgangDescriptive where ArtikelNr = 'V8'").Count)
        Assert.Equal("6", Value("select Restliche from Eingang where EingangID = " & lot))
    End Sub

    <Fact>
    Public Sub StockLeftAfterAnIssueCountsEveryBasketRowOfTheLotAndNoMore()
        MasterData("R1")
        Dim lot1 As String = Receive("R1", "10", "2", "R1 a")
        Dim lot2 As String = Receive("R1", "5", "2", "R1 b")
        ' Two basket rows draw on lot1: 10 - 3 - 2 = 5 left; lot2 keeps its 5, so only the named
        ' lot is reduced.
        Assert.Equal("Die daten sind gespeichert", Issue("R1", "R1-P1", "", {lot1, "3", "4"}, {lot1, "2", "4.5"}))
        Assert.Equal("5", Value("select Restliche from Eingang where EingangID = " & lot1))
        Assert.Equal("5", Value("select Restliche from Eingang where EingangID = " & lot2))
        ' Asking 6 of lot2 with 5 left is refused before anything is written: its stock stays 5
        ' and project R1-P2 gets no row.
        Assert.StartsWith("Bitte geben Sie den gewuenschte anzahl kleiner als verfübar anzahl ein", Issue("R1", "R1-P2", "", {lot2, "6", "4"}))
        Assert.Equal("5", Value("select Restliche from Eingang where EingangID = " & lot2))
        Assert.False(RowExists("AusgangDescriptive", "ProjektName = 'R1-P2'"))
    End Sub

    ' Raising the price of a receipt of which 4 went out at the old price writes a row that gives
    ' those 4 back the difference, also for a receipt without a storage place; the profit stays true.
    <Fact>
    Public Sub APriceChangeAfterAnIssueWritesTheCorrectionRowAndKeepsTheProfit()
        MasterData("R2")
        Dim lot As String = Receive("R2", "10", "2.5", "R2 a")
        Issue("R2", "R2-P1", "", {lot, "4", "5"})
        ChangePrice(lot, "3")
        ' The correction row carries the 4 issued pieces at 2.5 - 3 = -0.5, none left in stock and
        ' no storage place; DBNull prints as an empty string.
        Assert.Equal({"4", "0", "-0.5", ""}, Rows("select Anzahl, Restliche, EinzelPreis, LagerOrtID from Eingang where EingangIDUpdated = " & lot)(0).ItemArray.Select(Function(v) v.ToString).ToArray())
        ' The receipt itself now costs 3 and keeps its 6 remaining pieces.
        Assert.Equal({"3", "6"}, Rows("select EinzelPreis, Restliche from Eingang where EingangID = " & lot)(0).ItemArray.Select(Function(v) v.ToString).ToArray())
        Using form As New FrmAuswertungArtikel
            form.Show()
            Choose(form.cboArtikel, "R2")
            ' Profit before the change: 4 * (5 - 2.5) = 10. After it: 4 * (5 - 3) = 8, plus 4 *
            ' 0.5 = 2 from the correction row, still 10.
            Assert.Equal("10", form.txtGewinn.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EntschadungTakesPiecesFromTheLotAndAsksBeforeTheSameEntryTwice()
        MasterData("V15")
        Dim lot As String = Receive("V15", "10", "1.2", "V15 a")
        Assert.StartsWith("Bitte geben Sie den Anzahl ein", Compensate("V15", lot, "", "kaputt"))
        Assert.Equal("Die daten sind gespeichert", Compensate("V15", lot, "2", "kaputt"))
        Assert.True(RowExists("Entschadung", "EingangID = " & lot & " and Anzahl = 2 and EntschadungBemerkung = 'kaputt' and EntschadungDatum = #2024-04-02#"))
        ' Taking 2 pieces as compensation lowers Restliche from 10 to 8.
        Assert.Equal("8", Value("select Restliche from Eingang where EingangID = " & lot))
        ' Declining the repeat question writes nothing: one row, Restliche still 8.
        Assert.Contains("bereit existiert.", Compensate("V15", lot, "2", "kaputt", DialogResult.No))
        Assert.Equal(1, Rows("select * from Entschadung where EingangID = " & lot).Count)
        Assert.Equal("8", Value("select Restliche from Eingang where EingangID = " & lot))
    End Sub

    ' Basket and pending rows of two articles are booked each under its own article and receipt;
    ' declining the question on a repeated compensation takes the rows already written out of the grid.
    <Fact>
    Public Sub RowsOfTwoArticlesAreBookedUnderTheirOwnAndWrittenRowsLeaveThePendingGrid()
        MasterData("V16")
        MasterData("V17")
        Dim lot1 As String = Receive("V16", "10", "1", "V16 a")
        Dim lot2 As String = Receive("V17", "5", "1", "V17 a")
        Using form As New FrmAusgang
            form.Show()
            FillBasket(form, {"V16", lot1, "3"}, {"V17", lot2, "2"})
            Assert.Equal("Die daten sind gespeichert", Click(form.cmdSave))
        End Using
        Assert.True(RowExists("AusgangDescriptive", "ArtikelNr = 'V16' and Anzahl = 3"))
        ' One save books both basket rows, each against its own lot: 10 - 3 = 7 and 5 - 2 = 3.
        Assert.Equal({"7", "3"}, {Value("select Restliche from Eingang where EingangID = " & lot1), Value("select Restliche from Eingang where EingangID = " & lot2)})
        Using form As New FrmEntschadung
            form.Show()
            form.dtDatum.Value = New Date(2024, 4, 2)
            Dim pend = Sub(nr As String, lot As String, anzahl As String)
                           Choose(form.cboArtikel, nr)
                           SelectRow(form.dgArtikel, "EingangID", lot)
                           form.txtAnzahl.Text = anzahl
                           Click(form.cmdEintragen)
                           form.txtBemerkung.Text = "nass"
                       End Sub
            pend("V16", lot1, "2")
            pend("V17", lot2, "1")
            Assert.Equal("Die daten sind gespeichert", Click(form.cmdSave))
            Assert.True(RowExists("Entschadung e inner join Artikel a on a.ArtikelID = e.ArtikelID", "a.ArtikelNr = 'V16' and e.EingangID = " & lot1))
            ' Compensating 2 of lot1 and 1 of lot2 leaves 7 - 2 = 5 and 3 - 1 = 2.
            Assert.Equal({"5", "2"}, {Value("select Restliche from Eingang where EingangID = " & lot1), Value("select Restliche from Eingang where EingangID = " & lot2)})
            pend("V17", lot2, "2")
            pend("V16", lot1, "2")
            Assert.Contains("bereit existiert.", Click(form.cmdSave, DialogResult.No))
            ' With No, one row stays pending; the counts below show the lot2 row was written here
            ' and the lot1 row waited for Yes.
            Assert.Equal(1, form.dgEntschadigt.Rows.Count)
            Click(form.cmdSave, DialogResult.Yes)
        End Using
        Assert.Equal(2, Rows("select * from Entschadung where EingangID = " & lot2).Count)
        ' lot2 now has two compensation rows, 1 and 2 pieces; stock ends at 5 - 2 = 3 and 2 - 2 =
        ' 0.
        Assert.Equal({"3", "0"}, {Value("select Restliche from Eingang where EingangID = " & lot1), Value("select Restliche from Eingang where EingangID = " & lot2)})
        Dim lot3 As String = Receive("V17", "5", "2", "V17 b")
        Using form As New FrmAusgang
            form.Show()
            FillBasket(form, {"V17", lot3, "1"}, {"V16", lot1, "3"})
            ' The V16 row repeats the first basket's lot1 and 3 pieces for the same customer and
            ' project and is refused; the V17 row is booked and leaves the basket, so lot3 drops 5
            ' - 1 = 4.
            Assert.Contains("existiert bereit", Click(form.cmdSave))
            Assert.Equal({lot1}, form.dgWarenKorb.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("EingangID").Value.ToString).ToArray())
        End Using
        Assert.Equal("4", Value("select Restliche from Eingang where EingangID = " & lot3))
    End Sub

    ' Edits a receipt's price in FrmEingang, without a storage place, and saves it.
    Private Shared Sub ChangePrice(ByVal lot As String, ByVal price As String)
        Using form As New FrmEingang
            form.Show()
            Click(form.cmdRefresh)
            SelectRow(form.dgEingang, "EingangID", lot)
            Click(form.cmdEdit)
            ' Unchecking chkLagerOrt saves the edit without a storage place, the case the
            ' price-correction test names.
            form.chkLagerOrt.Checked = False
            form.txtEinzelPreis.Text = price
            ' An empty result means the save showed no message.
            Assert.Equal("", Click(form.cmdSave))
        End Using
    End Sub

    ' FrmAusgang's basket for customer V16 and project V16-P1: one row per {article, lot, Anzahl}, at 4.
    Private Shared Sub FillBasket(ByVal form As FrmAusgang, ByVal ParamArray rows()() As String)
        Choose(form.cboKunde, "V16")
        Choose(form.cboProjekt, "V16-P1")
        For Each item As String() In rows
            Choose(form.cboArtikel, item(0))
            SelectRow(form.dgAusgang, "EingangID", item(1))
            form.txtAnzahl.Text = item(2)
            form.txtEinzelPreis.Text = "4"
            Click(form.cmdWarenkorb)
        Next
    End Sub

    ' On a German system a price is typed, and shown for an edit, with a decimal comma.
    <Fact>
    Public Sub APriceWithADecimalCommaIsStoredAndCorrectedOnAGermanSystem()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Prices are typed with a decimal comma here, so the thread runs under de-DE and gets its
        ' culture back in Finally whatever the outcome, leaving later tests on this thread
        ' unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            MasterData("R3")
            Dim lot As String = Receive("R3", "10", "2,5", "R3 a")
            Issue("R3", "R3-P1", "", {lot, "4", "5"})
            ChangePrice(lot, "2,25")
            ' 2,5 is stored as 2.5; after the change to 2,25 the receipt costs 2.25 and the
            ' correction row 2.5 - 2.25 = 0.25.
            Assert.Equal({2.25, 0.25}, {CDbl(Value("select EinzelPreis from Eingang where EingangID = " & lot)), CDbl(Value("select EinzelPreis from Eingang where EingangIDUpdated = " & lot))})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PlacementMovesAReceiptWithoutStoragePlaceToTheChosenOne()
        MasterData("V11")
        Dim lot As String = Receive("V11", "5", "1", "V11 a")
        Using form As New FrmLagerOrtPlacement
            form.Show()
            form.chkEingang.Checked = True
            SelectRow(form.dgLagerortPlacement, "EingangID", lot)
            Assert.Equal("Bitte selektieren Sie den ziellagerort", Click(form.cmdSave))
            Choose(form.cboLagerOrt, "V11")
            Assert.StartsWith("Möchten Sie den Artikel : Schraube", Click(form.cmdSave, DialogResult.Yes))
            ' After Yes the receipt has a place, so it leaves the placement grid that chkEingang
            ' fills; the view below shows it under V11.
            Assert.Empty(GridRows(form.dgLagerortPlacement, "EingangID", lot))
        End Using
        Assert.True(RowExists("EingangDescriptive", "EingangID = " & lot & " and LagerOrtName = 'V11'"))
    End Sub
End Class
End Namespace
