Namespace Warehouse
Public Class FrmDSNCreationTests

    <Fact>
    Public Sub TheButtonsRunTheDsnRoutinesWithoutTheWindowsDlls()
        ' CreateSystemDSN and MakeDSN call ODBCCP32.DLL and advapi32, which App.exe.config's dllmap
        ' sends to libwinstub.so; MakeDSN then finds no database at its fixed Windows path.
        Using form As New FrmDSNCreation
            form.Show()
            Assert.Equal("", Click(form.Button1))
            Assert.Equal("Database file doesn't exist!", Click(form.Button2))
            Assert.Equal("", Click(form.Button3))
        End Using
    End Sub
End Class
End Namespace
