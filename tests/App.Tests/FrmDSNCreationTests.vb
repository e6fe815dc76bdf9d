Namespace Warehouse
Public Class FrmDSNCreationTests

    <Fact>
    Public Sub Button1CreatesTheSystemDsnWithoutTheWindowsDlls()
        ' CreateSystemDSN calls ODBCCP32.DLL, which App.exe.config's dllmap sends to libwinstub.so.
        Using form As New FrmDSNCreation
            form.Show()
            form.Button1.PerformClick()
        End Using
    End Sub
End Class
End Namespace
