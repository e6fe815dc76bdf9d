Namespace Warehouse
''' <summary>
''' Edit dialog for one supplier. FrmLieferant fills lieferantID and the text boxes from the
''' double-clicked grid row, sets calledFrom and opens it modally; Speichern writes the row back.
''' </summary>
Public Class FrmLieferantUpdate
    Public lieferantID As String
    Public LieferantNr As String
    Public LieferantName As String
    Public LieferantAddress As String
    Public LieferantBemerkung As String

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        LieferantNr = Trim(txtLieferantNr.Text)
        LieferantName = Trim(txtLieferantName.Text)
        LieferantAddress = Trim(txtLieferantAddress.Text)
        LieferantBemerkung = Trim(txtLieferantBemerkung.Text)

        ' lieferantID must be set before saving; an empty or non-numeric value throws here,
        ' before any update runs.
        Dim lieferantIdWert As Long = Long.Parse(Trim(lieferantID), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture)

        ' OleDb binds '?' placeholders by position: the values are added in the same order.
        sqlStr = "update Lieferant set LieferantNr = ? , LieferantName = ? , LieferantAddress = ? , LieferantBemerkung = ? where LieferantID = ?"

        '-- execute statement
        If globalCommand.Connection Is Nothing Then
            globalCommand.Connection = globalConnection
        End If

        globalCommand.CommandText = sqlStr
        globalCommand.Parameters.Clear()
        globalCommand.Parameters.AddWithValue("@LieferantNr", LieferantNr)
        globalCommand.Parameters.AddWithValue("@LieferantName", LieferantName)
        globalCommand.Parameters.AddWithValue("@LieferantAddress", LieferantAddress)
        globalCommand.Parameters.AddWithValue("@LieferantBemerkung", LieferantBemerkung)
        globalCommand.Parameters.AddWithValue("@LieferantID", lieferantIdWert)
        Try
            globalCommand.ExecuteNonQuery()
        Finally
            globalCommand.Parameters.Clear()
        End Try

        closeForm()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        closeForm()
    End Sub
    Sub closeForm()
        ' Only the supplier list gets refreshed; other callers just close.
        If calledFrom Is FrmLieferant Then
            FrmLieferant.cmdRefresh.PerformClick()
        End If
        Me.Close()
    End Sub

    Public calledFrom As Form
End Class
End Namespace
