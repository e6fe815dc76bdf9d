' A maintenance form for the Kunde table: a grid lists the rows, and text boxes hold one entry for
' saving. The visibility of cmdZurück acts as the mode flag. compactSizeForm turns it on after
' cmdEdit_Click copies the selected row into the boxes and kundenID, so cmdSave_Click runs an
' update. FullSizeForm turns it off, so cmdSave_Click inserts instead. Every command goes through
' the shared globalCommand, so its parameter list is cleared around each use. Each save or delete
' ends by reloading the grid through showData.
Option Explicit On
Namespace Warehouse
Public Class FrmKunde

    Private kundenID As String

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim kundenNummer As String = Trim(txtKundenNummer.Text)
        Dim kundenName As String = Trim(txtKundenName.Text)
        Dim kundenBeschreibung As String = Trim(txtKundenBeschreibung.Text)


        ' Only compactSizeForm makes this button visible, so this branch runs only after
        ' cmdEdit_Click has stored kundenID.
        If cmdZurück.Visible = True Then        'bedeutet das wir wollen ein Entry ändern

            If Not (dgKunde.CurrentRow Is Nothing) Then
                If kundenNummer <> dgKunde.SelectedRows(0).Cells("kundenNummer").Value.ToString() Then  ' wenn die Kundennummer nicht geändert wurde dann nicht mehr prüfen
                    ' Quotes are doubled so an apostrophe stays inside the literal; O'Neil becomes
                    ' 'O''Neil'.
                    If RowExists("Kunde", "KundenNummer = '" & Replace(kundenNummer, "'", "''") & "'") Then  'prüfen ob die neue kundennummer bereits bei eine anderen row existiert
                        MsgBox("Die KundenNummer " & kundenNummer & " existiert bereit")
                        Exit Sub
                    End If
                End If
            Else
                ' With no current row there is nothing to update, so the form just returns to the
                ' full view without saving.
                FullSizeForm()
                Exit Sub
            End If
            ' kundenID is the value most recently stored by cmdEdit_Click or cmdDelete_Click.
            sqlStr = "Update Kunde set kundennummer = @kundenNummer , kundenName = @kundenName , kundenBeschreibung = @kundenBeschreibung " _
                     & "where kundenID = " & kundenID

            If globalCommand.Connection Is Nothing Then globalCommand.Connection = globalConnection

            globalCommand.CommandText = sqlStr
            ' Parameters from an earlier use of the shared command would otherwise be sent along
            ' with this statement.
            globalCommand.Parameters.Clear()
            Try
                AddParameter("@kundenNummer", kundenNummer)
                AddParameter("@kundenName", kundenName)
                AddParameter("@kundenBeschreibung", kundenBeschreibung)
                globalCommand.ExecuteNonQuery()
            Finally
                ' The Finally block empties the list even if the statement throws, so later
                ' commands such as the delete do not inherit these values.
                globalCommand.Parameters.Clear()
            End Try

            ' This is reached only if the update succeeded; an exception skips both the resize and
            ' the reload.
            FullSizeForm()

        Else
            ' New entries are always checked, because no existing number can be the row's own.
            If RowExists("Kunde", "Kundennummer = '" & Replace(kundenNummer, "'", "''") & "'") Then  'prüfen ob die neue kundennummer bereits bei eine anderen row existiert
                MsgBox("Die Kundennummer " & kundenNummer & " existiert bereit")
                Exit Sub
            End If

            sqlStr = "Insert into Kunde(Kundennummer, KundenName, KundenBeschreibung) values (@kundenNummer, @kundenName, @kundenBeschreibung)"

            If globalCommand.Connection Is Nothing Then globalCommand.Connection = globalConnection

            globalCommand.CommandText = sqlStr
            globalCommand.Parameters.Clear()
            Try
                AddParameter("@kundenNummer", kundenNummer)
                AddParameter("@kundenName", kundenName)
                AddParameter("@kundenBeschreibung", kundenBeschreibung)
                globalCommand.ExecuteNonQuery()
            Finally
                globalCommand.Parameters.Clear()
            End Try

        End If
        showData()

    End Sub

    Private Sub AddParameter(ByVal name As String, ByVal value As Object)
        ' The provider's own parameter type is used, so the names must match the @ placeholders in
        ' sqlStr.
        Dim param As System.Data.IDbDataParameter = globalCommand.CreateParameter()
        param.ParameterName = name
        param.Value = value
        globalCommand.Parameters.Add(param)
    End Sub

    Private Sub showData()

        PopulateKundeTable()

        ' The grid is rebound on every call, so a save, delete or refresh shows freshly reloaded
        ' rows.
        dgKunde.DataSource = globalDataset.Tables("TblKunde")

        'kundenID bei Datagrid ausblenden
        dgKunde.Columns("KundenID").Visible = False


    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If dgKunde.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        ElseIf dgKunde.CurrentRow.Selected = False Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        Else
            ' All four cells are read from the first selected row and converted with ToString, so
            ' a DBNull cell becomes an empty text box.
            kundenID = dgKunde.SelectedRows(0).Cells("kundenID").Value.ToString()
            txtKundenNummer.Text = dgKunde.SelectedRows(0).Cells("Kundennummer").Value.ToString()
            txtKundenName.Text = dgKunde.SelectedRows(0).Cells("KundenName").Value.ToString()
            txtKundenBeschreibung.Text = dgKunde.SelectedRows(0).Cells("KundenBeschreibung").Value.ToString()
            compactSizeForm()
        End If
    End Sub

    Private Sub compactSizeForm()
        ' The height is cut to just above the grid, leaving only the edit fields; a toolbar height
        ' of 30 with a grid Top of 120 gives 140.
        Me.Height = myToolbarHeight + dgKunde.Top - 10
        cmdRefresh.Visible = False
        cmdZurück.Visible = True
    End Sub

    Private Sub FullSizeForm()
        ' This makes the grid visible with a 15 pixel margin; a toolbar height of 30 with a grid
        ' Bottom of 400 gives 445.
        Me.Height = myToolbarHeight + dgKunde.Bottom + 15
        cmdRefresh.Visible = True
        cmdZurück.Visible = False

    End Sub

    Private Sub FrmKunde_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form is sized first, so Save starts in insert mode before any data is shown.
        FullSizeForm()
        showData()
        setFormFonts(Me)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If dgKunde.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        ElseIf dgKunde.CurrentRow.Selected = False Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        Else
            ' The ID is read from CurrentRow and written into the shared kundenID field.
            kundenID = dgKunde.CurrentRow.Cells("kundenID").Value.ToString()

            sqlStr = "DELETE FROM kunde WHERE KundenID = " & kundenID

            If globalCommand.Connection Is Nothing Then globalCommand.Connection = globalConnection

            globalCommand.CommandText = sqlStr
            ' No parameters are added here; the command relies on cmdSave_Click having emptied the
            ' list.
            globalCommand.ExecuteNonQuery()
            showData()
        End If
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        showData()
    End Sub

    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        ' Cancelling leaves the text boxes filled, but hiding cmdZurück makes the next Save an
        ' insert.
        FullSizeForm()
    End Sub

    Private Sub dgKunde_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgKunde.CellClick
        If dgKunde.CurrentRow Is Nothing Then Exit Sub
        ' The whole row is selected, so clicking any cell satisfies the Selected checks in
        ' cmdEdit_Click and cmdDelete_Click.
        dgKunde.CurrentRow.Selected = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sqlStr As String = "Insert Into kunde(kundenname) Values ('Max Muster')"
        Dim sqlStrInsertID As String = "Select @@Identity"
        Dim kundeID As Integer
        globalCommand.Connection = globalConnection
        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()

        globalCommand.CommandText = sqlStrInsertID

        kundeID = CInt(globalCommand.ExecuteScalar())

        MsgBox(kundeID)

    End Sub
End Class
End Namespace
