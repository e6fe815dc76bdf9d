' Lets the user assign goods-receipt records to a storage location and reassign them. On load, the
' form fills two combo boxes from the shared dataset's location table. The mode check boxes make
' showData load either the receipts with no location or those that already have one into the grid.
' Saving takes the grid's current row and the location chosen in cboLagerOrt, then runs an UPDATE
' through the shared globalCommand. It then calls showData again so the grid reflects the change.
Namespace Warehouse
Public Class FrmLagerOrtPlacement
    Private Sub chkArtikel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArtikel.CheckedChanged
        ' Only the checked state is handled. Unchecking leaves the group boxes as they were. When
        ' checked, GBArtikelweise is placed at the same top as GroupBox1, 20 pixels to its right.
        If chkArtikel.Checked = True Then
            GBArtikelweise.Visible = True
            GBArtikelweise.Top = GroupBox1.Top
            GBArtikelweise.Left = GroupBox1.Left + GroupBox1.Width + 20
            GBEingangweise.Visible = False
            GBLagerortweise.Visible = False
        End If
    End Sub
    Private Sub chkEingang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEingang.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so the grid reloads either way.
        showData()
    End Sub
    Private Sub chkLagerort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLagerort.CheckedChanged
        showData()
    End Sub
    Private Sub FrmLagerOrtPlacement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFormFonts(Me)
        PopulateArtikelTable()
        Dim rowCount As Integer = globalDataset.Tables("TblArtikel").Rows.Count
        PopulateLagerOrtTable()
        ' rowCount is reused. From here it holds the location table's row count, which bounds the
        ' loop below.
        rowCount = globalDataset.Tables("TblLagerOrt").Rows.Count
        cboLagerOrt.Items.Clear()
        cboVonLagerort.Items.Clear()
        Dim number As Integer
        Dim strItem As String = ""
        For number = 0 To rowCount - 1
            strItem = ""
            ' Each item has the form "[ID]  Name", for example "[5]  Lager A", with two spaces
            ' after the bracket. cmdSave_Click parses this format back, so the two must stay in
            ' step.
            strItem = "[" & CStr(globalDataset.Tables("TblLagerOrt").Rows(number)("LagerOrtID").ToString) & "] "
            strItem = strItem & " " & CStr(globalDataset.Tables("TblLagerOrt").Rows(number)("LagerOrtName").ToString)
            cboLagerOrt.Items.Add(strItem)
            cboVonLagerort.Items.Add(strItem)
        Next number
    End Sub
    Private Sub dgLagerortPlacement_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLagerortPlacement.CellClick
        If dgLagerortPlacement.CurrentRow Is Nothing Then Exit Sub
        ' Highlights the whole row, so the visible selection matches the CurrentRow that
        ' cmdSave_Click reads.
        dgLagerortPlacement.CurrentRow.Selected = True
    End Sub
    Private Sub cmdAddLagerort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLagerort.Click
        FrmLagerOrt.ShowDialog()
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If dgLagerortPlacement.CurrentRow Is Nothing = True Then
            MsgBox("Bitte selektieren Sie den artikel")
        Else
            Dim EingangID As String = CStr(dgLagerortPlacement.CurrentRow.Cells("EingangID").Value.ToString)
            If cboLagerOrt.SelectedIndex = -1 Then
                MsgBox("Bitte selektieren Sie den ziellagerort")
                cboLagerOrt.Select()
            Else
                ' With "[5]  Lager A", Split gives "[5]" as element 0, and removing both brackets
                ' leaves "5". This relies on the ID itself containing no space.
                Dim lagerort() As String = Split(cboLagerOrt.Text, " ")
                Dim lagerortID As String = lagerort(0)
                lagerortID = Replace(lagerortID, "[", "")
                lagerortID = Replace(lagerortID, "]", "")
                If chkEingang.Checked = True Then
                    Dim Value1 As MsgBoxResult = MsgBox("Möchten Sie den Artikel : " & CStr(dgLagerortPlacement.CurrentRow.Cells("Artikelname").Value.ToString) & vbCrLf & "zu den selektiert lagerort übertragen.", MsgBoxStyle.YesNoCancel)
                    ' Both No and Cancel abort. When neither mode box is checked, no confirmation
                    ' is asked.
                    If Value1 <> vbYes Then
                        Exit Sub
                    End If
                ElseIf chkLagerort.Checked = True Then
                    Dim Value1 As MsgBoxResult = MsgBox("Möchten Sie den Artikel : " & CStr(dgLagerortPlacement.CurrentRow.Cells("Artikelname").Value.ToString) & vbCrLf & "zu den selektiert lagerort übertragen.", MsgBoxStyle.YesNoCancel)
                    If Value1 <> vbYes Then
                        Exit Sub
                    End If
                End If
                Dim lagerortNummer As Long
                Dim eingangNummer As Long
                ' Both IDs must parse as Long before they go into the SQL text. Non-numeric values
                ' stop here instead of reaching the database.
                If Not Long.TryParse(lagerortID, lagerortNummer) OrElse Not Long.TryParse(EingangID, eingangNummer) Then
                    MsgBox("Das übergang war nicht möglich wegen : " & ControlChars.CrLf & "ungültige ID")
                    Exit Sub
                End If
                sqlStr = "Update eingang set lagerortID = " & lagerortNummer.ToString() & " where eingangID = " & eingangNummer.ToString()
                ' globalCommand is shared, so the code attaches globalConnection only when no
                ' connection is set yet.
                If globalCommand.Connection Is Nothing = True Then
                    globalCommand.Connection = globalConnection
                End If
                globalCommand.CommandText = sqlStr
                Try
                    globalCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("Das übergang war nicht möglich wegen : " & ControlChars.CrLf & ex.Message)
                End Try
                ' The grid reloads whether or not the update succeeded.
                showData()
            End If
        End If
    End Sub
    Private Sub showData()
        ' chkEingang is tested first, so it takes precedence when both boxes are checked. With
        ' neither checked, the grid keeps its current source.
        If chkEingang.Checked = True Then
            PopulateEingangDescriptiveTable(" where LagerortID is NULL ", "TblEingangDescriptiveLagerOrtNull", False)
            dgLagerortPlacement.DataSource = globalDataset.Tables("TblEingangDescriptiveLagerOrtNull")
            ' These ID columns stay in the bound table for cmdSave_Click to read, but are hidden
            ' from the user.
            dgLagerortPlacement.Columns("ArtikelID").Visible = False
            dgLagerortPlacement.Columns("LagerOrtID").Visible = False
            dgLagerortPlacement.Columns("LieferantID").Visible = False
            dgLagerortPlacement.Columns("EingangID").Visible = False
        ElseIf chkLagerort.Checked = True Then
            ' The not-null rows go into a separately named table, so the two views do not share
            ' one DataTable.
            PopulateEingangDescriptiveTable(" where LagerOrtID is NOT NULL ", "TblEingangDescriptiveLagerOrtNotNull", False)
            dgLagerortPlacement.DataSource = globalDataset.Tables("TblEingangDescriptiveLagerOrtNotNull")
            dgLagerortPlacement.Columns("ArtikelID").Visible = False
            dgLagerortPlacement.Columns("LagerOrtID").Visible = False
            dgLagerortPlacement.Columns("LieferantID").Visible = False
            dgLagerortPlacement.Columns("EingangID").Visible = False
        End If
    End Sub
End Class
End Namespace
