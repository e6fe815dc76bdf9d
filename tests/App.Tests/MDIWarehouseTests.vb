Namespace Warehouse
Public Class MDIWarehouseTests

    ' V21: New Window opens numbered child windows in the frame; Exit closes the program's windows.
    <Fact>
    Public Sub NewWindowOpensNumberedChildrenAndExitClosesTheFrame()
        OpenTestDatabase()
        Dim frame As New MDIWarehouse
        ' Load's openConnection finds no database under the test host's StartupPath: its message is
        ' answered, and the test database stays open.
        Answering(DialogResult.OK, AddressOf frame.Show)
        frame.NewWindowToolStripMenuItem.PerformClick()
        frame.NewWindowToolStripMenuItem.PerformClick()
        Assert.Equal({"Window 1", "Window 2"}, frame.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t).ToArray())

        frame.ExitToolStripMenuItem.PerformClick()
        ' Exit posts a quit message as well; it is taken here so that it ends no later message loop.
        Application.DoEvents()
        Assert.True(frame.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of MDIWarehouse)())
    End Sub
End Class
End Namespace
