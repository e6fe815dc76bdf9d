' Holds the FIFOLIFO form class and its save button click handler.
Namespace Warehouse
Public Class FrmFIFOLIFO

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

    End Sub
End Class
End Namespace
