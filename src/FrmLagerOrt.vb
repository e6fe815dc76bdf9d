' Maintains the storage-location table through a grid and two text boxes. showData refills the
' shared dataset table and binds it to the grid, while the save, edit and delete handlers send SQL
' through the shared command object. Whether save updates or inserts depends on cmdZurück being
' visible. compactSizeForm makes it visible after cmdEdit copies the selected row into the text
' boxes and the LagerOrtID field, and fullSizeForm hides it again. Each write is followed by a
' reload so the grid matches the database.
Namespace Warehouse
Public Class FrmLagerOrt
    ''' <summary>
    ''' Holds the ID, as text, of the row being edited. It is appended unquoted to the update and
    ''' duplicate-check SQL, so cmdEdit must set it before a save in edit mode.
    ''' </summary>
    Dim LagerOrtID As String
    Dim lagerOrtName As String

    Private Sub FrmLagerOrt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call setFormFonts(Me)
        Call showData()
    End Sub


    ''' <summary>
    ''' PopulateLagerOrtTable must refill TblLagerOrt before binding. The ID column stays in the
    ''' table for edit and delete but is hidden from the user.
    ''' </summary>
    Private Sub showData()
        Call PopulateLagerOrtTable()
        dgLagerOrt.DataSource = globalDataset.Tables("TblLagerOrt")

        dgLagerOrt.Columns("LagerOrtID").Visible = False

    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim ortName As String = Trim(txtLagerOrtName.Text)
        Dim LagerOrtBemerkung As String = Trim(txtLagerOrtBemerkung.Text)


        ' A visible back button marks edit mode. In that mode the row named by LagerOrtID is
        ' updated instead of a new row being inserted.
        If cmdZurück.Visible Then
            ' Excludes the edited row itself, so saving an unchanged name passes. With ID 5 and
            ' name Lager A the filter is LagerOrtName = 'Lager A' AND LagerOrtID <> 5. Single
            ' quotes are doubled, so Nord'Lager becomes Nord''Lager.
            If RowExists("LagerOrt", "LagerOrtName = '" & Replace(ortName, "'", "''") & "' AND LagerOrtID <> " & LagerOrtID) Then
                MsgBox("Die LagerOrt " & ortName & " existiert bereit")
                Exit Sub
            End If
            sqlStr = "Update lagerort set lagerOrtName = '" & Replace(ortName, "'", "''") & "' , lagerortBemerkung = " & _
            "'" & Replace(LagerOrtBemerkung, "'", "''") & "' where lagerortID = " & LagerOrtID

            ' The shared command may not have a connection yet, so it is attached just before
            ' execution.
            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            globalCommand.CommandText = sqlStr
            globalCommand.ExecuteNonQuery()
            Call fullSizeForm()
            'Lager ort selected
        Else

            If RowExists("LagerOrt", "LagerOrtName = '" & Replace(ortName, "'", "''") & "'") Then
                MsgBox("Die LagerOrt " & ortName & " existiert bereit")
                Exit Sub
            Else
                sqlStr = "Insert into lagerOrt(LagerOrtName, LagerOrtBemerkung) " & _
                "values ('" & _
                Replace(ortName, "'", "''") & "','" & _
                   Replace(LagerOrtBemerkung, "'", "''") & "')"
                If globalCommand.Connection Is Nothing Then
                    globalCommand.Connection = globalConnection
                End If
                globalCommand.CommandText = sqlStr
                globalCommand.ExecuteNonQuery()
            End If
        End If

        ' Runs after both branches, leaving edit mode and reloading the grid with the saved
        ' change.
        Call clearControls()
        Call showData()
        Call fullSizeForm()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim id As String

        ' Requires a highlighted row. CellClick marks the current row as selected, so a plain cell
        ' click is enough to pass this check.
        If dgLagerOrt.CurrentRow Is Nothing OrElse Not dgLagerOrt.CurrentRow.Selected Then

            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
            Exit Sub
        End If
        ' Only Yes proceeds; No and Cancel both abort.
        If MsgBox("Möchten Sie den eintrag für Lagerort : " + dgLagerOrt.CurrentRow.Cells("LagerOrtName").Value.ToString() & vbNewLine + "wirklich löschen ?", vbYesNoCancel) <> vbYes Then
            Exit Sub
        End If
        ' The ID is read from the hidden column of the bound table.
        id = dgLagerOrt.CurrentRow.Cells("LagerOrtID").Value.ToString()
        sqlStr = "DELETE FROM LagerOrt WHERE LagerOrtID = " & id

        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If


        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()
        Call showData()

    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Call showData()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If Me.dgLagerOrt.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
            Exit Sub
        End If

        If Not Me.dgLagerOrt.CurrentRow.Selected Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
            Exit Sub
        Else

            ' Values are taken from the first selected row, which the checks above expect to be
            ' the current row.
            LagerOrtID = dgLagerOrt.SelectedRows(0).Cells("lagerOrtID").Value.ToString
            txtLagerOrtName.Text = dgLagerOrt.SelectedRows(0).Cells("lagerOrtName").Value.ToString
            txtLagerOrtBemerkung.Text = dgLagerOrt.SelectedRows(0).Cells("lagerOrtBemerkung").Value.ToString

            ' Switches the form into edit mode so the next save updates instead of inserting.
            Call compactSizeForm()


        End If
    End Sub
    Private Sub compactSizeForm()
        cmdRefresh.Visible = False
        cmdZurück.Visible = True
    End Sub

    ''' <summary>
    ''' Leaving edit mode also empties the text boxes, so a following save inserts a new row from
    ''' whatever is typed next.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        Call fullSizeForm()
        Call clearControls()
    End Sub
    Private Sub fullSizeForm()
        cmdRefresh.Visible = True
        cmdZurück.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox(dgLagerOrt.Top)
        MsgBox(cmdZurück.Top)
        MsgBox(Me.Top)
        Dim tobbar As New ToolBar()
        MsgBox(tobbar.Height)
    End Sub

    ''' <summary>
    ''' Selecting the whole current row here is what lets cmdEdit and cmdDelete pass their Selected
    ''' checks.
    ''' </summary>
    Private Sub dgLagerOrt_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLagerOrt.CellClick
        If Me.dgLagerOrt.CurrentRow Is Nothing Then Exit Sub
        Me.dgLagerOrt.CurrentRow.Selected = True
    End Sub

    Private Sub clearControls()
        txtLagerOrtBemerkung.Text = ""
        txtLagerOrtName.Text = ""
    End Sub

End Class
End Namespace
