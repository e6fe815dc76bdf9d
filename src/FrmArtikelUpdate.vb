' Saves edits to one article: the opener sets ArtikelID and calledFrom, saving writes the trimmed
' text boxes into the Artikel row through the shared command, and both buttons close through
' closeForm.
Namespace Warehouse
Public Class FrmArtikelUpdate
    Public ArtikelID As String
    Public ArtikelNr As String
    Public ArtikelName As String
    Public ArtikelBeschreibung As String
    Private Sub FrmArtikelUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ArtikelNr = Trim(txtArtikelNr.Text)
        ArtikelName = Trim(txtArtikelName.Text)
        ArtikelBeschreibung = Trim(txtArtikelBeschreibung.Text)

        ' Throws on a blank or non-integer ID before any SQL runs; " 42 " becomes 42.
        Dim artikelIdWert As Long = Long.Parse(Trim(ArtikelID), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture)

        ' Single quotes are doubled, so O'Brien is written as O''Brien inside its literal.
        sqlStr = "update Artikel set ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "' , ArtikelName = '" & Replace(ArtikelName, "'", "''") & "' , ArtikelBeschreibung = '" & Replace(ArtikelBeschreibung, "'", "''") & "' where ArtikelID = " & artikelIdWert.ToString(System.Globalization.CultureInfo.InvariantCulture)

        '-- execute statement
        If globalCommand.Connection Is Nothing Then
            ' Only set on first use; later saves keep whatever connection the shared command
            ' already holds.
            globalCommand.Connection = globalConnection
        End If

        globalCommand.CommandText = sqlStr
        globalCommand.ExecuteNonQuery()

        closeForm()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        closeForm()
    End Sub
    Sub closeForm()
        ' Reference comparison: the list refreshes only when that exact form opened this one.
        If calledFrom Is frmArtikel Then
            frmArtikel.cmdRefresh.PerformClick()
        End If
        Me.Close()
    End Sub

    Private Sub FrmArtikelUpdate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Public calledFrom As Form
End Class
End Namespace
