Namespace Warehouse
Public Class FrmDSNCreationTests

    ' Button2 (MakeDSN for DSNTest1): the DSN has no registry entry, so it checks the database file at
    ' its fixed Windows path, which is not there, and refuses. Button1 (CreateSystemDSN) drops the
    ' ODBC installer's answer and shows nothing.
    <Fact>
    Public Sub Button2RefusesADatabaseFileThatIsNotThereAndButton1ShowsNothing()
        Using form As New FrmDSNCreation
            form.Show()
            Assert.Equal("Database file doesn't exist!", Click(form.Button2))
            Assert.Equal("", Click(form.Button1))
        End Using
    End Sub
End Class
End Namespace
