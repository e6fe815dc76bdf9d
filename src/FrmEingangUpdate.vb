Namespace Warehouse
''' <summary>
''' Form for recording one goods receipt: it fills the article and supplier combo boxes from the
''' shared dataset, reads the user's choices and values, and inserts a row into Eingang unless an
''' identical row already exists.
''' </summary>
Public Class FrmEingangUpdate
    Public eingangID As String
    Public ArtikelID As String
    Public lieferantID As String
    Public LieferungDatum As String
    Public anzahl As String
    Public einzelPreis As String
    Public calledFrom As Form

    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        Close()
    End Sub

    ''' <summary>
    ''' Save flow: extract IDs from the combo texts, build the date string, check the two numeric
    ''' fields, reject duplicates, then insert through the shared globalCommand.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim artikel, lieferant, datumLiefer As String
        Dim artikelTemp() As String
        Dim lieferantTemp() As String
        Dim ArtikelNr As String
        Dim ArtikelBezeichnung As String
        Dim LieferantNr As String
        Dim LieferantBezeichnung As String
        Dim anzahl, einzelPreis As String

        ' Entries look like "[ID]  Nr Name". Split on spaces makes the bracketed ID the first
        ' token, and stripping the brackets leaves the ID. For example, "[12]  A-7 Bolt" gives
        ' "[12]" and then "12".
        If cboArtikel.SelectedIndex <> -1 Then
            artikelTemp = Split(cboArtikel.Text)
            artikel = artikelTemp(0)
            artikel = Replace(artikel, "[", "")
            artikel = Replace(artikel, "]", "")
        End If

        ' Uses the same "[ID]" extraction as the article combo, but reads SelectedItem instead of
        ' Text.
        If cboLieferant.SelectedIndex <> -1 Then
            lieferantTemp = Split(cboLieferant.SelectedItem.ToString)
            lieferant = lieferantTemp(0)
            lieferant = Replace(lieferant, "[", "")
            lieferant = Replace(lieferant, "]", "")
        End If
        ' Builds the date as dd/MM/yyyy. Day 5 and month 3 give "05/03/" followed by the
        ' four-digit year, which is the same string used in both the duplicate check and the
        ' insert.
        Dim dateisOK(4) As String

        dateisOK(0) = dtDatum.Value.Day.ToString("00")
        dateisOK(1) = "/"
        dateisOK(2) = dtDatum.Value.Month.ToString("00")
        dateisOK(3) = "/"
        dateisOK(4) = dtDatum.Value.Year

        datumLiefer = dateisOK(0) & dateisOK(1) & dateisOK(2) & dateisOK(3) & dateisOK(4)


        ' Only non-empty, non-numeric input is rejected. "12" and an empty field both pass, and an
        ' empty field goes on as an empty string.
        If Not IsNumeric(Trim(txtAnzahl.Text)) And Not Trim(txtAnzahl.Text) = "" Then
            MsgBox("Bitte geben Sie der anzahl numerisch ein")
            Exit Sub
        Else
            anzahl = Trim(txtAnzahl.Text)

        End If

        ' Uses the same rule as the quantity field: blank passes, non-numeric text stops the save.
        If Not IsNumeric(Trim(txtEinzelPreis.Text)) And Not Trim(txtEinzelPreis.Text) = "" Then
            MsgBox("Bitte geben Sie der einzelpreis numerisch ein")
            Exit Sub
        Else
            einzelPreis = Trim(txtEinzelPreis.Text)

        End If

        ' A row counts as a duplicate only when all five values (article, supplier, date, quantity
        ' and unit price) match. Any match stops the save before the insert.
        If RowExists("Eingang", "ArtikelID = " & artikel & " and LieferantID = " & lieferant & " and LieferungDatum = " & datumLiefer & " and  Anzahl = " & anzahl & " and einzelpreis = " & einzelPreis) Then
            Dim ArtikelRowSelect() As DataRow
            Dim lieferantRowSelect() As DataRow

            'popoulate Artikel
            PopulateArtikelTable()

            ' DataTable.Select returns an empty array when no row matches, so index 0 needs the
            ' selected ID to exist in the freshly populated table.
            ArtikelRowSelect = globalDataset.Tables("TblArtikel").Select("ArtikelID = " & artikel)
            ArtikelNr = ArtikelRowSelect(0).Item("ArtikelNr")
            ArtikelBezeichnung = ArtikelRowSelect(0).Item("ArtikelNr")

            'populate lieferant
            PopulateLieferantTable()

            lieferantRowSelect = globalDataset.Tables("TblLieferant").Select("LieferantID = " & lieferant)
            LieferantNr = lieferantRowSelect(0).Item("lieferantNr")
            LieferantBezeichnung = lieferantRowSelect(0).Item("lieferantName")

            MsgBox("Ein Eintrag für Artikel " & artikel & lieferant & " existiert bereit")
            Exit Sub
        End If
        ' The insert uses named parameters, so the values are bound rather than placed in the SQL
        ' text.
        sqlStr = "Insert into eingang(ArtikelID, LieferantID, LieferungDatum, Anzahl, EinzelPreis) values (@ArtikelID, @LieferantID, @LieferungDatum, @Anzahl, @EinzelPreis)"
        ' A connection is assigned only when the shared command has none yet.
        If globalCommand.Connection Is Nothing Then globalCommand.Connection = globalConnection
        globalCommand.CommandText = sqlStr
        ' globalCommand is shared, so parameters left over from an earlier use are removed before
        ' new ones are added.
        globalCommand.Parameters.Clear()
        Try
            AddCommandParameter("@ArtikelID", artikel)
            AddCommandParameter("@LieferantID", lieferant)
            AddCommandParameter("@LieferungDatum", datumLiefer)
            AddCommandParameter("@Anzahl", anzahl)
            AddCommandParameter("@EinzelPreis", einzelPreis)
            globalCommand.ExecuteNonQuery()
        Finally
            ' Runs even if ExecuteNonQuery throws, so the next user of the shared command starts
            ' with no parameters.
            globalCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' CreateParameter lets the command's own provider build the parameter, so this works with
    ''' whatever command type globalCommand is.
    ''' </summary>
    Private Sub AddCommandParameter(ByVal name As String, ByVal value As Object)
        Dim parameter As System.Data.IDbDataParameter = globalCommand.CreateParameter()
        parameter.ParameterName = name
        parameter.Value = value
        globalCommand.Parameters.Add(parameter)
    End Sub

    ''' <summary>
    ''' Reloads both tables and rebuilds both combo lists from them in row order.
    ''' </summary>
    Private Sub FrmEingangUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim noRows As Integer
        Dim counter As Integer
        Dim listEntry As String

        'populate Artikel
        PopulateArtikelTable()

        'populate the ComboBox
        noRows = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        For counter = 0 To (noRows - 1)
            listEntry = ""
            ' The ID in brackets must come first, because cmdSave_Click takes the first
            ' space-separated token as the ID.
            listEntry = listEntry & "[" & globalDataset.Tables("TblArtikel").Rows(counter).Item("ArtikelID").ToString & "] "
            listEntry = listEntry & " " & globalDataset.Tables("TblArtikel").Rows(counter).Item("ArtikelNr").ToString
            listEntry = listEntry & " " & globalDataset.Tables("TblArtikel").Rows(counter).Item("ArtikelName").ToString
            cboArtikel.Items.Add(listEntry)
        Next

        'populate lieferant
        PopulateLieferantTable()

        'populate the ComboBox
        noRows = globalDataset.Tables("TblLieferant").Rows.Count
        cboLieferant.Items.Clear()
        For counter = 0 To (noRows - 1)
            listEntry = ""
            listEntry = listEntry & "[" & globalDataset.Tables("TblLieferant").Rows(counter).Item("LieferantID").ToString & "] "
            listEntry = listEntry & " " & globalDataset.Tables("TblLieferant").Rows(counter).Item("LieferantNr").ToString
            listEntry = listEntry & " " & globalDataset.Tables("TblLieferant").Rows(counter).Item("Lieferantname").ToString
            cboLieferant.Items.Add(listEntry)
        Next
    End Sub

    ''' <summary>
    ''' The combo lists are filled only on Load, so this handler does not refresh them after the
    ''' dialog closes.
    ''' </summary>
    Private Sub cmdAddArtikel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddArtikel.Click

        frmArtikel.ShowDialog()
    End Sub

    Private Sub cmdAddLieferant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLieferant.Click

        FrmLieferant.ShowDialog()
    End Sub
End Class
End Namespace
