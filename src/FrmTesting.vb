' A single button runs a fixed CREATE USER statement on the shared connection and reports success,
' or the full exception text, in a message box.
Namespace Warehouse
Public Class FrmTesting

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim actionStr As String = "CREATE USER TestUser WITHOUT LOGIN"

        Try
            globalCommand.Connection = globalConnection
            globalCommand.CommandText = actionStr
            globalCommand.ExecuteNonQuery()
            MsgBox("user created")
        Catch ex As Exception
            MsgBox("error ... " & ex.ToString)
        End Try
    End Sub
End Class
End Namespace
