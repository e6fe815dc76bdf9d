Imports System.Data.OleDb
Imports System.Data
Imports System

Namespace Warehouse
''' <summary>
''' Form for recording incoming stock (Eingang rows). Its combo boxes are filled from lookup tables,
''' and it inserts new rows or updates a row picked in the grid dgEingang. It shares sqlStr,
''' globalCommand, globalConnection and globalDataset with the rest of the program. Saving runs in
''' edit mode only between cmdEdit_Click, which records the row ID and snapshots its old values, and
''' clearVariables, which runs at the end of every completed save.
''' </summary>
Public Class FrmEingang
    ''' <summary>
    ''' Loop counter for the combo-filling loops in FrmEingang_Load. Button1_Click and
    ''' refillControlValuesFromDataGrid declare their own local i.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' ID of the grid row being edited. A Nothing or empty value means cmdSave inserts a new row,
    ''' because VB compares Nothing as equal to "". Any other value means cmdSave updates that row.
    ''' </summary>
    Dim eingangIDToEdit As String
    ''' <summary>
    ''' Snapshot of the edited row as it was loaded, taken by refillControlValuesFromDataGrid.
    ''' cmdSave uses oldAnzahl, oldRemaining and oldEinzelPreis to work out how much was already
    ''' issued and whether the price changed.
    ''' </summary>
    Dim oldDatum, oldAnzahl, oldEinzelPreis, oldBeschreibung, oldRemaining As String
    ''' <summary>
    ''' Passed to showData by cmdDelete. showData then replaces it with the state of
    ''' optAktuelleEintragen.
    ''' </summary>
    Dim all0Current1 As Boolean
    ''' <summary>
    ''' New-minus-old deltas computed in the edit branch of cmdSave. For example, quantity 8
    ''' replacing 10 gives -2. clearVariables resets them to zero.
    ''' </summary>
    Dim differenceAnzahlNewMinusOld, differenceDatumNewMinusOld As Integer
    Dim differenceEinzelpreisNewMinusOld As Double



    ''' <summary>
    ''' On disposal, clears CurrentSession on every Eingang row. Rows saved while the form was open
    ''' therefore count as current only until it closes.
    ''' </summary>
    Private Sub FrmEingang_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        sqlStr = "Update Eingang set CurrentSession = False"

        globalCommand.CommandText = sqlStr
        globalCommand.Connection = globalConnection
        globalCommand.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Fills the four lookup combos, each item built as "[ID]  number name" from the matching
    ''' globalDataset table. cmdSave and refillControlValuesFromDataGrid both rely on this exact
    ''' format.
    ''' </summary>
    Private Sub FrmEingang_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        setFormFonts(Me)
        'set Artikel item in combo
        Dim nrVonArtikeln As Integer
        ' The Populate call comes first so that TblArtikel holds rows before its count is read.
        PopulateArtikelTable()
        nrVonArtikeln = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            ' The ID is wrapped in brackets and followed by a space, then " " is added again. An
            ' item therefore reads like "[12]  A-100 Bolt", with two spaces after the bracket. The
            ' first space-separated token is always the bracketed ID.
            tempStr = tempStr & "[" & globalDataset.Tables("TblArtikel").Rows(i)("ArtikelID").ToString & "] "
            tempStr = tempStr & " " & globalDataset.Tables("TblArtikel").Rows(i)("ArtikelNr").ToString
            tempStr = tempStr & " " & globalDataset.Tables("TblArtikel").Rows(i)("ArtikelName").ToString
            cboArtikel.Items.Add(tempStr)
        Next
        'set Lieferant item in combo
        PopulateLieferantTable()
        nrVonArtikeln = globalDataset.Tables("TblLieferant").Rows.Count
        cboLieferant.Items.Clear()

        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & globalDataset.Tables("TblLieferant").Rows(i)("LieferantID").ToString & "] "
            tempStr = tempStr & " " & globalDataset.Tables("TblLieferant").Rows(i)("LieferantNr").ToString
            tempStr = tempStr & " " & globalDataset.Tables("TblLieferant").Rows(i)("Lieferantname").ToString
            cboLieferant.Items.Add(tempStr)
        Next
        'set Hersteller item in combo
        PopulateHerstellerTable()
        nrVonArtikeln = globalDataset.Tables("TblHersteller").Rows.Count
        cboHersteller.Items.Clear()


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & globalDataset.Tables("TblHersteller").Rows(i)("HerstellerID").ToString & "] "
            tempStr = tempStr & " " & globalDataset.Tables("TblHersteller").Rows(i)("HerstellerNummer").ToString
            tempStr = tempStr & " " & globalDataset.Tables("TblHersteller").Rows(i)("HerstellerName").ToString
            cboHersteller.Items.Add(tempStr)
        Next

        'set LagerOrt item in combo
        PopulateLagerOrtTable()
        nrVonArtikeln = globalDataset.Tables("TblLagerOrt").Rows.Count
        cboLagerOrt.Items.Clear()

        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & globalDataset.Tables("TblLagerOrt").Rows(i)("LagerOrtID").ToString & "] "
            ' Location items have no number part, only "[ID]  name".
            tempStr = tempStr & " " & globalDataset.Tables("TblLagerOrt").Rows(i)("LagerOrtName").ToString
            cboLagerOrt.Items.Add(tempStr)
        Next

        ' The storage location is optional. The combo stays disabled until chkLagerOrt is ticked,
        ' and cmdSave only reads it when the box is checked.
        chkLagerOrt.Checked = False
        cboLagerOrt.Enabled = False

        all0Current1 = True
        ' If this radio button was unchecked, setting it raises its CheckedChanged handler. That
        ' handler loads the grid through showData.
        optEingangsHistorie.Checked = True



    End Sub


    ''' <summary>
    ''' Validates the form, builds the SQL values and either inserts a new receipt or updates the
    ''' row being edited. It then reloads the grid and resets the form. Any validation failure shows
    ''' a message and leaves without writing anything.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Dim c, k, h, j, b, f, g, tDatum, d As String 'article, lieferant, hersteller, lagerort, anzahl, f, einzelpreis, tDatum, beschreibung
        If Not (cboArtikel.SelectedIndex = -1) Then
            ' Split on spaces, so strArray(0) is the bracketed ID. Removing the brackets turns
            ' "[12]" into 12, which is used unquoted as a numeric SQL value.
            Dim strArray As String() = Split(cboArtikel.Text)
            c = strArray(0)
            c = Replace(c, "[", "")
            c = Replace(c, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If
        If Not (cboLieferant.SelectedIndex = -1) Then
            Dim strArray As String() = Split(cboLieferant.Items(cboLieferant.SelectedIndex).ToString)
            k = strArray(0)
            k = Replace(k, "[", "")
            k = Replace(k, "]", "")
        Else
            MsgBox("Bitte selektieren Sie der Lieferant")
            Exit Sub
        End If
        If Not (cboHersteller.SelectedIndex = -1) Then
            Dim strArray As String() = Split(cboHersteller.Items(cboHersteller.SelectedIndex).ToString)
            h = strArray(0)
            h = Replace(h, "[", "")
            h = Replace(h, "]", "")
        Else
            MsgBox("Bitte selektieren Sie der Hersteller")
            Exit Sub
        End If
        ' j stays Nothing when no location is chosen. Len(Trim(j)) is then 0, which selects the
        ' statements that leave LagerortID out.
        If (chkLagerOrt.Checked) Then
            If Not (cboLagerOrt.SelectedIndex = -1) Then
                Dim strArray As String() = Split(cboLagerOrt.Items(cboLagerOrt.SelectedIndex).ToString)
                j = strArray(0)
                j = Replace(j, "[", "")
                j = Replace(j, "]", "")
            Else
                MsgBox("Bitte selektieren Sie der Lagerort")
                Exit Sub
            End If
        End If
        ' IsNumeric rejects text such as "abc". The empty-string test covers blank or
        ' whitespace-only input after trimming.
        If (Not (IsNumeric(Trim(txtAnzahl.Text))) Or Trim(txtAnzahl.Text) = "") Then
            MsgBox("Bitte geben Sie der anzahl numerisch ein")
            Exit Sub
        Else
            b = Trim(txtAnzahl.Text)
        End If
        If (Not (IsNumeric(Trim(txtEinzelPreis.Text))) Or Trim(txtEinzelPreis.Text) = "") Then
            MsgBox("Bitte geben Sie der einzelpreis numerisch ein")
            Exit Sub
        Else
            ' The price is parsed with the current culture and written with the invariant culture,
            ' so the SQL always has a dot decimal. On a comma-decimal system, an entry of 2,5
            ' becomes 2.5.
            g = CDbl(Trim(txtEinzelPreis.Text)).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        ' Doubling single quotes keeps a description like O'Neil from ending the quoted SQL string
        ' early.
        d = Replace(Trim(txtBeschreibung.Text), "'", "''")
        ' day and month are written with two digits, e.g. 07 instead of 7
        tDatum = dtDatum.Value.Day.ToString("00") & "/" & dtDatum.Value.Month.ToString("00") & "/" & dtDatum.Value.Year

        ' A new entry first checks for an existing row with the same article, manufacturer,
        ' supplier, date, quantity and unit price. That check uses a #yyyy-MM-dd# date literal.
        If (eingangIDToEdit = "") Then
            ' Search the existing eingang whether its the same
            If RowExists("Eingang", "ArtikelID = " & c & " and HerstellerID = " & h & " and LieferantID = " & k & " and LieferungDatum = #" & dtDatum.Value.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "# and  Anzahl = " & b & " and einzelpreis = " & g) = True Then
                ' force user whether he wants to make this change
                If (MsgBox("ACHTUNG: Doppelbuchung ! " & vbNewLine & "Ein Eintrag für den gleich Artikel & Hersteller & Lieferant & Datum & Anzahl & Einzelpreis existiert bereits in den Datenbank.Möchten Sie es wieder eintragen ?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes) Then
                    ' Yes, No and Cancel are offered, but any answer except Yes abandons the save.
                    Exit Sub
                End If

            End If

            If Len(Trim(j)) > 0 Then
                ' Anzahl and Restliche are both set to b, so a new receipt starts with its whole
                ' quantity remaining. CurrentSession True makes the row count as current until the
                ' form is disposed.
                sqlStr = "Insert into eingang(ArtikelID, LieferantID, HerstellerID, LagerortID, LieferungDatum, Anzahl, Restliche,EinzelPreis,Beschreibung, CurrentSession ) values (" & c & "," & k & "," & h & "," & j & ",'" & tDatum & "'," & b & "," & b & "," & g & ",'" & d & "', True)"
            ElseIf Len(Trim(j)) = 0 Then
                sqlStr = "Insert into eingang(ArtikelID, LieferantID, HerstellerID, LieferungDatum, Anzahl, Restliche, EinzelPreis, Beschreibung, CurrentSession) values (" & c & "," & k & "," & h & ",'" & tDatum & "'," & b & "," & b & "," & g & ",'" & d & "', True)"
            End If
            executeNonQuery(sqlStr)

        End If
        ' In edit mode, the new quantity must cover what has already been issued from this
        ' receipt. alreadyIssued is the old quantity minus the old remainder.
        If eingangIDToEdit <> "" Then
            differenceAnzahlNewMinusOld = Val(txtAnzahl.Text) - Val(oldAnzahl)
            differenceEinzelpreisNewMinusOld = CDbl(Trim(txtEinzelPreis.Text)) - CDbl(oldEinzelPreis)
            differenceDatumNewMinusOld = DateDiff(DateInterval.Day, dtDatum.Value, CDate(oldDatum))
            Dim alreadyIssued As Integer = Val(oldAnzahl) - Val(oldRemaining)
            ' oldRemaining is a string and is converted to Integer here. If the quantity is not
            ' changed, the old remainder and quantity are written back unchanged.
            Dim remaining As Integer = oldRemaining
            Dim anzahl As String = oldAnzahl

            ' When the quantity rises or stays the same, the remainder grows by the same amount.
            ' For example, old 10 with 4 remaining, changed to 15, gives a remainder of 4 + 5 = 9.
            If differenceAnzahlNewMinusOld >= 0 Then
                remaining = oldRemaining + differenceAnzahlNewMinusOld
                anzahl = txtAnzahl.Text
            ElseIf differenceAnzahlNewMinusOld < 0 Then
                ' When the quantity falls, it may not go below alreadyIssued. With old 10 and 4
                ' remaining, 6 are issued: a new value of 5 is rejected, while 8 leaves 8 - 6 = 2
                ' remaining.
                If alreadyIssued > Val(txtAnzahl.Text) Then
                    MsgBox("Sie möchten den anzahl von die gewünschte Eingangseintrag zu " & txtAnzahl.Text & " veränderen." & vbNewLine & "Aber Sie haben schon " & Val(oldAnzahl) - Val(oldRemaining) & " Artikel von dieser eingang ausgegeben." & vbNewLine & "Diesen eintrag kann nicht weiter fahren. " & vbNewLine & "Bitte geben Sie den Anzahl größer als oder gleich wie " & Val(oldAnzahl) - Val(oldRemaining) & ".", MsgBoxStyle.Critical, "ACHTUNG")
                    txtAnzahl.Select()
                    Exit Sub
                Else
                    remaining = Val(txtAnzahl.Text) - alreadyIssued
                    anzahl = txtAnzahl.Text
                End If

            End If

            ' If the price changed and some stock was already issued, an extra row is inserted
            ' before the update. It records the issued quantity with Restliche 0 and the negated
            ' price difference, linked through EingangIDUpdated. For example, 2.5 changed to 3.0
            ' with 6 issued inserts Anzahl 6 and EinzelPreis -0.5.
            If (Not (differenceEinzelpreisNewMinusOld = 0)) And alreadyIssued > 0 Then
                sqlStr = "Insert into Eingang(ArtikelID, LieferantID, HerstellerID, LagerortID, LieferungDatum, Anzahl, Restliche,EinzelPreis, Beschreibung, EingangIDUpdated, currentSession) values (" & c & "," & k & "," & h & "," & IIf(Len(Trim(j)) > 0, j, "Null") & ",'" & tDatum & "'," & alreadyIssued & ", 0 ," & (differenceEinzelpreisNewMinusOld * -1).ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'" & d & "'," & eingangIDToEdit & ", True)"
                globalCommand.Connection = globalConnection
                globalCommand.CommandText = sqlStr
                globalCommand.ExecuteNonQuery()
            End If

            If Len(Trim(j)) > 0 Then
                ' Overwrites every editable column of the edited row with the form values and the
                ' computed quantity and remainder. It also marks the row as current.
                sqlStr = "Update eingang set ArtikelID = " & c & ", LieferantID = " & k & ", HerstellerID = " & h & ", LagerortID = " & j & ", LieferungDatum = '" & tDatum & "', Anzahl = " & anzahl & ", EinzelPreis = " & g & " , Restliche = " & remaining & ", Beschreibung = '" & d & "', CurrentSession = True where eingangID = " & eingangIDToEdit
            ElseIf Len(Trim(j)) = 0 Then
                sqlStr = "Update eingang set ArtikelID = " & c & ", LieferantID = " & k & ", HerstellerID = " & h & ", LieferungDatum = '" & tDatum & "', Anzahl =" & anzahl & ", EinzelPreis = " & g & " , Restliche = " & remaining & ", Beschreibung = '" & d & "', currentsession = True where eingangID = " & eingangIDToEdit
            End If
            ' A connection is assigned only when globalCommand has none yet. An existing one is
            ' reused.
            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            globalCommand.CommandText = sqlStr
            globalCommand.ExecuteNonQuery()


        End If


        ' Reload the grid before clearing. clearVariables then ends edit mode, so the next save
        ' inserts again.
        showData(True)
        ' set all the input control to empty
        clearControls()

        'set varibles to zero
        clearVariables()


    End Sub

    Private Function findArtikelID() As String
        Dim ArtikelID As String
        Dim strArray As String() = Split(cboArtikel.Text)

        ArtikelID = strArray(0)
        Dim results() As DataRow = globalDataset.Tables("TblArtikel").Select("ArtikelNr = '" & ArtikelID & "'")
        Return (results(0).Item(0).ToString)
    End Function
    ''' <summary>
    ''' The current-only flag comes from optAktuelleEintragen, whatever the caller passes. The grid
    ''' is rebound to TblEingangDescriptive after PopulateEingangDescriptiveTable refills it.
    ''' </summary>
    Private Sub showData(Optional onlyCurrent As Boolean = True)
        If optAktuelleEintragen.Checked = True Then
            onlyCurrent = True
        ElseIf optAktuelleEintragen.Checked = False Then
            onlyCurrent = False
        Else
            Exit Sub
        End If

        PopulateEingangDescriptiveTable("", "TblEingangDescriptive", onlyCurrent)
        dgEingang.DataSource = globalDataset.Tables("TblEingangDescriptive")

        ' ID columns stay in the table because cmdDelete, cmdEdit and
        ' refillControlValuesFromDataGrid read them from the current row. They are only hidden
        ' from view.
        dgEingang.Columns("EingangID").Visible = False
        dgEingang.Columns("ArtikelID").Visible = False
        dgEingang.Columns("LieferantID").Visible = False
        dgEingang.Columns("LagerOrtID").Visible = False
        dgEingang.Columns("HerstellerID").Visible = False
        ' Shows the number of rows found, for example "17 einträge gefunden."
        lblEingangshistorie.Text = globalDataset.Tables("TblEingangDescriptive").Rows.Count & " einträge gefunden."

    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        ' A current row alone is not enough; the row must also be selected. dgEingang_CellClick
        ' selects it whenever a cell is clicked.
        If dgEingang.CurrentRow Is Nothing OrElse Not (dgEingang.CurrentRow.Selected = True) Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
        ElseIf (MsgBox("Möchten Sie dieser eintrag wirklich löschen ? ", (MsgBoxStyle.YesNoCancel)) = MsgBoxResult.Yes) Then
            Dim deleted As String

            ' The hidden eingangID cell supplies the key for the DELETE statement.
            deleted = dgEingang.CurrentRow.Cells("eingangID").Value.ToString

            sqlStr = "DELETE FROM Eingang WHERE EingangID = " & deleted

            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            globalCommand.CommandText = sqlStr
            globalCommand.ExecuteNonQuery()

            showData(all0Current1)

        Else
            Exit Sub


        End If

    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        showData(True)


    End Sub

    ''' <summary>
    ''' Loads the selected row into the controls and enters edit mode. The next cmdSave_Click then
    ''' updates this row instead of inserting one.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        If dgEingang.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das eintrag dass Sie änderen möchten")
        ElseIf Not (dgEingang.CurrentRow.Selected = True) Then
            MsgBox("Bitte selektieren Sie das eintrag dass Sie änderen möchten")
        Else
            ' Runs before the ID is stored. It is where the old-value snapshot that cmdSave
            ' compares against is taken.
            refillControlValuesFromDataGrid()
            eingangIDToEdit = dgEingang.CurrentRow.Cells("eingangID").Value.ToString
        End If


    End Sub

    Private Sub cmdLager_Click(sender As Object, e As EventArgs) Handles cmdLager.Click
        FrmLagerOrtPlacement.Show()
    End Sub

    ''' <summary>
    ''' Selects the whole current row on any cell click, so the Selected checks in cmdEdit_Click and
    ''' cmdDelete_Click pass.
    ''' </summary>
    Private Sub dgEingang_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEingang.CellClick
        If dgEingang.CurrentRow Is Nothing Then Exit Sub
        dgEingang.CurrentRow.Selected = True

    End Sub

    Private Sub cmdAddArtikel_Click(sender As Object, e As EventArgs) Handles cmdAddArtikel.Click
        frmArtikel.ShowDialog()
    End Sub

    Private Sub cmdAddKunden_Click(sender As Object, e As EventArgs) Handles cmdAddLieferant.Click
        FrmLieferant.ShowDialog()
    End Sub

    ''' <summary>
    ''' The combo's enabled state follows the check box. cmdSave reads the location only while the
    ''' box is checked.
    ''' </summary>
    Private Sub chkLagerOrt_CheckedChanged(sender As Object, e As EventArgs) Handles chkLagerOrt.CheckedChanged
        If chkLagerOrt.Checked = True Then
            cboLagerOrt.Enabled = True
        Else
            cboLagerOrt.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the entry controls from the current grid row the same way
    ''' refillControlValuesFromDataGrid does, but takes no old-value snapshot and leaves
    ''' eingangIDToEdit unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'set Artikel item in combo
        Dim nrVonArtikeln As Integer
        nrVonArtikeln = cboArtikel.Items.Count
        Dim i As Integer
        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("ArtikelID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("ArtikelNr").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("ArtikelName").Value.ToString
            If (Trim(cboArtikel.Items(i).ToString) = tempStr) Then
                cboArtikel.SelectedIndex = i
                Exit For
            End If
        Next
        'set Lieferant item in combo
        nrVonArtikeln = cboLieferant.Items.Count

        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("LieferantID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("LieferantNr").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("Lieferantname").Value.ToString
            If (Trim(cboLieferant.Items(i).ToString) = tempStr) Then
                cboLieferant.SelectedIndex = i
                Exit For
            End If
        Next
        'set Hersteller item in combo
        nrVonArtikeln = cboHersteller.Items.Count


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("HerstellerID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("HerstellerNummer").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("HerstellerName").Value.ToString
            If (Trim(cboHersteller.Items(i).ToString) = tempStr) Then
                cboHersteller.SelectedIndex = i
                Exit For
            End If
        Next

        'set LagerOrt item in combo
        nrVonArtikeln = cboLagerOrt.Items.Count
        chkLagerOrt.Checked = True
        chkLagerOrt.Enabled = True


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("LagerOrtID").Value.ToString & "] "

            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("LagerOrtName").Value.ToString
            If (Trim(cboLagerOrt.Items(i).ToString) = tempStr) Then
                cboLagerOrt.SelectedIndex = i
                Exit For
            End If
        Next

        txtAnzahl.Text = dgEingang.CurrentRow.Cells("Anzahl").Value.ToString
        txtEinzelPreis.Text = dgEingang.CurrentRow.Cells("Einzelpreis").Value.ToString
        If dgEingang.CurrentRow.Cells("Beschreibung").Value.ToString <> "" Then
            txtBeschreibung.Text = dgEingang.CurrentRow.Cells("Beschreibung").Value.ToString
        End If

        dtDatum.Value = CDate(dgEingang.CurrentRow.Cells("LieferungDatum").Value.ToString)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        MsgBox(cboArtikel.Items(0).ToString, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Selects, in each combo, the item whose label matches one rebuilt from the current grid row's
    ''' cells. It then copies quantity, price, description and date, and stores the old values that
    ''' cmdSave's edit branch needs.
    ''' </summary>
    Private Sub refillControlValuesFromDataGrid()


        Dim nrVonArtikeln As Integer
        nrVonArtikeln = cboArtikel.Items.Count
        Dim i As Integer
        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            ' The label is rebuilt in the same "[ID]  number name" format as FrmEingang_Load.
            ' Comparing with the trimmed item gives an exact match; if nothing matches, the combo
            ' keeps its previous selection.
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("ArtikelID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("ArtikelNr").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("ArtikelName").Value.ToString
            If (Trim(cboArtikel.Items(i).ToString) = tempStr) Then
                cboArtikel.SelectedIndex = i
                Exit For
            End If
        Next
        'set Lieferant item in combo
        nrVonArtikeln = cboLieferant.Items.Count

        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("LieferantID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("LieferantNr").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("Lieferantname").Value.ToString
            If (Trim(cboLieferant.Items(i).ToString) = tempStr) Then
                cboLieferant.SelectedIndex = i
                Exit For
            End If
        Next
        'set Hersteller item in combo
        nrVonArtikeln = cboHersteller.Items.Count


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("HerstellerID").Value.ToString & "] "
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("HerstellerNummer").Value.ToString
            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("HerstellerName").Value.ToString
            If (Trim(cboHersteller.Items(i).ToString) = tempStr) Then
                cboHersteller.SelectedIndex = i
                Exit For
            End If
        Next

        'set LagerOrt item in combo
        nrVonArtikeln = cboLagerOrt.Items.Count
        ' The location box is ticked so that cmdSave includes the matched location in the update.
        chkLagerOrt.Checked = True
        chkLagerOrt.Enabled = True


        For i = 0 To nrVonArtikeln - 1
            Dim tempStr As String
            tempStr = ""
            tempStr = tempStr & "[" & dgEingang.CurrentRow.Cells("LagerOrtID").Value.ToString & "] "

            tempStr = tempStr & " " & dgEingang.CurrentRow.Cells("LagerOrtName").Value.ToString
            If (Trim(cboLagerOrt.Items(i).ToString) = tempStr) Then
                cboLagerOrt.SelectedIndex = i
                Exit For
            End If
        Next

        If Not (dgEingang.CurrentRow.Cells("Anzahl") Is Nothing) Then
            txtAnzahl.Text = dgEingang.CurrentRow.Cells("Anzahl").Value.ToString
        End If

        If Not (dgEingang.CurrentRow.Cells("Einzelpreis") Is Nothing) Then
            txtEinzelPreis.Text = dgEingang.CurrentRow.Cells("Einzelpreis").Value.ToString
        End If


        ' An empty description leaves whatever text the box already holds.
        If dgEingang.CurrentRow.Cells("Beschreibung").Value.ToString <> "" Then
            txtBeschreibung.Text = dgEingang.CurrentRow.Cells("Beschreibung").Value.ToString
        End If


        dtDatum.Value = CDate(dgEingang.CurrentRow.Cells("LieferungDatum").Value.ToString)

        ' Taken after the controls are filled, so the old values equal what the user first saw.
        ' oldRemaining comes from the Restliche column.
        oldAnzahl = txtAnzahl.Text
        oldEinzelPreis = txtEinzelPreis.Text
        oldBeschreibung = txtBeschreibung.Text
        oldDatum = (dgEingang.CurrentRow.Cells("LieferungDatum").Value.ToString)

        oldRemaining = (dgEingang.CurrentRow.Cells("Restliche").Value.ToString)

    End Sub

    Private Sub cmdAddHerrsteller_Click(sender As Object, e As EventArgs) Handles cmdAddHerrsteller.Click
        FrmHersteller.ShowDialog()
    End Sub

    Private Sub cmdAddLagerOrt_Click(sender As Object, e As EventArgs) Handles cmdAddLagerOrt.Click
        FrmLagerOrt.ShowDialog()
    End Sub

    ''' <summary>
    ''' Ends edit mode by emptying eingangIDToEdit and clears the snapshot and deltas, so a later
    ''' save takes the insert branch.
    ''' </summary>
    Private Sub clearVariables()
        eingangIDToEdit = ""
        oldDatum = ""
        oldAnzahl = ""
        oldEinzelPreis = ""
        oldBeschreibung = ""
        differenceAnzahlNewMinusOld = 0
        differenceEinzelpreisNewMinusOld = 0
        differenceDatumNewMinusOld = 0
        oldRemaining = ""
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex to -1 makes cmdSave's validation ask for a new choice in each combo on
    ''' the next save.
    ''' </summary>
    Private Sub clearControls()


        cboHersteller.SelectedIndex = -1
        cboArtikel.SelectedIndex = -1
        cboLieferant.SelectedIndex = -1
        cboLagerOrt.SelectedIndex = -1

        txtAnzahl.Text = ""
        txtBeschreibung.Text = ""
        txtEinzelPreis.Text = ""
    End Sub


    ''' <summary>
    ''' Both radio buttons reload the grid. showData reads optAktuelleEintragen to choose between
    ''' current-session rows and the full history.
    ''' </summary>
    Private Sub optAktuelleEintragen_CheckedChanged(sender As Object, e As EventArgs) Handles optAktuelleEintragen.CheckedChanged
        showData(True)
    End Sub

    Private Sub optEingangsHistorie_CheckedChanged(sender As Object, e As EventArgs) Handles optEingangsHistorie.CheckedChanged
        showData(True)
    End Sub
End Class
End Namespace
