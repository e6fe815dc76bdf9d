Namespace Warehouse
Public Class FrmLagerOrtStand

    Private Sub FrmLagerOrtStand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'populate the Lagerort drop down
        PopulateLagerOrtTable()
        Dim n, cbocounter As Integer
        n = globalDataset.Tables("TblLagerOrt").Rows.Count
        cboLagerOrt.Items.Clear()
        ' Index 0 "Alle" means no filter; showdata relies on it being first.
        cboLagerOrt.Items.Add("Alle")
        For cbocounter = 0 To n - 1
            Dim cboactitem As String = ""
            ' Item text is "[ID]  Name", e.g. "[7]  Halle A"; showdata parses the ID back from the
            ' first space-separated token, so this format must stay in step with it.
            cboactitem = cboactitem & "[" & globalDataset.Tables("TblLagerOrt").Rows(cbocounter)("LagerOrtID").ToString & "] "
            cboactitem = cboactitem & " " & globalDataset.Tables("TblLagerOrt").Rows(cbocounter)("LagerOrtName").ToString
            cboLagerOrt.Items.Add(cboactitem)
        Next
        'populate the Artikel drop down
        PopulateArtikelTable()
        n = globalDataset.Tables("TblArtikel").Rows.Count
        cboArtikel.Items.Clear()
        cboArtikel.Items.Add("Alle")
        For cbocounter = 0 To n - 1
            Dim cboactitem As String = ""
            cboactitem = cboactitem & "[" & globalDataset.Tables("TblArtikel").Rows(cbocounter)("ArtikelID").ToString & "] "
            cboactitem = cboactitem & " " & globalDataset.Tables("TblArtikel").Rows(cbocounter)("ArtikelNr").ToString
            cboactitem = cboactitem & " " & globalDataset.Tables("TblArtikel").Rows(cbocounter)("ArtikelName").ToString
            cboArtikel.Items.Add(cboactitem)
        Next
        ' Setting SelectedIndex from -1 to 0 raises SelectedIndexChanged, so showdata already runs
        ' here and again on the next line, before the explicit call below.
        cboLagerOrt.SelectedIndex() = 0
        cboArtikel.SelectedIndex() = 0
        'set all fonts for this form according to accessibility config
        setFormFonts(Me)
        'automatically show all data
        showdata()
    End Sub

    Private Sub cboLagerOrt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLagerOrt.SelectedIndexChanged
        showdata()
    End Sub

    Private Sub cboArtikel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArtikel.SelectedIndexChanged
        showdata()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from both combo selections; index -1 or 0 in either combo adds no
    ''' condition for it.
    ''' </summary>
    Private Sub showdata()
        Dim ArtikelFilter As String = ""
        Dim ArtikelIDFromCombo As String


        If cboArtikel.SelectedIndex() = -1 Or cboArtikel.SelectedIndex() = 0 Then
            'nothing has been chosen from the ComboBox, so don't add any filter for the SQL code
            ArtikelFilter += ""
        Else
            'something selected, so we need to write the ArtikelID between "[" and "]" from the Drop-down menü to the variable "ArtikelIDFromCombo"
            'first we need to seperate the string
            Dim words() As String = Split(cboArtikel.Text, " ")
            'now we have an array words, containing all the parts seperated by spaces. the first one ist automatically at array position 0
            ArtikelIDFromCombo = words(0)
            'Artikel ID Now:   "[x]" while X is the number. we need to get rid of the brackets.....
            ArtikelIDFromCombo = Replace(ArtikelIDFromCombo, "[", "")
            ' "[12]" becomes "12", which goes into the filter unquoted.
            ArtikelIDFromCombo = Replace(ArtikelIDFromCombo, "]", "")
            'Artikel ID now holds the number between [ and ]
            ArtikelFilter = " artikelID = " & ArtikelIDFromCombo
        End If


        Dim LokalName As String


        If cboLagerOrt.SelectedIndex() = -1 Or cboLagerOrt.SelectedIndex() = 0 Then
            'nothing has been chosen from the ComboBox, so don't add any filter for the SQL code
            ArtikelFilter += ""
        Else
            'something selected, so we need to write the LagerortID between "[" and "]" from the Drop-down menü to the variable "LokalName"
            'first we need to seperate the string
            Dim words() As String = Split(cboLagerOrt.Text, " ")
            'now we have an array words, containing all the parts seperated by spaces. the first one ist automatically at array position 0
            LokalName = words(0)
            'Lagerort ID Now:   "[x]" while X is the number. we need to get rid of the brackets.....
            LokalName = Replace(LokalName, "[", "")
            LokalName = Replace(LokalName, "]", "")
            'Lagerort ID now holds the number between [ and ]
            If Len(Trim(ArtikelFilter)) > 0 Then
                ' Both chosen gives " artikelID = 3 and LagerortID = 7".
                ArtikelFilter += " and LagerortID = " & LokalName
            Else
                ArtikelFilter += " LagerortID = " & LokalName
            End If

        End If

        'for the SQL Statement, we need only add the word and if there is anything to filter
        If Len(Trim(ArtikelFilter)) > 0 Then
            ' The leading "and" joins onto the fixed "lagerortID is NOT NULL" condition below.
            ArtikelFilter = " and " & ArtikelFilter
        End If

        ' Refills the named table that the grid is bound to right after.
        Call PopulateEingangDescriptiveForLagerOrtStand(" where lagerortID is NOT NULL  " & ArtikelFilter & " order by LagerOrtName, ArtikelNr ", "TblEingangDescriptiveForLagerOrtStand")


        '*** datagrid 1 *******
        dgLagerort.DataSource = globalDataset.Tables("TblEingangDescriptiveForLagerOrtStand")


        'make all the id-values invisible.
        dgLagerort.Columns("ArtikelID").Visible = False
        ' Each hidden column must exist in the result table; an unknown name makes Columns(...)
        ' return Nothing and this line throws.
        dgLagerort.Columns("LagerOrtID").Visible = False
        dgLagerort.Columns("LieferantID").Visible = False
        dgLagerort.Columns("EingangID").Visible = False
        dgLagerort.Columns("Anzahl").Visible = False
    End Sub
End Class
End Namespace
