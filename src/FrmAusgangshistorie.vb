' Lets the user browse outgoing-stock records in a grid, filtered by article, customer and
' project. On load, each of the three combo boxes gets a "Keine" entry followed by one entry per
' row of its global table. Any selection change calls showData, which builds a where clause from
' the selections, refills TblAusgangDescriptive and rebinds the grid. The combo text format and
' the parsing in showData must stay in step, because each ID is recovered from its entry's text.
Namespace Warehouse
Public Class FrmAusgangshistorie
    ''' <summary>
    ''' Shared loop counter for all three fill loops in the Load handler.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' These hold the ID last parsed from each combo; they keep that value when the combo goes back
    ''' to "Keine".
    ''' </summary>
    Dim ArtikelID As String
    Dim kundenID As String
    Dim projektID As String

    Private Sub FrmAusgangshistorie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'stuff for making layout nicer
        makeFormFullSize()
        setFormFonts(Me)


        'get list of artikels for combobox
        Dim numArtikel As Integer
        Dim myStringArtikel As String
        PopulateArtikelTable()
        ' Each entry has the form "[ID]  Nr Name", with two spaces after the bracket; showData
        ' relies on "[ID]" coming first.
        numArtikel = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        cboArtikel.Items.Add("Keine")
        For i = 0 To (numArtikel - 1)

            myStringArtikel = ""
            myStringArtikel = myStringArtikel & "[" & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelID").ToString & "]" & " "
            myStringArtikel = myStringArtikel & " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelNr").ToString
            myStringArtikel = myStringArtikel & " " & globalDataset.Tables("TblArtikel").Rows(i).Item("ArtikelName").ToString
            cboArtikel.Items.Add(myStringArtikel)

        Next

        'get list of customers for combobox
        Dim numKunde As Integer
        Dim myStringKunde As String
        PopulateKundeTable()
        numKunde = globalDataset.Tables("TblKunde").Rows.Count
        cboKunde.Items.Clear()
        cboKunde.Items.Add("Keine")
        ' Same fill pattern as the article list, using customer number and name.
        For i = 0 To (numKunde - 1)

            myStringKunde = ""
            myStringKunde = myStringKunde & "[" & globalDataset.Tables("TblKunde").Rows(i).Item("KundenID").ToString & "]" & " "
            myStringKunde = myStringKunde & " " & globalDataset.Tables("TblKunde").Rows(i).Item("Kundennummer").ToString
            myStringKunde = myStringKunde & " " & globalDataset.Tables("TblKunde").Rows(i).Item("Kundenname").ToString
            cboKunde.Items.Add(myStringKunde)

        Next

        'get list of projekt for combobox
        Dim numProjekt As Integer
        Dim myStringProjekt As String
        PopulateProjektTable()
        numProjekt = globalDataset.Tables("TblProjekt").Rows.Count
        cboProjekt.Items.Clear()
        cboProjekt.Items.Add("Keine")
        ' Project entries carry only ID and name.
        For i = 0 To (numProjekt - 1)

            myStringProjekt = ""
            myStringProjekt = myStringProjekt & "[" & globalDataset.Tables("TblProjekt").Rows(i).Item("ProjektID").ToString & "]" & " "
            myStringProjekt = myStringProjekt & " " & globalDataset.Tables("TblProjekt").Rows(i).Item("ProjektName").ToString
            cboProjekt.Items.Add(myStringProjekt)

        Next

        'set stuff up okay
        showData()


    End Sub
    ''' <summary>
    ''' A SelectedIndex of 0 ("Keine") or -1 adds no condition. Splitting on spaces puts "[ID]"
    ''' first: "[7]  A1 Schraube" gives "[7]", "", "A1", "Schraube", and stripping the brackets
    ''' leaves "7".
    ''' </summary>
    Private Sub showData()
        Dim myString As String = ""
        Dim myArray() As String

        'check artikel
        If (cboArtikel.SelectedIndex = -1) Or (cboArtikel.SelectedIndex = 0) Then
            myString = myString & ""
        Else
            myArray = Split(cboArtikel.Text, " ")
            ArtikelID = myArray(0)
            ArtikelID = Replace(ArtikelID, "[", "")
            ArtikelID = Replace(ArtikelID, "]", "")
            myString = myString & " artikelID = " & ArtikelID
        End If

        'to get Customer ID out
        If (cboKunde.SelectedIndex = -1) Or (cboKunde.SelectedIndex = 0) Then
            myString = myString & ""
        Else
            myArray = Split(cboKunde.SelectedItem.ToString, " ")
            kundenID = myArray(0)
            kundenID = Replace(kundenID, "[", "")
            kundenID = Replace(kundenID, "]", "")
            ' "and" is added only when an earlier condition exists. With only Kunde 3 and Projekt
            ' 5 selected, the result is " where  kunde.kundenID = 3 and projekt.projektID = 5".
            If Len(Trim(myString)) > 0 Then
                myString = myString & " and kunde.kundenID = " & kundenID
            Else
                myString = myString & " kunde.kundenID = " & kundenID
            End If

        End If

        'to get projekt ID out
        If (cboProjekt.SelectedIndex = -1) Or (cboProjekt.SelectedIndex = 0) Then
            myString = myString & ""
        Else
            myArray = Split(cboProjekt.SelectedItem.ToString, " ")
            projektID = myArray(0)
            projektID = Replace(projektID, "[", "")
            projektID = Replace(projektID, "]", "")
            If Len(Trim(myString)) > 0 Then
                myString = myString & " and projekt.projektID = " & projektID
            Else
                myString = myString & " projekt.projektID = " & projektID
            End If

        End If

        ' With no selections, an empty string is passed and no where is added.
        If Len(Trim(myString)) > 0 Then
            myString = " where " & myString
        Else
        End If

        PopulateAusgangDescriptiveTable(myString)
        dgAusgang.DataSource = globalDataset.Tables("TblAusgangDescriptive")
        ' These column names must exist in the refilled table, or the lookups fail.
        dgAusgang.Columns("AusgangID").Visible = False
        dgAusgang.Columns("ArtikelID").Visible = False
        dgAusgang.Columns("KundenID").Visible = False

    End Sub
    Private Sub makeFormFullSize()
        ' making the form full size 
        Me.Height = myToolbarHeight + dgAusgang.Bottom + 20
        cmdRefresh.Visible = True
        cmdZurück.Visible = False

    End Sub
    Private Sub makeFormCompact()
        ' making the form smaller 
        Me.Height = myToolbarHeight + dgAusgang.Top - 10
        cmdZurück.Visible = True
        cmdRefresh.Visible = False

    End Sub

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        showData()
    End Sub
    Private Sub cboKunde_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKunde.SelectedIndexChanged
        showData()
    End Sub

    Private Sub cboProjekt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjekt.SelectedIndexChanged
        showData()
    End Sub

End Class
End Namespace
