' Maintains the Hersteller table through a grid and three text boxes. The grid shows
' globalDataset's TblHersteller after PopulateHerstellerTable runs. Edit copies the selected row
' into the boxes and records its ID and number, and Save then either inserts a new row or updates
' the recorded one. The mode lives only in which of cmdAktualisieren and cmdZurück is visible, set
' by EditModeForm and NormalForm, and Save reads cmdZurück.Visible to choose update over insert.
' Writes go through the shared globalCommand and globalConnection, and each completed write is
' followed by showData so the grid reflects the table.
Namespace Warehouse
Public Class FrmHersteller

    ''' <summary>
    ''' Key of the row being edited or deleted. cmdEdit_Click and cmdDelete_Click both set it, and
    ''' the update in cmdSave_Click reads it, so a delete replaces the ID that an open edit will
    ''' update.
    ''' </summary>
    Dim HerstellerID As String
    Dim HerstellerIDToEdit As String
    ''' <summary>
    ''' Number the edited row had when it was loaded. Save compares against it so that an unchanged
    ''' number skips the duplicate check, which would otherwise find the row itself.
    ''' </summary>
    Dim HerstellerNummerToEdit As String

    Private Sub FrmHerrsteller_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        normalForm()
        showData()
        setFormFonts(Me)
    End Sub

    Private Sub EditModeForm()
        cmdAktualisieren.Visible = False
        cmdZurück.Visible = True

    End Sub

    ''' <summary>
    ''' Leaves edit mode. Hiding cmdZurück makes the next Save insert, and the two ToEdit fields are
    ''' emptied.
    ''' </summary>
    Private Sub NormalForm()
        cmdAktualisieren.Visible = True
        cmdZurück.Visible = False
        HerstellerIDToEdit = ""
        HerstellerNummerToEdit = ""
    End Sub

    Private Sub showData()
        PopulateHerstellerTable()
        dgHersteller.DataSource = globalDataset.Tables("TblHersteller")
        ' The key column stays in the bound table, where Edit and Delete read it, but the user
        ' does not see it.
        dgHersteller.Columns("HerstellerID").Visible = False
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click

        If dgHersteller.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        Else
            ' A current row alone is not enough; it must also be selected, because the values are
            ' read from SelectedRows(0).
            If Not dgHersteller.CurrentRow.Selected Then

                MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")

            Else
                ' Get the selected ID
                HerstellerID = dgHersteller.SelectedRows(0).Cells("HerstellerID").Value.ToString
                txtHerstellerNummer.Text = dgHersteller.SelectedRows(0).Cells("Herstellernummer").Value.ToString
                txtHerstellerName.Text = dgHersteller.SelectedRows(0).Cells("HerstellerName").Value.ToString
                txtHerstellerBeschreibung.Text = dgHersteller.SelectedRows(0).Cells("HerstellerBeschreibung").Value.ToString

                HerstellerIDToEdit = HerstellerID
                HerstellerNummerToEdit = dgHersteller.SelectedRows(0).Cells("Herstellernummer").Value.ToString

                EditModeForm()

            End If

        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim HerstellerNummer As String
        Dim HerstellerName As String
        Dim HerstellerBeschreibung As String

        HerstellerNummer = Trim(txtHerstellerNummer.Text)
        HerstellerName = Trim(txtHerstellerName.Text)
        HerstellerBeschreibung = Trim(txtHerstellerBeschreibung.Text)

        ' Whitespace-only input counts as empty, matching the trimmed values that get saved.
        If Trim(txtHerstellerNummer.Text) = "" Then

            MsgBox("Bitte geben Sie Herstellernummer ein")
            txtHerstellerNummer.Select()
        ElseIf Trim(txtHerstellerName.Text) = "" Then

            MsgBox("Bitte geben Sie Herstellername ein")
            txtHerstellerName.Select()

        Else
            If cmdZurück.Visible = True Then
                If HerstellerNummer <> HerstellerNummerToEdit Then
                    ' Single quotes are doubled to fit the literal, so A'B becomes 'A''B'.
                    If RowExists("Hersteller", "HerstellerNummer = '" & Replace(HerstellerNummer, "'", "''") & "'") Then
                        MsgBox("Ein HerstellerNummer " + HerstellerNummer + " existiert bereits. Sie mussen ein andere Name für der Hersteller eintragen.")
                        Exit Sub
                    End If
                End If
                sqlStr = "Update Hersteller set Herstellernummer = @p0 , HerstellerName = @p1 , HerstellerBeschreibung = @p2 where HerstellerID = " & HerstellerID
                ExecuteWithParameters(sqlStr, HerstellerNummer, HerstellerName, HerstellerBeschreibung)
                ' Only the update path returns to normal mode; after an insert the form is already
                ' in it.
                normalForm()
            Else
                If RowExists("Hersteller", "Herstellernummer = '" & Replace(HerstellerNummer, "'", "''") & "'") Then

                    MsgBox("Die Herstellernummer " + HerstellerNummer + " existiert bereit")
                    Exit Sub

                Else
                    sqlStr = "Insert into Hersteller(Herstellernummer, HerstellerName, HerstellerBeschreibung) values (@p0, @p1, @p2)"
                    ExecuteWithParameters(sqlStr, HerstellerNummer, HerstellerName, HerstellerBeschreibung)

                End If
            End If


            clearControls()
            showData()
        End If

    End Sub

    Private Sub ExecuteWithParameters(ByVal commandText As String, ByVal ParamArray values() As Object)
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If
        globalCommand.CommandText = commandText
        globalCommand.Parameters.Clear()
        For i As Integer = 0 To values.Length - 1
            Dim parameter = globalCommand.CreateParameter()
            parameter.ParameterName = "@p" & i.ToString()
            parameter.Value = values(i)
            globalCommand.Parameters.Add(parameter)
        Next
        Try
            globalCommand.ExecuteNonQuery()
        Finally
            globalCommand.Parameters.Clear()
        End Try
    End Sub

    Private Sub clearControls()
        txtHerstellerNummer.Text = ""
        txtHerstellerName.Text = ""
        txtHerstellerBeschreibung.Text = ""
    End Sub

    ''' <summary>
    ''' Reloads the grid and empties the boxes without leaving edit mode.
    ''' </summary>
    Private Sub cmdAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAktualisieren.Click
        showData()
        clearControls()

    End Sub

    Private Sub cmdZuruck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZuruck.Click
        clearControls()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        If dgHersteller.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
        Else
            If Not dgHersteller.CurrentRow.Selected Then

                MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")

            Else
                ' The dialog offers YesNoCancel, but No and Cancel both abort; only Yes deletes.
                If Not MsgBox("Möchten Sie der Hersteller : " & Trim(dgHersteller.CurrentRow.Cells("Herstellernummer").Value.ToString) & _
                              " wirklich löschen ? ", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then

                    Exit Sub

                End If

                ' Get the selected ID
                HerstellerID = dgHersteller.CurrentRow.Cells("HerstellerID").Value.ToString


                sqlStr = "DELETE FROM Hersteller WHERE HerstellerID = " & HerstellerID
                ' Then execute this query
                If globalCommand.Connection Is Nothing Then
                    globalCommand.Connection = globalConnection
                End If
                globalCommand.CommandText = sqlStr
                globalCommand.ExecuteNonQuery()

                ' After the delete, show all data again in the datagridview 
                showData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels editing by emptying the boxes and returning to normal mode, so the next Save
    ''' inserts.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        clearControls()
        normalForm()
    End Sub

End Class
End Namespace
