' Lets the user choose an article, see its unsold receipt rows, stage quantities taken from single
' receipts in a second grid, and then write each staged row into the Entschadung table while
' lowering that receipt's remaining count in eingang. Loading fills the combo, a selection calls
' showData to bind dgArtikel and build the staging columns, cmdEintragen validates and copies a
' row, and cmdSave writes everything. The grids, globalDataset, globalCommand, the shared counter
' i and each staged row's Tag carry the state between these steps.
Option Explicit On
Namespace Warehouse
Public Class FrmEntschadung
    ''' <summary>
    ''' The shared loop counter i is used by Load, showData, the add handler and the save loop; the
    ''' two helper functions declare their own local i, so calling them inside the save loop does
    ''' not move it.
    ''' </summary>
    Dim i, rowCount As Integer

    Private Sub FrmEntschadung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgArtikel.Rows.Clear()
        dgEntschadigt.Rows.Clear()
        setFormFonts(Me)

        'Zuerst Combo mit artikelnamen bestücken
        'Druaf müssen wir nicht zugreifen weil es nur 
        'in diesem fall wichtig ist da wir kein id anzeigen
        'sondern artikelname
        PopulateArtikelTable()
        ' Each combo item is built as "[ID]  Nr Name", for example "[12]  A-100 Schraube";
        ' showData and cmdSave later take the ID back out of the bracketed first token.
        rowCount = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        For i = 0 To rowCount - 1
            Dim stritem As String = ""
            stritem &= "[" & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelID").ToString & "] "
            stritem &= " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelNr").ToString
            stritem &= " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelName").ToString

            cboArtikel.Items.Add(stritem)
        Next


    End Sub

    Private Sub showData()
        Dim artikelID, artikelNr, artikelName As String
        Dim rowCount, columnIndex As Integer
        'Auswahl des Produktes
        If cboArtikel.SelectedIndex <> -1 Then
            ' Splitting "[12]  A-100 Schraube" on spaces gives "[12]" as element 0, and removing
            ' both brackets leaves "12"; the double space only adds an empty element further on.
            Dim thearray As String() = Split(cboArtikel.Text, " ")
            artikelID = thearray(0)
            artikelID = Replace(artikelID, "[", "")
            artikelID = Replace(artikelID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If
        'Jetzt das Datentable mit den Unverkauften Artikeln auf
        'Globaldatset bestücken
        PopulateVerfugbarDescriptiveTable(artikelID)

        dgArtikel.DataSource = globalDataset.Tables("TblArtikelUnsold")
        rowCount = dgArtikel.Rows.Count
        ' Every row Tag is reset to "0" after each rebind.
        For i = 0 To rowCount - 1
            dgArtikel.Rows(i).Tag = "0"
        Next


        dgArtikel.Columns.Item("ArtikelBeschreibung").Visible = False
        dgArtikel.Columns.Item("ArtikelID").Visible = False
        dgArtikel.Columns.Item("LieferantID").Visible = False
        dgArtikel.Columns.Item("LieferantNr").Visible = False
        dgArtikel.Columns.Item("EingangID").Visible = False


        ' The staging columns are built only once, by the first selection, so later articles must
        ' return the same column layout; building them by index keeps each staged column at the
        ' same position as its source column.
        If dgEntschadigt.Columns.Count = 0 Then        ' wenn noch nicht eingetragen
            For columnIndex = 0 To dgArtikel.Columns.Count - 1
                Dim strColumnName As String = dgArtikel.Columns.Item(columnIndex).Name
                Dim strColumnHeader As String = dgArtikel.Columns.Item(columnIndex).HeaderText
                ' The source "Verfügbar" column is renamed "Anzahl" here, because the staged row
                ' holds the chosen quantity in that position and not the stock.
                If dgArtikel.Columns.Item(columnIndex).HeaderText = "Verfügbar" Then
                    strColumnName = "Anzahl"
                    strColumnHeader = "Anzahl"
                End If
                dgEntschadigt.Columns.Add(strColumnName, strColumnHeader)

                If dgArtikel.Columns.Item(columnIndex).Visible = False Then
                    dgEntschadigt.Columns.Item(columnIndex).Visible = False
                End If
            Next
            ' "Restliche" is added after all mirrored columns, so it has no source column in the
            ' copy loop of the add handler.
            dgEntschadigt.Columns.Add("Restliche", "Restliche")

        End If

    End Sub

    Private Sub cmdWarenkorb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEintragen.Click
        Dim newrow As Integer
        Dim thevalue As String
        'Prüfen angeklickten Reihe ist null oder nicht
        If dgArtikel.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie ein Artikel", MsgBoxStyle.Information)
            Exit Sub
        Else
            If dgArtikel.CurrentRow.Selected <> True Then
                MsgBox("Bitte selektieren Sie ein Artikel", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        'Prüfen ob anzahl nicht leer ist
        If Len(Trim(txtAnzahl.Text)) = 0 Then
            MsgBox("Bitte geben Sie den Anzahl ein", MsgBoxStyle.Information)
            txtAnzahl.Select()
            Exit Sub
        End If
        'Prüfen ob bestellte anzahl kleiner als verfügbar anzahl

        If alreadyIssuedFromCurrentEingangID(dgArtikel.CurrentRow.Cells("EingangID").Value.ToString) + Val(txtAnzahl.Text) > dgArtikel.CurrentRow.Cells("Verfügbar").Value.ToString Then
            MsgBox("Bitte geben Sie den gewuenschte anzahl kleiner als verfübar anzahl ein", MsgBoxStyle.Information)
            txtAnzahl.Select()
            Exit Sub
        End If
        If Val(Trim(txtAnzahl.Text)) > Val(dgArtikel.CurrentRow.Cells("Verfügbar").Value) Then
            MsgBox("Von Ihnen gewünscht anzahl ist größer als verfügbar", MsgBoxStyle.Information)
            txtAnzahl.Select()
            Exit Sub
        End If
        Dim myrow As New DataGridViewRow
        dgEntschadigt.Rows.Add()
        newrow = dgEntschadigt.Rows.Count - 1

        'Jetzt die aktuelle reihe von dgArtikel in warenkorb Tbale
        'selektieren
        dgEntschadigt.Rows(newrow).Cells("Restliche").Value = Val(dgArtikel.CurrentRow.Cells("Verfügbar").Value.ToString) - (alreadyIssuedFromCurrentEingangID(dgArtikel.CurrentRow.Cells("EingangID").Value.ToString) + Val(txtAnzahl.Text))
        ' The Tag keeps the receipt's available count, which remainingCountBasedOnAlreadyIssued
        ' later uses as the starting value.
        dgEntschadigt.Rows(newrow).Tag = dgArtikel.CurrentRow.Cells("Verfügbar").Value.ToString
        For i = 0 To dgArtikel.Columns.Count - 1
            thevalue = dgArtikel.CurrentRow.Cells(i).Value.ToString
            ' The copy is done by column index, which only works because both grids have their
            ' columns in the same order.
            dgEntschadigt.Rows(newrow).Cells(i).Value = thevalue
            If dgArtikel.Columns.Item(i).HeaderText = "Verfügbar" Then
                ' The loop first copies the available count into the Anzahl cell at the same
                ' index, and this line then replaces it with the typed quantity.
                dgEntschadigt.Rows(newrow).Cells("Anzahl").Value = Trim(txtAnzahl.Text)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds up the Anzahl of every staged row with the same EingangID; with no matching row the
    ''' function returns its default of 0, which makes the first staging of a receipt start from
    ''' zero.
    ''' </summary>
    Private Function alreadyIssuedFromCurrentEingangID(ByVal eingangID As String) As Integer
        Dim rowCount, aktuelleRestlicheAnzahl, thebreitstellung, i, sum As Integer
        Dim eingangIDtoCheck As String
        sum = 0
        rowCount = dgEntschadigt.Rows.Count
        For i = 0 To rowCount - 1
            eingangIDtoCheck = dgEntschadigt.Rows(i).Cells("EingangID").Value
            If eingangID = eingangIDtoCheck Then
                thebreitstellung = Val(dgEntschadigt.Rows(i).Cells("Anzahl").Value)
                sum += thebreitstellung
                alreadyIssuedFromCurrentEingangID = sum
            End If
        Next

    End Function

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        showData()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim artikelID, artikelNr, lieferantID, eingangID, entschadungDatum, anzahl, bemerkung, sonstigesStr As String
        Dim restlicheAnzahl As Integer
        'Auswahl des Produktes
        If cboArtikel.SelectedIndex <> -1 Then
            Dim thearray As String() = Split(cboArtikel.Text, " ")
            artikelID = thearray(0)
            artikelID = Replace(artikelID, "[", "")
            artikelID = Replace(artikelID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If
        ' The date written to the table is built from the day and month padded to two digits and
        ' the year, separated by slashes, while the duplicate check below formats the same picker
        ' value as yyyy-MM-dd inside # delimiters.
        entschadungDatum = dtDatum.Value.Day.ToString("00") & "/" & dtDatum.Value.Month.ToString("00") & "/" & dtDatum.Value.Year
        bemerkung = Trim(txtBemerkung.Text)
        ' The shared command gets the global connection only if it has none yet; an existing
        ' connection is kept.
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection

        End If
        For i = 0 To dgEntschadigt.Rows.Count - 1
            artikelID = dgEntschadigt.Rows(i).Cells("ArtikelID").Value ' aus dgEntschadigt
            eingangID = dgEntschadigt.Rows(i).Cells("eingangID").Value
            entschadungDatum = entschadungDatum  ' aus dticker
            anzahl = dgEntschadigt.Rows(i).Cells("Anzahl").Value
            bemerkung = bemerkung ' txtbemerkung
            'Prüfen ob eintrag existiert
            If RowExists("Entschadung", "ArtikelID = " & artikelID & " and EingangID = " & eingangID & " and EntschadungDatum = #" & dtDatum.Value.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "# and  Anzahl = " & CInt(Val(anzahl)) & " and EntschadungBemerkung = '" & Replace(bemerkung, "'", "''") & "'") Then
                'JA
                Dim Rowarray As DataRow()

                PopulateArtikelTable()
                Rowarray = globalDataset.Tables("TblArtikel").Select("ArtikelID = " & artikelID)
                artikelNr = Rowarray(0)("ArtikelNr")
                artikelNr = Rowarray(0)("ArtikelNr")
                PopulateLieferantTable()
                Dim theNachricht As String = "Ein Eintrag mit diesen daten :- " & vbNewLine & "Artikel: " & cboArtikel.Text & vbNewLine & _
                "Datum: " & entschadungDatum & vbNewLine & "Anzahl: " & anzahl & _
                vbNewLine & " bereit existiert." & vbNewLine & "Möchten Sie trotzdem fortfahren ?"
                ' Any answer but Yes stops the loop; the earlier rows of this loop, already written,
                ' leave the pending grid, and the later rows of their receipts keep what is left.
                If MsgBox(theNachricht, MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
                    RemoveWrittenRows(dgEntschadigt, i)
                    Exit Sub
                End If
            End If 'ende der eintrag existierung prüfung

            'Eintrag erfüllen , falls NEIN

            sqlStr = "Insert into Entschadung(ArtikelID, eingangID, EntschadungDatum, Anzahl, EntschadungBemerkung) values (" & artikelID & "," & eingangID & ",'" & entschadungDatum & "'," & CInt(Val(anzahl)) & ",'" & Replace(bemerkung, "'", "''") & "')"

            globalCommand.CommandText = sqlStr
            globalCommand.ExecuteNonQuery()
            ' The remaining count is worked out from every staged row of this receipt, not only
            ' the rows already saved, so the first insert for a receipt already writes the final
            ' value and later rows for it write the same value again.
            restlicheAnzahl = remainingCountBasedOnAlreadyIssued(eingangID)
            sqlStr = "Update eingang set restliche = " & restlicheAnzahl & " where eingangID = " & eingangID

            globalCommand.CommandText = sqlStr
            globalCommand.ExecuteNonQuery()
        Next 'Ende der Schliefe durch dgEntschadigt Rows
        'mit Success abschließen
        MsgBox("Die daten sind gespeichert", MsgBoxStyle.Information)
        'Datagridviews löschen
        dgArtikel.DataSource = Nothing
        ' After saving, the staging grid is cleared and showData rebinds the still selected
        ' article, so dgArtikel shows the counts as they now stand in the database.
        dgEntschadigt.Rows.Clear()
        'Textboxen löschen
        txtAnzahl.Text = ""
        txtBemerkung.Text = ""
        showData()

    End Sub

    ''' <summary>
    ''' Returns the Tag of the last matching staged row minus the sum of Anzahl over all matching
    ''' rows; for example Tag 10 with staged quantities 3 and 2 gives 5.
    ''' </summary>
    Private Function remainingCountBasedOnAlreadyIssued(ByVal eingangID As String) As Integer
        Dim rowCount, aktuelleRestlicheAnzahl, thebreitstellung, i, newRestliche As Integer
        Dim eingangIDtoCheck As String
        rowCount = dgEntschadigt.Rows.Count
        For i = 0 To rowCount - 1
            eingangIDtoCheck = dgEntschadigt.Rows(i).Cells("EingangID").Value
            If eingangID = eingangIDtoCheck Then
                thebreitstellung = Val(dgEntschadigt.Rows(i).Cells("Anzahl").Value)
                newRestliche += thebreitstellung
                aktuelleRestlicheAnzahl = Val(dgEntschadigt.Rows(i).Tag)
                remainingCountBasedOnAlreadyIssued = (aktuelleRestlicheAnzahl) - (newRestliche)
            End If
        Next
    End Function

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim theMsgResult As MsgBoxResult
        If dgEntschadigt.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")

        Else
            theMsgResult = MsgBox("Möchten Sie den eintrag wirklich löschen ?", MsgBoxStyle.YesNoCancel)
            If theMsgResult = MsgBoxResult.Yes Then
                ' Deleting only removes the row from the staging grid; nothing has been written to
                ' the database for a staged row until save is used.
                dgEntschadigt.Rows.Remove(dgEntschadigt.CurrentRow)
                Exit Sub
            Else
                Exit Sub
            End If

        End If
    End Sub
End Class
End Namespace
