Namespace Warehouse
''' <summary>
''' Form that lists Artikel rows in a grid and inserts, updates and deletes them by writing SQL into
''' the shared sqlStr and running it through the global command, adapter and dataset.
''' </summary>
Public Class frmArtikel

    ''' <summary>
    ''' Empty means the next save inserts; otherwise it holds the ArtikelID loaded by cmdEdit, and
    ''' the save updates that row. clearControls empties it after each save and delete and on load.
    ''' </summary>
    Dim artikelIDToEdit As String

    ''' <summary>
    ''' Insert or update artikel
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Number and name must be non-blank after trimming; the description may be empty.
        If Trim(txtArtikelNr.Text) = "" Then
            MsgBox("Bitte geben Sie den Artikelnummer ein", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Trim(txtArtikelName.Text) = "" Then
            MsgBox("Bitte geben Sie den Artikelname ein", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim artikelNr As String = Trim(txtArtikelNr.Text)
        Dim artikelName As String = Trim(txtArtikelName.Text)
        Dim artikelBeschreibung As String = Trim(txtArtikelBeschreibung.Text)

        'Insert new artikel
        If artikelIDToEdit = "" Then
            ' itemIDExists is called before sqlStr is built here, because it overwrites sqlStr
            ' with its own query. If the number already exists, any answer but Yes (No or Cancel)
            ' aborts. Yes turns the insert into an update keyed by ArtikelNr.
            If itemIDExists(artikelNr) Then
                If MsgBox("Die Artikelnummer " & artikelNr & " existiert bereit" & vbNewLine & "Möchten Sie es ersetzen ?", MsgBoxStyle.YesNoCancel) <> vbYes Then
                    Exit Sub
                End If
                ' Doubling each single quote keeps the value inside the SQL literal, so O'Neil is
                ' written as O''Neil.
                sqlStr = "update Artikel set ArtikelName = '" & Replace(artikelName, "'", "''") & "' , ArtikelBeschreibung = '" & Replace(artikelBeschreibung, "'", "''") & "' where ArtikelNr = '" & Replace(artikelNr, "'", "''") & "'"
            Else
                sqlStr = "Insert into Artikel(ArtikelNr, ArtikelName, ArtikelBeschreibung) values ('" & Replace(artikelNr, "'", "''") & "','" & Replace(artikelName, "'", "''") & "','" & Replace(artikelBeschreibung, "'", "''") & "')"
            End If
        Else
            'Update artikel
            sqlStr = "update Artikel set ArtikelNr = '" & Replace(artikelNr, "'", "''") & "' , ArtikelName = '" & Replace(artikelName, "'", "''") & "' , ArtikelBeschreibung = '" & Replace(artikelBeschreibung, "'", "''") & "' where ArtikelID = " & artikelIDToEdit
        End If

        ' The shared command gets the global connection only when it has none; otherwise it keeps
        ' its existing connection.
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If

        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()

        ' Reload the grid, then clear the inputs and the edit ID so the next save inserts again.
        showData()
        clearControls()

    End Sub
    Private Function itemIDExists(ByVal ArtikelNr As String) As Boolean
        sqlStr = "select * from Artikel where ArtikelNr ='" & Replace(ArtikelNr, "'", "''") & "'"
        ' The lookup reuses the dataset table TblItemIDExists.
        itemIDExists = False

        ' Fill appends to an existing table, so leftover rows from an earlier check would make any
        ' number look taken.
        If Not globalDataset.Tables("TblItemIDExists") Is Nothing Then
            globalDataset.Tables("TblItemIDExists").Clear()
        End If

        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblItemIDExists")

        If globalDataset.Tables("TblItemIDExists").Rows.Count > 0 Then
            itemIDExists = True
        End If

    End Function
    ''' <summary>
    ''' Refill TblArtikel, then bind it. ArtikelID is hidden but stays in the row cells that edit,
    ''' double-click and delete read.
    ''' </summary>
    Private Sub showData()
        PopulateArtikelTable()
        dgArtikel.DataSource = globalDataset.Tables("TblArtikel")
        dgArtikel.Columns("ArtikelID").Visible = False
    End Sub
    ''' <summary>
    ''' Stretch the title across the top, set the fonts, then load the grid and start in insert
    ''' mode.
    ''' </summary>
    Private Sub frmArtikel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblTitle.Left = 0
        lblTitle.Top = 0
        lblTitle.Width = Me.Width
        setFormFonts(Me)
        showData()
        clearControls()
    End Sub
    ''' <summary>
    ''' Selecting the whole row makes the Selected check in cmdEdit and cmdDelete pass.
    ''' </summary>
    Private Sub dgArtikel_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArtikel.CellClick
        If dgArtikel.CurrentRow Is Nothing Then Exit Sub
        dgArtikel.CurrentRow.Selected = True
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        showData()
    End Sub
    ''' <summary>
    ''' Copy the row into the FrmArtikelUpdate default instance, show it modally, and reload the
    ''' grid once it closes.
    ''' </summary>
    Private Sub dgArtikel_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArtikel.CellDoubleClick
        If dgArtikel.CurrentRow Is Nothing Then Exit Sub
        dgArtikel.CurrentRow.Selected = True
        FrmArtikelUpdate.ArtikelID = dgArtikel.SelectedRows(0).Cells("ArtikelID").Value.ToString
        FrmArtikelUpdate.txtArtikelNr.Text = dgArtikel.SelectedRows(0).Cells("ArtikelNr").Value.ToString
        FrmArtikelUpdate.txtArtikelName.Text = dgArtikel.SelectedRows(0).Cells("ArtikelName").Value.ToString
        FrmArtikelUpdate.txtArtikelBeschreibung.Text = dgArtikel.SelectedRows(0).Cells("ArtikelBeschreibung").Value.ToString
        FrmArtikelUpdate.calledFrom = Me
        FrmArtikelUpdate.ShowDialog()
        showData()
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        If dgArtikel.CurrentRow.Selected = False Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
            Exit Sub
        End If

        If MsgBox("Möchten Sie den Eintrag wirklich löschen ?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' The ID is taken from the current row and appended to the SQL without quotes.
        Dim artikelID As String = dgArtikel.CurrentRow.Cells("ArtikelID").Value.ToString

        sqlStr = "DELETE FROM Artikel WHERE ArtikelID = " & artikelID

        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If

        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()

        showData()
        clearControls()

    End Sub
    ''' <summary>
    ''' Load the selected row into the inputs and remember its ID. Nothing is written until cmdSave
    ''' runs, which then issues an update by ArtikelID.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If dgArtikel.CurrentRow.Selected = False Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        Else
            artikelIDToEdit = dgArtikel.SelectedRows(0).Cells("ArtikelID").Value.ToString
            txtArtikelNr.Text = dgArtikel.SelectedRows(0).Cells("ArtikelNr").Value.ToString
            txtArtikelName.Text = dgArtikel.SelectedRows(0).Cells("ArtikelName").Value.ToString
            txtArtikelBeschreibung.Text = dgArtikel.SelectedRows(0).Cells("ArtikelBeschreibung").Value.ToString

        End If
    End Sub
    ''' <summary>
    ''' Clearing the ID puts the form back in insert mode.
    ''' </summary>
    Private Sub clearControls()
        artikelIDToEdit = ""
        txtArtikelNr.Text = ""
        txtArtikelName.Text = ""
        txtArtikelBeschreibung.Text = ""
    End Sub
End Class
End Namespace
