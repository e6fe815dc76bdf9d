Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.Odbc

Namespace Warehouse
Module ModulePopulateTables

    'Execute a supplied print query and assign it the given table name
    '(Example - ExecuteSelectQuery("SELECT * FROM employee", "EmpTable"))
    Sub ExecuteSelectQuery(ByVal sqlStr As String, ByVal tableName As String)

        'If the table we're creating already esists, clear it out first (this prevents duplicate select statements)
        If globalDataset.Tables(tableName) IsNot Nothing Then
            globalDataset.Tables(tableName).Clear()
        End If

        'Assign the given select command, then use the dataadapter to execute and return the query in the given table
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataSet, tableName)

    End Sub

    'Populate the article table within the database 
    '(NOTE that we must populate the dataGrid with a descriptive field, i.e. name, otherwise keep to a number, id,etc.
    Sub PopulateArtikelTable()

        'Specify the select query
        sqlStr$ = "select ArtikelID, ArtikelNr as ArtikelNr, ArtikelName as ArtikelName, ArtikelBeschreibung as ArtikelBeschreibung from Artikel"

        'If the table we're creating already exists, clear it out first
        If globalDataset.Tables("TblArtikel") IsNot Nothing Then
            globalDataset.Tables("TblArtikel").Clear()
        End If

        'Assign the given select command, the use the dataadapter to execute and 
        'place the results within the above sqlStr within a table in the dataset
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblArtikel")

    End Sub

    'Populate the verfugbar descriptive table, that is used to populate the lager,LagerOrt, Price and Artikel combination
    Sub PopulateVerfugbarDescriptiveTable(ByVal artikelID As String)

        sqlStr = "select Artikel.ArtikelID, ArtikelNr, ArtikelName, ArtikelBeschreibung, LieferantID, EingangID, " & _
        "LieferantNr, LieferantName, EinzelPreis, Verfügbar " & _
        "from VerfugbarDescriptive where Verfügbar > 0 and artikel.artikelID = ?"

        'Clear out the table, then execute the query
        If globalDataset.Tables("TblArtikelUnsold") IsNot Nothing Then
            globalDataset.Tables("TblArtikelUnsold").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        Dim artikelParam As IDbDataParameter = globalDataAdapter.SelectCommand.CreateParameter()
        artikelParam.ParameterName = "@artikelID"
        artikelParam.Value = artikelID
        globalDataAdapter.SelectCommand.Parameters.Add(artikelParam)
        Try
            globalDataAdapter.Fill(globalDataset, "TblArtikelUnsold")
        Finally
            globalDataAdapter.SelectCommand.Parameters.Remove(artikelParam)
        End Try

    End Sub


    'Populate the Lieferant World table
    Sub PopulateLieferantTable()

        sqlStr = "select * from Lieferant"

        'Clear out the table
        If globalDataset.Tables("TblLieferant") IsNot Nothing Then
            globalDataset.Tables("TblLieferant").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblLieferant")

    End Sub

    'Populate the Eingang World table
    Sub PopulateEingangTable()

        sqlStr = "select * from Eingang"

        'Clear out the table
        If globalDataset.Tables("TblEingang") IsNot Nothing Then
            globalDataset.Tables("TblEingang").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblEingang")

    End Sub

    'Populate the Eingang Descriptive Table
    Sub PopulateEingangDescriptiveTable(Optional ByVal condition As String = "", Optional ByVal tableName As String = "TblEingangDescriptive", Optional ByVal History0Current1 As Boolean = False)

        Dim SC As String
        'Determine whether we want to include only the history Artikeln für das Lager, or include only the current Artikel
        If History0Current1 Then
            SC = condition & IIf(Len(Trim(condition)) = 0, " where Currentsession = True ", " and currentsession = true ")
        Else
            SC = condition & IIf(Len(Trim(condition)) = 0, " where Currentsession = false ", " and currentsession = false ")
        End If

        sqlStr = "select EingangID, ArtikelID, ArtikelNr, ArtikelName, HerstellerID, HerstellerNummer, HerstellerName, " & _
        "LieferantID, LieferantNr, LieferantName, LieferungDatum, " & _
        "LagerOrtID, LagerOrtName, Anzahl, EinzelPreis, Restliche, Beschreibung from EingangDescriptive" & SC
        'Clear out the table if it already exists, and then go and fill it
        If globalDataset.Tables(tableName) IsNot Nothing Then
            globalDataset.Tables(tableName).Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, tableName)


    End Sub

    'Populate the happy datatable, with the information necessary for the lagerortstand function
    Sub PopulateEingangDescriptiveForLagerOrtStand(Optional ByVal condition As String = "", Optional ByVal tableName As String = "TblEingangDescriptiveForLagerOrtStand")

        sqlStr = "select  LagerOrtID, LagerOrtName, EingangID, ArtikelID, ArtikelNr, ArtikelName, LieferantID, LieferantNr, LieferantName, LieferungDatum, " & _
        "Anzahl, EinzelPreis, Restliche as Verfügbar from EingangDescriptive " & condition

        'Clear out the table and fill it
        If globalDataset.Tables(tableName) IsNot Nothing Then
            globalDataset.Tables(tableName).Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, tableName)


    End Sub

    'Populate the LagerOrt table
    Sub PopulateLagerOrtTable()

        sqlStr = "select LagerOrtID, LagerortName, LagerOrtBemerkung from LagerOrt"

        'Clear out the table and fill it
        If globalDataset.Tables("TblLagerOrt") IsNot Nothing Then
            globalDataset.Tables("TblLagerOrt").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblLagerOrt")

    End Sub

    'Populate the Projekt table
    Sub PopulateProjektTable()

        sqlStr = "select projektID, projektName, projektBemerkung from Projekt"

        'Clear out the table and fill it
        If globalDataset.Tables("Tblprojekt") IsNot Nothing Then
            globalDataset.Tables("Tblprojekt").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "Tblprojekt")

    End Sub

    'Populate the Kunde table
    Sub PopulateKundeTable()

        sqlStr = "select KundenID, KundenNummer, KundenName, KundenBeschreibung from Kunde"

        'Clear out the table and fill it
        If globalDataset.Tables("TblKunde") IsNot Nothing Then
            globalDataset.Tables("TblKunde").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblKunde")

    End Sub

    'Populate the Ausgang descriptive Table
    Sub PopulateAusgangDescriptiveTable(Optional ByVal condition As String = "")

        sqlStr = "select AusgangID, Artikel.ArtikelID, Artikel.ArtikelNr, Artikel.ArtikelName, Kunde.KundenID, Kunde.KundenNummer, Kunde.KundenName, " & _
        "AusgangDatum, Ausgang.Anzahl, Ausgang.EinzelverkaufPreis, Ausgang.AusgangBemerkung  from AusgangDescriptive" & condition

        'Clear out the table and fill it
        If globalDataset.Tables("TblAusgangDescriptive") IsNot Nothing Then
            globalDataset.Tables("TblAusgangDescriptive").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblAusgangDescriptive")

    End Sub

    'Populate the Bestand Descriptive Table
    Sub PopulateBestandDescriptiveTable()

        sqlStr = "select ArtikelID, ArtikelNr, ArtikelName, ArtikelBeschreibung, Bestand from BestandDescriptive"

        'Clear out the table and fill it
        If globalDataset.Tables("TblBestandDescriptive") IsNot Nothing Then
            globalDataset.Tables("TblBestandDescriptive").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblBestandDescriptive")


    End Sub

    'Populate the Hersteller World table
    Sub PopulateHerstellerTable()

        sqlStr = "select HerstellerID, HerstellerNummer, HerstellerName, HerstellerBeschreibung from Hersteller"

        'Clear out the table
        If globalDataset.Tables("TblHersteller") IsNot Nothing Then
            globalDataset.Tables("TblHersteller").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblHersteller")

    End Sub

    'Populate the Entschadung Descriptive Table
    Sub PopulateEntschadungshistorieDescriptive(Optional ByVal condition As String = "")

        sqlStr = "select  entschadungID, ArtikelID, ArtikelNr, ArtikelName, eingangID, Anzahl, Entschadungdatum, " & _
        "einzelpreis as Einzelkaufpreis, entschadungBemerkung as Bemerkung from entschadungDescriptive " & condition

        'Clear out the table and fill it
        If globalDataset.Tables("TblEntschadungshistorieDescriptive") IsNot Nothing Then
            globalDataset.Tables("TblEntschadungshistorieDescriptive").Clear()
        End If
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "TblEntschadungshistorieDescriptive")


    End Sub

End Module
End Namespace
