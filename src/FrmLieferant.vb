' Manages suppliers in the Lieferant table through a grid and four text boxes, reading rows into
' globalDataset and writing changes with globalCommand. The field lieferantIDtoEdit is shared
' state: cmdEdit_Click fills it from the selected row, cmdSave_Click then updates by that ID, and
' clearControls empties it so the next save inserts. A double-click opens the separate
' FrmLieferantUpdate dialog instead, and the grid is reloaded once that dialog closes.
Namespace Warehouse
Public Class FrmLieferant

    ''' <summary>
    ''' empty or Nothing means the form is in new-record mode; otherwise it holds the ID of the row
    ''' being edited.
    ''' </summary>
    Private lieferantIDtoEdit As String

    Private Sub FrmLieferant_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' stretch the title label across the full top edge of the form.
        lblTitle.Left = 0
        lblTitle.Top = 0
        lblTitle.Width = Me.Width
        setFormFonts(Me)
        showData()
    End Sub


    ''' <summary>
    ''' reload through PopulateLieferantTable, then bind the grid to the TblLieferant table of
    ''' globalDataset.
    ''' </summary>
    Private Sub showData()
        PopulateLieferantTable()
        Me.dgLieferant.DataSource = globalDataset.Tables("TblLieferant")
        ' LieferantID is hidden from the user, but the edit, delete and double-click handlers
        ' still read it from the row cells.
        Me.dgLieferant.Columns("LieferantID").Visible = False
    End Sub

    ''' <summary>
    ''' every value is trimmed and each ' is doubled so it fits inside a quoted SQL literal, e.g.
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim lNr, lName, lAddress, lBemerkung As String
        lNr = Trim(txtLieferantNr.Text)
        lName = Trim(txtLieferantName.Text)
        lAddress = Trim(txtLieferantAddress.Text)
        lBemerkung = Trim(txtLieferantBemerkung.Text)
        'save
        If lieferantIDtoEdit = "" Then ' new
            'check wether the lieferantnr existiert
            If RecordAlreadyExists("Lieferant", "LieferantNr", "'" & Replace(lNr, "'", "''") & "'") Then

                ' any answer other than Yes, including Cancel, aborts the save.
                If MsgBox("Die Lieferantnummer " & lNr & " existiert bereit." & vbCrLf & "Möchten Sie dieser eintrag ersetzen ?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
                ' overwrite the existing record found by its number; the number itself stays
                ' unchanged.
                sqlStr = "update Lieferant " & _
                         "set LieferantName = '" & Replace(lName, "'", "''") & "' , lieferantaddress = '" & Replace(lAddress, "'", "''") & "' , lieferantBemerkung = '" & Replace(lBemerkung, "'", "''") & "' where LieferantNr = '" & Replace(lNr, "'", "''") & "'"
            Else
                'inserting
                sqlStr = "Insert into Lieferant(LieferantNr, LieferantName, lieferantaddress, lieferantBemerkung) values ('" & Replace(lNr, "'", "''") & "','" & Replace(lName, "'", "''") & "','" & Replace(lAddress, "'", "''") & "','" & Replace(lBemerkung, "'", "''") & "')"
            End If
        Else
            ' in edit mode the row is found by its ID, so the number can be changed too; the ID
            ' goes into the SQL unquoted.
            sqlStr = "update Lieferant " & _
                     "set LieferantNr = '" & Replace(lNr, "'", "''") & "' , LieferantName = '" & Replace(lName, "'", "''") & "' , lieferantaddress = '" & Replace(lAddress, "'", "''") & "' , lieferantBemerkung = '" & Replace(lBemerkung, "'", "''") & "' where lieferantID = " & lieferantIDtoEdit

        End If

        ' the connection is attached only when the command has none yet.
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If
        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()
        ' reload the grid and return the form to new-record mode after writing.
        showData()
        clearControls()
        cmdZurück.Visible = False
        cmdRefresh.Visible = True

    End Sub

    Private Sub dgLieferant_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLieferant.CellClick
        ' CurrentRow is Nothing when the grid has no rows.
        If dgLieferant.CurrentRow Is Nothing Then
            Exit Sub
        End If
        dgLieferant.CurrentRow.Selected = True
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        showData()
    End Sub

    Private Sub dgLieferant_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLieferant.CellDoubleClick
        If dgLieferant.CurrentRow Is Nothing Then
            Exit Sub
        End If
        dgLieferant.CurrentRow.Selected = True
        ' copy the selected row into the update dialog before showing it modally.
        FrmLieferantUpdate.lieferantID = dgLieferant.SelectedRows(0).Cells("LieferantID").Value.ToString
        FrmLieferantUpdate.txtLieferantNr.Text = dgLieferant.SelectedRows(0).Cells("LieferantNr").Value.ToString
        FrmLieferantUpdate.txtLieferantName.Text = dgLieferant.SelectedRows(0).Cells("LieferantName").Value.ToString
        FrmLieferantUpdate.txtLieferantAddress.Text = dgLieferant.SelectedRows(0).Cells("LieferantAddress").Value.ToString
        FrmLieferantUpdate.txtLieferantBemerkung.Text = dgLieferant.SelectedRows(0).Cells("LieferantBemerkung").Value.ToString
        FrmLieferantUpdate.calledfrom = Me
        FrmLieferantUpdate.ShowDialog()
        ' reload after the dialog closes, so changes made there appear in the grid.
        showData()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim lieferantID As String
        If dgLieferant.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
            Exit Sub
        End If
        ' a current cell alone is not enough; the row itself must be selected.
        If Not dgLieferant.CurrentRow.Selected Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
            Exit Sub
        End If

        If MsgBox("Möchten Sie den eintrag wirklich löschen ?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' the ID comes from the current row, which the check above requires to be selected.
        lieferantID = dgLieferant.CurrentRow.Cells("LieferantID").Value.ToString

        sqlStr = "DELETE FROM Lieferant WHERE LIEFERANTID = " & lieferantID
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If
        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()
        showData()
        clearControls()

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If dgLieferant.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten.")
            Exit Sub
        End If
        If Not dgLieferant.CurrentRow.Selected Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten.")
            Exit Sub
        End If

        ' setting this ID switches cmdSave_Click to updating this row by its ID.
        lieferantIDtoEdit = dgLieferant.SelectedRows(0).Cells("LieferantID").Value.ToString
        txtLieferantNr.Text = dgLieferant.SelectedRows(0).Cells("LieferantNr").Value.ToString
        txtLieferantName.Text = dgLieferant.SelectedRows(0).Cells("LieferantName").Value.ToString
        txtLieferantAddress.Text = dgLieferant.SelectedRows(0).Cells("LieferantAddress").Value.ToString
        txtLieferantBemerkung.Text = dgLieferant.SelectedRows(0).Cells("LieferantBemerkung").Value.ToString

        ' Zurück lets the user leave edit mode, and Refresh is hidden while an edit is in
        ' progress.
        cmdZurück.Visible = True
        cmdRefresh.Visible = False

    End Sub
    Private Sub clearControls()
        ' clearing the ID returns the form to new-record mode.
        lieferantIDtoEdit = ""
        txtLieferantNr.Text = ""
        txtLieferantName.Text = ""
        txtLieferantAddress.Text = ""
        txtLieferantBemerkung.Text = ""
    End Sub

    ''' <summary>
    ''' leaves edit mode without saving; the typed values are discarded.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        cmdZurück.Visible = False
        cmdRefresh.Visible = True
        clearControls()
    End Sub
End Class
End Namespace
