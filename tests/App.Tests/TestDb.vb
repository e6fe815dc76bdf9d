Namespace Warehouse
''' <summary>
''' What the tests share: the database as MDIWarehouse's Load opens it, and the user's part in the
''' program's forms (choosing, selecting, clicking and answering its message boxes).
''' </summary>
Friend Module TestDb

    ' db\Warehouse.mdb beside this assembly, made anew from the schema once a run. Under the test host
    ' openConnection's StartupPath is the test platform's folder, so its path cannot be used.
    Friend Sub OpenTestDatabase()
        If globalConnection.State = ConnectionState.Open Then Return
        Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(TestDb).Assembly.Location), "db", "Warehouse.mdb")
        IO.File.Delete(file)
        globalConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        globalConnection.Open()
        makeNewDataAdapter()
    End Sub

    ' An article, supplier, manufacturer, storage place and customer numbered nr, projects nr-P1 and nr-P2.
    Friend Sub MasterData(ByVal nr As String)
        OpenTestDatabase()
        Execute("Insert into Artikel(ArtikelNr, ArtikelName) values (?, 'Schraube')", nr)
        Execute("Insert into Lieferant(LieferantNr, LieferantName) values (?, 'Muster')", nr)
        Execute("Insert into Hersteller(HerstellerNummer, HerstellerName) values (?, 'Bosch')", nr)
        Execute("Insert into LagerOrt(LagerOrtName) values (?)", nr)
        Execute("Insert into Kunde(KundenNummer, KundenName) values (?, 'Meier')", nr)
        Execute("Insert into Projekt(ProjektName) values (?)", nr & "-P1")
        Execute("Insert into Projekt(ProjektName) values (?)", nr & "-P2")
    End Sub

    Friend Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        globalCommand.Connection = globalConnection
        globalCommand.CommandText = sql
        globalCommand.Parameters.Clear()
        For Each value As Object In values
            globalCommand.Parameters.AddWithValue("?", value)
        Next
        globalCommand.ExecuteNonQuery()
        globalCommand.Parameters.Clear()
    End Sub

    Friend Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As DataRowCollection
        If globalDataset.Tables.Contains("TestRows") Then globalDataset.Tables.Remove("TestRows")
        globalDataAdapter.SelectCommand.CommandText = sql
        For Each value As Object In values
            globalDataAdapter.SelectCommand.Parameters.AddWithValue("?", value)
        Next
        Try
            globalDataAdapter.Fill(globalDataset, "TestRows")
        Finally
            globalDataAdapter.SelectCommand.Parameters.Clear()
        End Try
        Return globalDataset.Tables("TestRows").Rows
    End Function

    Friend Function Value(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Return Rows(sql, values)(0)(0).ToString
    End Function

    ' Runs action and answers every message box the program shows meanwhile; gives their texts.
    ' Mono shows a MsgBox as a modal form, and this timer ticks in its message loop.
    Friend Function Answering(ByVal answer As DialogResult, ByVal action As Action) As String
        Dim texts As New List(Of String)
        Dim textField As FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using timer As New Timer With {.Interval = 20}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) textField.DeclaringType.IsInstanceOfType(f) AndAlso f.DialogResult = DialogResult.None).ToList()
                                           texts.Add(CStr(textField.GetValue(box)))
                                           box.DialogResult = answer
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return String.Join(vbLf, texts)
    End Function

    Friend Function Click(ByVal button As Button, Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Return Answering(answer, AddressOf button.PerformClick)
    End Function

    ' Picks the combo item "[ID]  ... token ..." as the user does.
    Friend Function Choose(ByVal combo As ComboBox, ByVal token As String) As String
        Dim index As Integer = combo.Items.Cast(Of Object)().ToList().FindIndex(Function(item) item.ToString().Split(" "c).Contains(token))
        Assert.True(index >= 0, token & " is not in " & combo.Name)
        Return Answering(DialogResult.OK, Sub() combo.SelectedIndex = index)
    End Function

    ' The row becomes current and selected, which the forms' Edit, Delete and basket buttons ask for.
    Friend Sub SelectRow(ByVal grid As DataGridView, ByVal column As String, ByVal value As String)
        Dim row As DataGridViewRow = GridRows(grid, column, value).First()
        grid.CurrentCell = row.Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
        row.Selected = True
    End Sub

    Friend Function GridRows(ByVal grid As DataGridView, ByVal column As String, ByVal value As String) As DataGridViewRow()
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Convert.ToString(r.Cells(column).Value) = value).ToArray()
    End Function

    ' The values the grid shows in one column.
    Friend Function Column(ByVal grid As DataGridView, ByVal name As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    ' A receipt booked in frmEingang; closing the form ends its session. Gives the EingangID.
    Friend Function Receive(ByVal nr As String, ByVal anzahl As String, ByVal preis As String, ByVal text As String, Optional ByVal inStorage As Boolean = False) As String
        Using form As New FrmEingang
            form.Show()
            Assert.Equal("", FillReceipt(form, nr, anzahl, preis, text, inStorage))
        End Using
        Return Value("select EingangID from Eingang where Beschreibung = ?", text)
    End Function

    Friend Function FillReceipt(ByVal form As FrmEingang, ByVal nr As String, ByVal anzahl As String, ByVal preis As String, ByVal text As String, ByVal inStorage As Boolean, Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Choose(form.cboArtikel, nr)
        Choose(form.cboLieferant, nr)
        Choose(form.cboHersteller, nr)
        form.chkLagerOrt.Checked = inStorage
        If inStorage Then Choose(form.cboLagerOrt, nr)
        form.txtAnzahl.Text = anzahl
        form.txtEinzelPreis.Text = preis
        form.txtBeschreibung.Text = text
        form.dtDatum.Value = New Date(2024, 3, 5)
        Return Click(form.cmdSave, answer)
    End Function

    ' Goods issue in FrmAusgang to customer nr: one basket row per {EingangID, Anzahl, Preis}.
    Friend Function Issue(ByVal nr As String, ByVal projekt As String, ByVal remark As String, ByVal ParamArray basket()() As String) As String
        Using form As New FrmAusgang
            form.Show()
            Choose(form.cboArtikel, nr)
            Choose(form.cboKunde, nr)
            Choose(form.cboProjekt, projekt)
            form.dtDatum.Value = New Date(2024, 4, 1)
            form.txtBemerkung.Text = remark
            Dim texts As String = ""
            For Each item As String() In basket
                SelectRow(form.dgAusgang, "EingangID", item(0))
                form.txtAnzahl.Text = item(1)
                form.txtEinzelPreis.Text = item(2)
                texts &= Click(form.cmdWarenkorb)
            Next
            Return texts & Click(form.cmdSave)
        End Using
    End Function

    Friend Function Compensate(ByVal nr As String, ByVal lot As String, ByVal anzahl As String, ByVal remark As String, Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Using form As New FrmEntschadung
            form.Show()
            Choose(form.cboArtikel, nr)
            SelectRow(form.dgArtikel, "EingangID", lot)
            form.txtAnzahl.Text = anzahl
            Dim texts As String = Click(form.cmdEintragen)
            form.txtBemerkung.Text = remark
            form.dtDatum.Value = New Date(2024, 4, 2)
            Return texts & Click(form.cmdSave, answer)
        End Using
    End Function

    ' Article nr received twice (10 at 2.5 in storage place nr, 5 at 3 without), 4 of the first
    ' sold at 5 in project nr-P1, 2 of the second at 6 in nr-P2, 1 of the first compensated.
    Friend Function Scenario(ByVal nr As String) As String()
        MasterData(nr)
        Dim lot1 As String = Receive(nr, "10", "2.5", nr & " L1", True)
        Dim lot2 As String = Receive(nr, "5", "3", nr & " L2")
        Issue(nr, nr & "-P1", "", {lot1, "4", "5"})
        Issue(nr, nr & "-P2", "", {lot2, "2", "6"})
        Compensate(nr, lot1, "1", "kaputt")
        Return {lot1, lot2}
    End Function

End Module
End Namespace
