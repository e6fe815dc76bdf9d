' Records stock issues. Load fills the article, customer and project combos; showData lists the
' selected article's lots in dgAusgang; cmdWarenkorb_Click copies a lot with a typed quantity and
' price into the basket grid dgWarenKorb; cmdSave_Click writes the basket. Saving inserts one
' Ausgang row per basket row and rewrites that lot's remaining count in Eingang, working the
' figure out from the basket contents rather than reading it back from the database. The basket's
' columns are built once from dgAusgang's columns in the same order, and rows are copied cell by
' cell by index, so both grids must keep matching column positions. Data moves through the shared
' globalDataset, globalCommand and globalConnection, filled by the Populate calls.
Namespace Warehouse
Public Class FrmAusgang
    ''' <summary>
    ''' Class-level loop counter shared by Load, showData, cmdSave_Click, cmdWarenkorb_Click and
    ''' removedCode. In cmdSave_Click its value when a duplicate is found is the basket row index
    ''' passed to RemoveWrittenRows.
    ''' </summary>
    Dim i As Integer
    Dim trans As OleDb.OleDbTransaction
    Private Sub FrmAusgang_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both grids start empty. The basket's columns are only built later, on the first call of
        ' showData.
        dgAusgang.Rows.Clear()
        dgWarenKorb.Rows.Clear()
        Call setFormFonts(Me)

        Dim cnt As Integer
        Dim st As String

        Call PopulateArtikelTable()
        cnt = globalDataset.Tables("TblArtikel").Rows.Count
        Me.cboArtikel.Items.Clear()

        ' Each entry has the form "[ID]  Nr Name", with two spaces after the bracket. Every
        ' handler that needs an ID splits the entry on spaces and strips the brackets from the
        ' first token, so the ID must stay first and contain no space. For example ArtikelID 12,
        ' ArtikelNr A7 and name Bolt give "[12]  A7 Bolt", which is read back as 12.
        For i = 0 To cnt - 1
            st = ""
            st = st + "[" + globalDataset.Tables("TblArtikel").Rows(i)("ArtikelID").ToString + "] "
            st = st + " " + globalDataset.Tables("TblArtikel").Rows(i)("ArtikelNr").ToString
            st = st + " " + globalDataset.Tables("TblArtikel").Rows(i)("ArtikelName").ToString
            Me.cboArtikel.Items.Add(st)
        Next

        Call PopulateKundeTable()
        cnt = globalDataset.Tables("TblKunde").Rows.Count

        Me.cboKunde.Items.Clear()

        ' Same format as the article list; cmdSave_Click reads the customer ID back from the first
        ' bracketed token.
        For i = 0 To cnt - 1
            st = ""
            st = st + "[" + globalDataset.Tables("TblKunde").Rows(i)("KundenID").ToString + "] "
            st = st + " " + globalDataset.Tables("TblKunde").Rows(i)("Kundennummer").ToString
            st = st + " " + globalDataset.Tables("TblKunde").Rows(i)("Kundenname").ToString
            Me.cboKunde.Items.Add(st)
        Next

        Call PopulateProjektTable()
        cnt = globalDataset.Tables("TblProjekt").Rows.Count

        Me.cboProjekt.Items.Clear()

        ' Projects have no number field, so each entry is just "[ID]  Name".
        For i = 0 To cnt - 1
            st = ""
            st = st + "[" + globalDataset.Tables("TblProjekt").Rows(i)("ProjektID").ToString + "] "
            st = st + " " + globalDataset.Tables("TblProjekt").Rows(i)("ProjektName").ToString
            Me.cboProjekt.Items.Add(st)
        Next

    End Sub
    ''' <summary>
    ''' Reloads the lots of the selected article into dgAusgang and, on first use, builds the
    ''' basket's columns. With no article selected it shows a message and changes nothing.
    ''' </summary>
    Private Sub showData()
        Dim sqlStr As String
        Dim artikelID As String
        Dim kundenID As String
        Dim projektID As String


        If Me.cboArtikel.SelectedIndex <> -1 Then
            Dim arrStr1() As String
            ' Splitting on single spaces turns "[12]  A7 Bolt" into "[12]" as token 0, which
            ' becomes 12 once both brackets are removed.
            arrStr1 = Split(Me.cboArtikel.Text, " ")
            artikelID = arrStr1(0)
            artikelID = Replace(artikelID, "[", "")
            artikelID = Replace(artikelID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If

        ' Fills TblArtikelUnsold for this article ID. Binding it below replaces whatever the grid
        ' showed before.
        Call PopulateVerfugbarDescriptiveTable(artikelID)

        dgAusgang.DataSource = globalDataset.Tables("TblArtikelUnsold")

        Dim cnt As Integer
        cnt = Me.dgAusgang.Rows.Count

        ' Every lot row is tagged "0". Basket rows use Tag differently, to hold the lot's
        ' Verfügbar.
        For i = 0 To cnt - 1
            Me.dgAusgang.Rows(i).Tag = "0"
        Next


        dgAusgang.Columns("ArtikelBeschreibung").Visible = False
        dgAusgang.Columns("ArtikelID").Visible = False
        dgAusgang.Columns("LieferantID").Visible = False
        dgAusgang.Columns("LieferantNr").Visible = False
        dgAusgang.Columns("EingangID").Visible = False

        Dim columnName As String
        Dim headerName As String

        ' Runs once per form instance, because later refreshes clear only basket rows and the
        ' columns stay.
        If Me.dgWarenKorb.Columns.Count = 0 Then
            Dim i1 As Integer
            ' Basket column i mirrors lot column i, so cmdWarenkorb_Click can copy by index. The
            ' Verfügbar column becomes Anzahl and holds the quantity to issue instead of the
            ' stock. Hidden lot columns stay hidden, which keeps ArtikelID and EingangID available
            ' to saving without showing them.
            For i1 = 0 To dgAusgang.Columns.Count - 1
                columnName = Me.dgAusgang.Columns(i1).Name
                headerName = Me.dgAusgang.Columns(i1).HeaderText
                If (Me.dgAusgang.Columns(i1).HeaderText = "Verfügbar") Then
                    columnName = "Anzahl"
                    headerName = "Anzahl"
                End If
                Me.dgWarenKorb.Columns.Add(columnName, headerName)
                If Me.dgAusgang.Columns(i1).Visible = False Then
                    dgWarenKorb.Columns(i1).Visible = False
                End If
            Next
            ' Restliche is added last, so it has no counterpart in dgAusgang and the copy loop
            ' never writes into it.
            Me.dgWarenKorb.Columns.Add("Restliche", "Restliche")
        End If

    End Sub
    ''' <summary>
    ''' Writes the whole basket: one Ausgang insert per row, then an update of that row's lot in
    ''' Eingang. Each of the three combos must have a selection, otherwise nothing is written.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim artikelID As String
        Dim kundenID As String
        Dim projektID As String
        Dim eingangID As String
        Dim nr As String
        Dim bs As String
        Dim ln As String
        Dim lider As String
        Dim datum As String
        Dim anzahl As String
        Dim vkpries As String
        Dim bem As String
        Dim nr1 As String
        Dim nachName As String


        If Me.cboArtikel.SelectedIndex <> -1 Then
            Dim arrStr1() As String
            arrStr1 = Split(Me.cboArtikel.Text, " ")
            artikelID = arrStr1(0)
            artikelID = Replace(artikelID, "[", "")
            artikelID = Replace(artikelID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie den Artikel")
            Exit Sub
        End If

        If Me.cboKunde.SelectedIndex <> -1 Then
            Dim arrStr1() As String
            arrStr1 = Split(Me.cboKunde.Text, " ")
            kundenID = arrStr1(0)
            kundenID = Replace(kundenID, "[", "")
            kundenID = Replace(kundenID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie der Kunde")
            Exit Sub
        End If

        If Me.cboProjekt.SelectedIndex <> -1 Then
            Dim arrStr1() As String
            arrStr1 = Split(Me.cboProjekt.Text, " ")
            projektID = arrStr1(0)
            projektID = Replace(projektID, "[", "")
            projektID = Replace(projektID, "]", "")
        Else
            MsgBox("Bitte selektieren Sie der Projekt")
            Exit Sub
        End If

        ' Date as day/month/year with two-digit day and month, so day 5 of month 3 becomes
        ' "05/03/" followed by the year. This string is the value inserted, while the duplicate
        ' check builds its own year-month-day literal.
        datum = dtDatum.Value.Day.ToString("00") + "/" + dtDatum.Value.Month.ToString("00") + "/" & dtDatum.Value.Year
        bem = Trim(Me.txtBemerkung.Text)

        Dim eingangRows() As DataRow
        Dim kundeRows() As DataRow
        Dim projektRows() As DataRow

        ' The shared command gets the shared connection only when it has none, so a connection set
        ' elsewhere is kept.
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If

        Dim restliche As Integer
        ' Every basket row is saved under the customer and project currently chosen in the combos.
        ' ArtikelID, EingangID, Anzahl and EinzelPreis come from the row.
        For i = 0 To Me.dgWarenKorb.Rows.Count - 1
            artikelID = Me.dgWarenKorb.Rows(i).Cells("ArtikelID").Value
            kundenID = kundenID
            projektID = projektID
            eingangID = Me.dgWarenKorb.Rows(i).Cells("eingangID").Value
            datum = datum
            anzahl = Me.dgWarenKorb.Rows(i).Cells("Anzahl").Value
            vkpries = Me.dgWarenKorb.Rows(i).Cells("EinzelPreis").Value
            bem = bem

            ' Numbers are formatted with the invariant culture so the query always uses a '.'
            ' decimal point. Apostrophes in the remark are doubled for the SQL literal. When a
            ' match is found, Exit Sub stops the loop; rows inserted in earlier iterations stay
            ' saved and leave the basket, and the later rows of their lots keep what is left.
            If RowExists("Ausgang", "ArtikelID = " + artikelID + " and KundenID = " + kundenID + " and projektID = " + projektID + " and AusgangDatum = #" + dtDatum.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) + "# and  Anzahl = " + Val(anzahl).ToString(Globalization.CultureInfo.InvariantCulture) + " and einzelverkaufpreis = " + Val(vkpries).ToString(Globalization.CultureInfo.InvariantCulture) + " and ausgangBemerkung = '" + Replace(bem, "'", "''") + "'") = True Then
                ' Tables are refreshed before looking up the article and customer rows for the
                ' duplicate case.
                Call PopulateArtikelTable()

                eingangRows = globalDataset.Tables("TblArtikel").Select("ArtikelID = " + artikelID)
                nr = eingangRows(0).Item("ArtikelNr")
                nr1 = eingangRows(0).Item("ArtikelNr")
                Call PopulateLieferantTable()


                kundeRows = globalDataset.Tables("TblKunde").Select("KundenID = " + kundenID)
                lider = kundeRows(0).Item("Kundennummer")
                nachName = kundeRows(0).Item("Kundenname")


                ' The message lists the three combo texts together with this row's quantity and
                ' price.
                MsgBox("Ein Eintrag mit diesen daten :- " + vbCrLf + _
                        "Artikel: " + cboArtikel.Text + vbCrLf + _
                        "Kunde: " + cboKunde.Text + vbCrLf + _
                        "Projekt: " + cboProjekt.Text + vbCrLf + _
                        "Datum: " + datum + vbCrLf + _
                        "Anzahl: " + anzahl + vbCrLf + _
                        "Einzelpries: " + vkpries + vbCrLf + _
                        " existiert bereit")
                RemoveWrittenRows(dgWarenKorb, i)
                Exit Sub


            End If
            ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls must
            ' stay in this statement's column order; the @ names are only labels. Values are added
            ' as the strings read from the grid and from datum and bem.
            sqlStr = "Insert into ausgang(ArtikelID, KundenID, projektID,  AusgangDatum, Anzahl, EinzelVerkaufPreis, AusgangBemerkung) values (?, ?, ?, ?, ?, ?, ?)"

            globalCommand.CommandText = sqlStr
            globalCommand.Parameters.Clear()
            globalCommand.Parameters.AddWithValue("@ArtikelID", artikelID)
            globalCommand.Parameters.AddWithValue("@KundenID", kundenID)
            globalCommand.Parameters.AddWithValue("@ProjektID", projektID)
            globalCommand.Parameters.AddWithValue("@AusgangDatum", datum)
            globalCommand.Parameters.AddWithValue("@Anzahl", anzahl)
            globalCommand.Parameters.AddWithValue("@EinzelVerkaufPreis", vkpries)
            globalCommand.Parameters.AddWithValue("@AusgangBemerkung", bem)
            globalCommand.ExecuteNonQuery()
            globalCommand.Parameters.Clear()

            ' Computed from the whole basket, not from the rows written so far. A lot tagged 10
            ' with basket rows of 3 and 4 gives 3 on both iterations, so a lot written twice gets
            ' the same value each time.
            restliche = remainingCountBasedOnAlreadyIssued(eingangID)

            ' Parameters were cleared after the insert, so these two again follow placeholder
            ' order: Restliche first, then EingangID.
            sqlStr = "Update eingang set restliche = ? where eingangID = ?"
            globalCommand.CommandText = sqlStr
            globalCommand.Parameters.AddWithValue("@Restliche", restliche)
            globalCommand.Parameters.AddWithValue("@EingangID", eingangID)
            globalCommand.ExecuteNonQuery()
            globalCommand.Parameters.Clear()

        Next


        MsgBox("Die daten sind gespeichert", MsgBoxStyle.Information)

        ' Unbinding before clearing and reloading lets showData bind the refreshed lot table. The
        ' basket columns survive because only rows are cleared.
        dgAusgang.DataSource = Nothing

        dgWarenKorb.Rows.Clear()
        Call showData()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Call showData()
    End Sub
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
    End Sub

    ''' <summary>
    ''' Grows the form to show dgAusgang plus 20 pixels below it, under a toolbar of
    ''' myToolbarHeight, and swaps the back button for refresh.
    ''' </summary>
    Private Sub makeFormFullSize()
        Me.Height = myToolbarHeight + dgAusgang.Bottom + 20
        Me.cmdRefresh.Visible = True
        Me.cmdZurück.Visible = False
    End Sub
    ''' <summary>
    ''' Shrinks the form to end 10 pixels above dgAusgang, hiding the lot grid, and shows cmdZurück
    ''' to return.
    ''' </summary>
    Private Sub makeFormCompact()
        Me.Height = myToolbarHeight + dgAusgang.Top - 10
        Me.cmdZurück.Visible = True
        Me.cmdRefresh.Visible = False
    End Sub
    ''' <summary>
    ''' Restores the full form and reloads the lots for the selected article.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        Call makeFormFullSize()
        Call showData()
    End Sub
    ''' <summary>
    ''' Selects the clicked row because cmdWarenkorb_Click refuses a current row that is not
    ''' selected.
    ''' </summary>
    Private Sub dgAusgang_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAusgang.CellClick
        If dgAusgang.CurrentRow IsNot Nothing Then
            dgAusgang.CurrentRow.Selected = True
        End If
    End Sub

    Private Sub cmdAddKunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKunden.Click
        FrmKunde.ShowDialog()
    End Sub
    Private Sub cmdAddProjekt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddProjekt.Click
        FrmProject.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds the current lot row to the basket with the typed quantity and unit price, after
    ''' checking that the lot still has room once the basket's earlier rows for it are counted.
    ''' </summary>
    Private Sub cmdWarenkorb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWarenkorb.Click
        Dim newRow As DataGridViewRow
        Dim gotData As String
        Dim rowindex As Integer
        Dim nehme As Double
        Dim columncount As Integer
        Dim restliche As String
        Dim cnt As Integer

        If Me.dgAusgang.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie ein Artikel", MsgBoxStyle.Information)
            Exit Sub
        ElseIf (Not Me.dgAusgang.CurrentRow.Selected) Then
            MsgBox("Bitte selektieren Sie ein Artikel", MsgBoxStyle.Information)
            Exit Sub
        End If
        If Len(Trim(Me.txtAnzahl.Text)) = 0 Then
            MsgBox("Bitte geben Sie den Anzahl ein", MsgBoxStyle.Information)
            Me.txtAnzahl.Select()
            Exit Sub
        End If
        ' Counts earlier basket rows for the same EingangID. With Verfügbar 10 and 6 already in
        ' the basket, asking for 5 gives 11 and is refused, while 4 is accepted.
        If Me.alreadyIssuedFromCurrentEingangID(dgAusgang.CurrentRow.Cells("EingangID").Value.ToString) + Val(Me.txtAnzahl.Text) > Me.dgAusgang.CurrentRow.Cells("Verfügbar").Value.ToString Then
            MsgBox("Bitte geben Sie den gewuenschte anzahl kleiner als verfübar anzahl ein", MsgBoxStyle.Information)
            Me.txtAnzahl.Select()
            Exit Sub
        End If
        If Len(Trim(Me.txtEinzelPreis.Text)) = 0 Then
            MsgBox("Bitte geben Sie den Einzelpreis ein", MsgBoxStyle.Information)
            Me.txtEinzelPreis.Select()
            Exit Sub
        End If
        ' Checks the request on its own against Verfügbar, using Val on both sides.
        If Val(Trim(txtAnzahl.Text)) > Val(Me.dgAusgang.CurrentRow.Cells("Verfügbar").Value) Then
            MsgBox("Von Ihnen gewünscht anzahl ist größer als verfügbar", MsgBoxStyle.Information)
            Me.txtEinzelPreis.Select()
            Exit Sub
        End If

        newRow = New DataGridViewRow
        dgWarenKorb.Rows.Add()
        rowindex = dgWarenKorb.Rows.Count - 1
        ' Restliche is what the lot keeps after this row and all earlier basket rows for it, for
        ' example 10 - (6 + 4) = 0. It is only shown; saving computes its own figure.
        dgWarenKorb.Rows(rowindex).Cells("Restliche").Value = Val(dgAusgang.CurrentRow.Cells("Verfügbar").Value.ToString) - (alreadyIssuedFromCurrentEingangID(dgAusgang.CurrentRow.Cells("EingangID").Value.ToString) + Val(Me.txtAnzahl.Text))
        ' Tag keeps the lot's Verfügbar as text, which remainingCountBasedOnAlreadyIssued reads
        ' back with Val.
        dgWarenKorb.Rows(rowindex).Tag = dgAusgang.CurrentRow.Cells("Verfügbar").Value.ToString
        ' Copies every lot cell to the same index. The copied Verfügbar lands in the Anzahl column
        ' and is then replaced by the typed quantity, and EinzelPreis is replaced by the typed
        ' price.
        For i = 0 To dgAusgang.Columns.Count - 1
            gotData = Me.dgAusgang.CurrentRow.Cells(i).Value.ToString
            dgWarenKorb.Rows(rowindex).Cells(i).Value = gotData
            If dgAusgang.Columns(i).HeaderText = "Verfügbar" Then
                dgWarenKorb.Rows(rowindex).Cells("Anzahl").Value = Trim(Me.txtAnzahl.Text)
            End If
            If dgAusgang.Columns(i).HeaderText = "EinzelPreis" Then
                dgWarenKorb.Rows(rowindex).Cells(i).Value = Trim(Me.txtEinzelPreis.Text)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Any change of article reloads the lot grid. The basket is left as it is, so it can hold rows
    ''' from several articles.
    ''' </summary>
    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        Call showData()
    End Sub

    ''' <summary>
    ''' Checks the chosen article's total remaining stock, then fills the input controls from the
    ''' selected dgAusgang row and compacts the form. FIFO False orders lots by delivery date
    ''' ascending, True by delivery date descending. Either way red becomes the sum of Restliche
    ''' over every lot with stock left, and the method stops when there is no lot or red is below
    ''' anzahl.
    ''' </summary>
    Private Sub removedCode()
        Dim FIFO As Boolean
        Dim artikelID As Integer
        Dim anzahl As Integer
        Dim countofrow As Integer

        FIFO = My.Settings.FIFO
        If FIFO = False Then
            Sqlstr = "Select * from eingang where eingang.artikelID = " & artikelID & " and restliche > 0 order by lieferungdatum,restliche"
            Call ExecuteSelectQuery(Sqlstr, "ArtikelEingangMinDate")
            countofrow = globalDataset.Tables("ArtikelEingangMinDate").Rows.Count
        ElseIf FIFO = True Then
            Sqlstr = "Select * from eingang where eingang.artikelID = " & artikelID & " and restliche > 0 order by lieferungdatum desc,restliche desc"
            Call ExecuteSelectQuery(Sqlstr, "ArtikelEingangMinDate")
            countofrow = globalDataset.Tables("ArtikelEingangMinDate").Rows.Count
        End If

        Dim restanzahl As String
        
        Dim red As Integer
        red = 0
        If countofrow = 0 Then
            MsgBox("Die Artikel ist nicht mehr verfügbar in lager.", MsgBoxStyle.Critical)
            Exit Sub
        ElseIf countofrow = 1 Then
            red = globalDataset.Tables("ArtikelEingangMinDate").Rows(0)("Restliche").ToString
        ElseIf countofrow > 1 Then
            For i = 0 To countofrow - 1
                restanzahl = globalDataset.Tables("ArtikelEingangMinDate").Rows(i)("Restliche").ToString
                red = red + restanzahl
            Next
        End If


        If red < anzahl Then
            MsgBox("Es gibt nur " + CStr(red) + " von den selektierte Artikels verfügbar." + vbCrLf + _
            "Bitte selektieren Sie weniger als " + CStr(red) + " als ausgang anzahl.")
            Exit Sub
        End If


        If Me.dgAusgang.CurrentRow.Selected = False Then
            MsgBox("Bitte selektieren Sie das eintrag dass Sie änderen möchten")
            Exit Sub
        End If

        Dim kundenID As String
        Dim projektID As String

        artikelID = dgAusgang.SelectedRows(0).Cells("ArtikelID").Value.ToString
        kundenID = dgAusgang.SelectedRows(0).Cells("KundenID").Value.ToString
        projektID = dgAusgang.SelectedRows(0).Cells("ProjektID").Value.ToString

        Dim rows() As DataRow
        Dim st As String
        Call PopulateArtikelTable()

        ' Rebuilds the "[ID]  Nr Name" text used by the combos, so setting Text shows the same
        ' form as an existing entry.
        rows = globalDataset.Tables("TblArtikel").Select("ArtikelID = " & artikelID)
        st = ""
        st = st + "[" + rows(0)("ArtikelID").ToString + "] "
        st = st + " " + rows(0)("ArtikelNr").ToString
        st = st + " " + rows(0)("ArtikelName").ToString
        Me.cboArtikel.Text = st

        Call PopulateKundeTable()

        rows = globalDataset.Tables("TblKunde").Select("KundenID = " + kundenID)
        st = ""
        st = st + "[" + rows(0)("KundenID").ToString + "] "
        st = st + " " + rows(0)("Kundennummer").ToString
        st = st + " " + rows(0)("KundenName").ToString
        Me.cboKunde.Text = st

        Call PopulateProjektTable()

        rows = globalDataset.Tables("TblKunde").Select("projectID = " + projektID)
        st = ""
        st = st + "[" + globalDataset.Tables("TblProjekt").Rows(i)("ProjektID").ToString + "] "
        st = st + " " + globalDataset.Tables("TblProjekt").Rows(i)("ProjektName").ToString
        Me.cboProjekt.Text = st

        ' The form then shows the selected entry's date, quantity, price and remark for editing.
        Me.dtDatum.Value = dgAusgang.SelectedRows(0).Cells("AusgangDatum").Value.ToString
        Me.txtAnzahl.Text = dgAusgang.SelectedRows(0).Cells("Anzahl").Value.ToString
        Me.txtEinzelPreis.Text = dgAusgang.SelectedRows(0).Cells("EinzelVerkaufPreis").Value.ToString
        Me.txtBemerkung.Text = dgAusgang.SelectedRows(0).Cells("AusgangBemerkung").Value.ToString
        Call makeFormCompact()
    End Sub

    ''' <summary>
    ''' Returns 0 when no basket row has this EingangID. Verfügbar is the lot's when its row was added.
    ''' </summary>
    Private Function remainingCountBasedOnAlreadyIssued(ByVal eingangID As String) As Integer
        Dim anzahl As Integer
        Dim verfügbar As Integer
        Dim issued As Integer
        Dim i As Integer

        Dim eingangIDFromRow As String
        Dim cnt As Integer
        cnt = Me.dgWarenKorb.Rows.Count
        ' Scans the whole basket. Each match adds its Anzahl to issued and takes that row's Tag,
        ' so the result is the Tag of the last matching row minus the total: tags 10 and 10 with
        ' quantities 3 and 4 give 10 - 7 = 3.
        For i = 0 To cnt - 1
            eingangIDFromRow = Me.dgWarenKorb.Rows(i).Cells("EingangID").Value
            If eingangID = eingangIDFromRow Then
                anzahl = Val(Me.dgWarenKorb.Rows(i).Cells("Anzahl").Value)
                issued = issued + anzahl
                verfügbar = Val(Me.dgWarenKorb.Rows(i).Tag)

                remainingCountBasedOnAlreadyIssued = verfügbar - issued
            End If
        Next
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the summed Anzahl of every basket row whose EingangID equals the argument; with no
    ''' match the Integer result stays 0. Anzahl goes through Val, so a non-numeric cell counts as
    ''' 0.
    ''' </summary>
    Private Function alreadyIssuedFromCurrentEingangID(ByVal eingangID As String) As Integer
        Dim anzahl As Integer
        Dim i As Integer
        Dim issued As Integer
        Dim cnt2 As Integer
        cnt2 = dgWarenKorb.Rows.Count
        For i = 0 To cnt2 - 1

            Dim eingangIDFromRow As String
            eingangIDFromRow = Me.dgWarenKorb.Rows(i).Cells("EingangID").Value
            If eingangID = eingangIDFromRow Then
                anzahl = Val(Me.dgWarenKorb.Rows(i).Cells("Anzahl").Value)
                issued = issued + anzahl

                alreadyIssuedFromCurrentEingangID = issued
            End If

        Next

    End Function


    ''' <summary>
    ''' Only a Yes answer removes the row; No and Cancel leave the basket unchanged. Removing a row
    ''' frees its quantity for later additions, but the Restliche shown on other rows of the same
    ''' lot is not recomputed.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If Me.dgWarenKorb.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
        Else
            If MsgBox("Möchten Sie den eintrag wirklich löschen ?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
                Exit Sub
            Else
                Me.dgWarenKorb.Rows.Remove(Me.dgWarenKorb.CurrentRow)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Highlights the whole clicked row, which is the CurrentRow that cmdDelete_Click removes.
    ''' </summary>
    Private Sub dgWarenKorb_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgWarenKorb.CellClick
        If dgWarenKorb.CurrentRow IsNot Nothing Then
            dgWarenKorb.CurrentRow.Selected = True
        End If

    End Sub

    Private Sub cboKunde_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKunde.SelectedIndexChanged

    End Sub
End Class
End Namespace
