Namespace Warehouse
''' <summary>
''' V1-V3, V6, V7, V14: the master forms save, edit and delete, and answer an empty required field
''' or a number that exists with the program's own message.
''' </summary>
Public Class MasterDataTests

    ''' <summary>
    ''' A single form instance carries article V2 through save, duplicate, edit and delete, so each
    ''' step depends on the rows the earlier steps left behind.
    ''' </summary>
    <Fact>
    Public Sub ArtikelSavesEditsDeletesAndRefusesAnEmptyOrTakenNumber()
        OpenTestDatabase()
        Using form As New frmArtikel
            form.Show()
            ' Click returns the text of every message box joined by line feeds, so an empty form
            ' must show exactly this one message and nothing else.
            Assert.Equal("Bitte geben Sie den Artikelnummer ein", Click(form.cmdSave))
            form.txtArtikelNr.Text = "V2"
            form.txtArtikelName.Text = "Schraube"
            ' An empty result means no message box appeared, so the save went through without a
            ' question.
            Assert.Equal("", Click(form.cmdSave))
            ' The number is typed in lower case, and the test still expects it to be found as
            ' taken, because V2 was saved before.
            form.txtArtikelNr.Text = "v2"
            form.txtArtikelName.Text = "Doppelt"
            Assert.StartsWith("Die Artikelnummer v2 existiert bereit", Click(form.cmdSave, DialogResult.No))
            ' After the No, the fields still hold "v2" and "Doppelt", and answering Yes replaces
            ' the name of the stored V2 row, as the next assertion reads back.
            Click(form.cmdSave, DialogResult.Yes)
            Assert.Equal("Doppelt", Value("select ArtikelName from Artikel where ArtikelNr = 'V2'"))
            SelectRow(form.dgArtikel, "ArtikelNr", "V2")
            Click(form.cmdEdit)
            form.txtArtikelName.Text = "Mutter"
            Click(form.cmdSave)
            Assert.Equal("Mutter", Value("select ArtikelName from Artikel where ArtikelNr = 'V2'"))
            ' The save after Edit must update the row in place: there is still exactly one V2 row.
            Assert.Equal(1, Rows("select * from Artikel where ArtikelNr = 'V2'").Count)
            SelectRow(form.dgArtikel, "ArtikelNr", "V2")
            Click(form.cmdDelete, DialogResult.Yes)
            Assert.False(RowExists("Artikel", "ArtikelNr = 'V2'"))
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the Artikel test, number and name are typed again before each save, so the test does
    ''' not depend on what the fields hold after a save.
    ''' </summary>
    <Fact>
    Public Sub LieferantSavesEditsDeletesAndAsksBeforeATakenNumber()
        OpenTestDatabase()
        Using form As New FrmLieferant
            form.Show()
            form.txtLieferantNr.Text = "V1"
            form.txtLieferantName.Text = "Muster"
            Assert.Equal("", Click(form.cmdSave))
            form.txtLieferantNr.Text = "V1"
            Assert.StartsWith("Die Lieferantnummer V1 existiert bereit.", Click(form.cmdSave, DialogResult.No))
            form.txtLieferantName.Text = "Muster"
            form.txtLieferantAddress.Text = "Ring 1"
            Click(form.cmdSave, DialogResult.Yes)
            ' One grid row for V1, holding the new address, shows that answering Yes overwrote the
            ' supplier instead of adding a second row.
            Assert.Equal({"Ring 1"}, GridRows(form.dgLieferant, "LieferantNr", "V1").Select(Function(r) r.Cells("LieferantAddress").Value.ToString).ToArray())
            SelectRow(form.dgLieferant, "LieferantNr", "V1")
            Click(form.cmdEdit)
            form.txtLieferantAddress.Text = "Ring 2"
            Click(form.cmdSave)
            ' The condition checks name and address together, so the edit must keep the name while
            ' changing the address.
            Assert.True(RowExists("Lieferant", "LieferantNr = 'V1' and LieferantName = 'Muster' and LieferantAddress = 'Ring 2'"))
            Assert.Equal(1, GridRows(form.dgLieferant, "LieferantNr", "V1").Length)
            SelectRow(form.dgLieferant, "LieferantNr", "V1")
            Click(form.cmdDelete, DialogResult.Yes)
            Assert.False(RowExists("Lieferant", "LieferantNr = 'V1'"))
        End Using
    End Sub

    <Fact>
    Public Sub LagerOrtSavesEditsDeletesAndRefusesATakenName()
        OpenTestDatabase()
        Using form As New FrmLagerOrt
            form.Show()
            form.txtLagerOrtName.Text = "V3 Halle"
            Assert.Equal("", Click(form.cmdSave))
            form.txtLagerOrtName.Text = "v3 halle"
            ' The expected text repeats the lower-case name as typed and asks nothing, so the
            ' default OK answer is enough.
            Assert.Equal("Die LagerOrt v3 halle existiert bereit", Click(form.cmdSave))
            SelectRow(form.dgLagerOrt, "LagerOrtName", "V3 Halle")
            Click(form.cmdEdit)
            form.txtLagerOrtBemerkung.Text = "Keller"
            Click(form.cmdSave)
            Assert.Equal("Keller", Value("select LagerOrtBemerkung from LagerOrt where LagerOrtName = 'V3 Halle'"))
            ' This save after the edit adds V3 Keller as a second row. V3 Halle is still selected
            ' and deleted further on, so it was not renamed.
            form.txtLagerOrtName.Text = "V3 Keller"
            Click(form.cmdSave)
            SelectRow(form.dgLagerOrt, "LagerOrtName", "V3 Keller")
            Click(form.cmdEdit)
            form.txtLagerOrtName.Text = "V3 Halle"
            ' The refusal also covers renaming an existing row onto a name that is taken, and the
            ' row count that follows confirms nothing was written.
            Assert.Equal("Die LagerOrt V3 Halle existiert bereit", Click(form.cmdSave))
            Assert.Equal(1, Rows("select * from LagerOrt where LagerOrtName = 'V3 Halle'").Count)
            Click(form.cmdZurück)
            SelectRow(form.dgLagerOrt, "LagerOrtName", "V3 Halle")
            Click(form.cmdDelete, DialogResult.Yes)
            Assert.False(RowExists("LagerOrt", "LagerOrtName = 'V3 Halle'"))
        End Using
    End Sub

    <Fact>
    Public Sub KundeSavesEditsDeletesRefusesATakenNumberAndShowsTheNewKey()
        OpenTestDatabase()
        Using form As New FrmKunde
            form.Show()
            form.txtKundenNummer.Text = "V6"
            form.txtKundenName.Text = "Meier"
            Assert.Equal("", Click(form.cmdSave))
            ' Nothing is typed again. The message names V6, so the fields still hold their text
            ' after the first save.
            Assert.Equal("Die Kundennummer V6 existiert bereit", Click(form.cmdSave))
            SelectRow(form.dgKunde, "KundenNummer", "V6")
            Click(form.cmdEdit)
            form.txtKundenName.Text = "O'Neil"
            Click(form.cmdSave)
            ' The apostrophe is doubled inside the Jet string literal, so the condition matches
            ' the stored name O'Neil.
            Assert.True(RowExists("Kunde", "KundenNummer = 'V6' and KundenName = 'O''Neil'"))
            SelectRow(form.dgKunde, "KundenNummer", "V6")
            ' Delete is answered only with the default OK, and the row is still expected to be
            ' gone.
            Click(form.cmdDelete)
            Assert.False(RowExists("Kunde", "KundenNummer = 'V6'"))
            ' The only message Button1 shows is the new KundenID, which is pasted into the
            ' condition as a number. For example, a box reading 7 gives "KundenID = 7 and
            ' KundenName = 'Max Muster'".
            Dim id As String = Click(form.Button1)
            Assert.True(RowExists("Kunde", "KundenID = " & id & " and KundenName = 'Max Muster'"))
        End Using
    End Sub

    <Fact>
    Public Sub HerstellerSavesEditsDeletesAndRefusesAnEmptyOrTakenNumber()
        OpenTestDatabase()
        Using form As New FrmHersteller
            form.Show()
            Assert.Equal("Bitte geben Sie Herstellernummer ein", Click(form.cmdSave))
            form.txtHerstellerNummer.Text = "V7"
            form.txtHerstellerName.Text = "Bosch"
            Assert.Equal("", Click(form.cmdSave))
            form.txtHerstellerNummer.Text = "V7"
            form.txtHerstellerName.Text = "Bosch"
            Assert.Equal("Die Herstellernummer V7 existiert bereit", Click(form.cmdSave))
            SelectRow(form.dgHersteller, "HerstellerNummer", "V7")
            Click(form.cmdEdit)
            ' The umlaut must survive the save and match in the condition.
            form.txtHerstellerName.Text = "Würth"
            Click(form.cmdSave)
            Assert.True(RowExists("Hersteller", "HerstellerNummer = 'V7' and HerstellerName = 'Würth'"))
            SelectRow(form.dgHersteller, "HerstellerNummer", "V7")
            Click(form.cmdDelete, DialogResult.Yes)
            Assert.False(RowExists("Hersteller", "HerstellerNummer = 'V7'"))
        End Using
    End Sub

    <Fact>
    Public Sub ProjektSavesEditsDeletesAndRefusesATakenName()
        OpenTestDatabase()
        Using form As New FrmProject
            form.Show()
            form.txtProjektname.Text = "V14"
            Assert.Equal("", Click(form.cmdSave))
            ' The second click saves the same name again, and this is the text the form shows for
            ' a taken project name.
            Assert.Equal("Die LagerOrt V14 existiert bereit", Click(form.cmdSave))
            SelectRow(form.dgProjekt, "ProjektName", "V14")
            Click(form.cmdEdit)
            form.txtProjektBemerkung.Text = "jährlich"
            Click(form.cmdSave)
            Assert.Equal("jährlich", Value("select ProjektBemerkung from Projekt where ProjektName = 'V14'"))
            ' As in the LagerOrt test, this save adds V14 b as a second row. That row is then
            ' renamed onto V14 and refused.
            form.txtProjektname.Text = "V14 b"
            Click(form.cmdSave)
            SelectRow(form.dgProjekt, "ProjektName", "V14 b")
            Click(form.cmdEdit)
            form.txtProjektname.Text = "V14"
            Assert.Equal("Die LagerOrt V14 existiert bereit", Click(form.cmdSave))
            Assert.Equal(1, Rows("select * from Projekt where ProjektName = 'V14'").Count)
            Click(form.cmdZurück)
            SelectRow(form.dgProjekt, "ProjektName", "V14")
            Click(form.cmdDelete)
            Assert.False(RowExists("Projekt", "ProjektName = 'V14'"))
        End Using
    End Sub
End Class
End Namespace
