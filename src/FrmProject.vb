' Maintains the projekt table through a grid and two text boxes. Loading fills the grid, Edit
' copies the selected row into the text boxes and shrinks the form, and Save either updates that
' row or inserts a new one, then reloads the grid. Whether cmdZurück is visible serves as the
' edit-mode flag: makeFormCompact sets it and makeFormFullSize clears it. All database work goes
' through one shared command object, whose parameters are cleared before each statement is built.
Imports System.Data.SqlClient
Namespace Warehouse
Public Class FrmProject
    ''' <summary>
    ''' Key of the row being edited, read as text from the grid by cmdEdit_Click and used by the
    ''' update and its duplicate check.
    ''' </summary>
    Private projektID As String
    Private Sub FrmProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFormFonts(Me)
        showData()
        makeFormFullSize()
    End Sub

    Private Sub showData()
        PopulateProjektTable()
        ' Binding happens after PopulateProjektTable so the grid shows the freshly loaded rows.
        ' The key column stays in the data for edit and delete but is hidden from the user.
        dgProjekt.DataSource = globalDataset.Tables("TblProjekt")
        dgProjekt.Columns("projektID").Visible = False
    End Sub

    Private Sub makeFormFullSize()
        ' Full size shows the whole grid plus a 15-pixel margin. Hiding Zurück marks add mode for
        ' cmdSave_Click.
        Me.Height = myToolbarHeight + dgProjekt.Bottom + 15
        cmdRefresh.Visible = True
        cmdZurück.Visible = False
    End Sub
    Private Sub makeFormCompact()
        ' Compact height ends 15 pixels above the grid's top, which hides the grid while editing.
        ' Showing Zurück marks edit mode.
        Me.Height = myToolbarHeight + dgProjekt.Top - 15
        cmdRefresh.Visible = False
        cmdZurück.Visible = True
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim projektName As String = Trim(txtProjektname.Text)
        Dim projektBemerkung As String = Trim(txtProjektBemerkung.Text)
        ' The name is checked against the other projects; then in edit mode the loaded row is
        ' updated, otherwise a new row is inserted.
        If cmdZurück.Visible = True Then
            sqlStr = "Update projekt set projektName = @projektName , projektBemerkung = @projektBemerkung where projektID = @projektID"
            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            ' Excluding the row's own key lets a project keep its current name. For example,
            ' saving project 5 under the name only project 5 holds counts 0 and proceeds.
            globalCommand.CommandText = "SELECT COUNT(*) FROM Projekt WHERE projektName = @projektName AND projektID <> @projektID"
            globalCommand.Parameters.Clear()
            AddParameter("@projektName", projektName)
            AddParameter("@projektID", projektID)
            ' A duplicate aborts before the update and leaves the form in compact edit mode, so
            ' the user can change the name.
            If Convert.ToInt32(globalCommand.ExecuteScalar()) > 0 Then
                globalCommand.Parameters.Clear()
                MsgBox("Die LagerOrt " & projektName & " existiert bereit")
                Exit Sub
            End If
            globalCommand.CommandText = sqlStr
            globalCommand.Parameters.Clear()
            AddParameter("@projektName", projektName)
            AddParameter("@projektBemerkung", projektBemerkung)
            AddParameter("@projektID", projektID)
            Try
                globalCommand.ExecuteNonQuery()
            Finally
                globalCommand.Parameters.Clear()
            End Try
            ' Returning to full size ends edit mode, so the next Save inserts.
            makeFormFullSize()
        Else
            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            ' With no key to exclude, any existing row with the same name blocks the insert.
            globalCommand.CommandText = "SELECT COUNT(*) FROM Projekt WHERE projektName = @projektName"
            globalCommand.Parameters.Clear()
            AddParameter("@projektName", projektName)
            Dim existingCount As Integer
            Try
                existingCount = Convert.ToInt32(globalCommand.ExecuteScalar())
            Finally
                globalCommand.Parameters.Clear()
            End Try
            If existingCount > 0 Then
                MsgBox("Die LagerOrt " & projektName & " existiert bereit")
                Exit Sub
            End If
            sqlStr = "Insert into projekt(projektName, projektBemerkung) values (@projektName, @projektBemerkung)"

            If globalCommand.Connection Is Nothing Then
                globalCommand.Connection = globalConnection
            End If
            globalCommand.CommandText = sqlStr
            globalCommand.Parameters.Clear()
            AddParameter("@projektName", projektName)
            AddParameter("@projektBemerkung", projektBemerkung)
            Try
                globalCommand.ExecuteNonQuery()
            Finally
                globalCommand.Parameters.Clear()
            End Try

        End If
        ' The grid is reloaded in both modes so the new or changed row appears.
        showData()
    End Sub

    ''' <summary>
    ''' The parameter comes from the command's own factory, so it matches the command's provider.
    ''' Values are passed as given, and keys as strings.
    ''' </summary>
    Private Sub AddParameter(ByVal name As String, ByVal value As Object)
        Dim parameter = globalCommand.CreateParameter()
        parameter.ParameterName = name
        parameter.Value = value
        globalCommand.Parameters.Add(parameter)
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If dgProjekt.CurrentRow Is Nothing Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
            Exit Sub
        ElseIf Not dgProjekt.CurrentRow.Selected Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie änderen möchten")
            Exit Sub
        End If
        projektID = dgProjekt.SelectedRows(0).Cells("projektID").Value.ToString
        txtProjektname.Text = dgProjekt.SelectedRows(0).Cells("projektName").Value.ToString
        txtProjektBemerkung.Text = dgProjekt.SelectedRows(0).Cells("projektBemerkung").Value.ToString
        makeFormCompact()
    End Sub

    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        makeFormFullSize()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        showData()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If dgProjekt.CurrentRow Is Nothing OrElse Not dgProjekt.CurrentRow.Selected Then
            MsgBox("Bitte selektieren Sie das Eintrag das Sie löschen möchten")
            Exit Sub
        End If
        ' Delete reads the key from the current row and removes it without asking for
        ' confirmation.
        Dim projektIDStr As String = dgProjekt.CurrentRow.Cells("projektID").Value.ToString
        sqlStr = "DELETE FROM projekt WHERE projektID = @projektID"
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If
        globalCommand.CommandText = sqlStr
        globalCommand.Parameters.Clear()
        AddParameter("@projektID", projektIDStr)
        Try
            globalCommand.ExecuteNonQuery()
        Finally
            globalCommand.Parameters.Clear()
        End Try
        showData()
    End Sub

    Private Sub dgProjekt_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgProjekt.CellClick
        ' Selecting the whole row on any cell click satisfies the selection checks in the edit and
        ' delete handlers.
        If dgProjekt.CurrentRow IsNot Nothing Then dgProjekt.CurrentRow.Selected = True
    End Sub
End Class
End Namespace
