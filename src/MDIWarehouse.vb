' Provides the main MDI parent window of the warehouse application. On load it maximizes itself,
' calls openConnection and then CreateSystemDSN, and paints its MDI client area white. Most menu
' handlers attach one of the project's default form instances to this window as an MDI child and
' show it; FrmTesting is the exception and opens as a top-level window. The remaining handlers
' open numbered blank windows, show file dialogs, arrange or close the child windows, toggle the
' toolbar and status bar, and swap a background image as the window gains or loses focus.
Namespace Warehouse
Public Class MDIWarehouse

    ''' <summary>
    ''' Counts the generic windows opened by ShowNewForm. It is never decremented when a window
    ''' closes, so the numbers in window captions are not reused.
    ''' </summary>
    Private m_ChildFormNumber As Integer = 0

    ''' <summary>
    ''' Runs for three triggers: the two New menu items and the New toolbar button.
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripMenuItem.Click, NewWindowToolStripMenuItem.Click, NewToolStripButton.Click
        'Create and configure the new window
        Dim formObj As New Form
        ' MdiParent is set before Show so the form opens inside this window's client area instead
        ' of as a separate top-level window.
        formObj.MdiParent = Me

        ' The counter is incremented before the caption is built, so the first window is "Window
        ' 1", the second "Window 2", and so on.
        m_ChildFormNumber += 1

        ' Set the window caption using the child form counter

        formObj.Text = "Window " & m_ChildFormNumber
        formObj.Show()

    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        Dim OpenFileDialog As New OpenFileDialog
        ' The dialog starts in the user's Documents folder. Text files are listed first in the
        ' filter, so the dialog offers *.txt by default.
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        ' ShowDialog(Me) makes the dialog modal to this window. Only an OK result reaches the
        ' branch, so Cancel does nothing.
        If (OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog As New SaveFileDialog
        SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        ' The dialog is modal to this window, and only OK reads the chosen file name.
        If (SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = SaveFileDialog.FileName
        End If
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Application.Exit closes every open form, including all MDI children, and ends the
        ' message loop.
        Application.Exit()
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripMenuItem.Click
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Visibility follows the item's Checked state instead of being flipped, so the strip and
        ' the check mark stay in step.
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CascadeToolStripMenuItem.Click
        ' LayoutMdi rearranges only the child windows that are currently open.
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        ' ArrangeIcons repositions only minimized child windows.
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub


    Private Sub MDIWarehouse_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' This works together with the LostFocus handler: the resource image is shown while the
        ' parent has focus and cleared when it loses focus.
        Me.BackgroundImage = My.Resources.ralrarex_lager_logo_background
    End Sub

    Private Sub MDIWarehouse_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The steps run in this order on every load. If openConnection or CreateSystemDSN throws,
        ' setBackground is not reached.
        Me.WindowState = Windows.Forms.FormWindowState.Maximized
        openConnection()
        CreateSystemDSN()
        setBackground()
    End Sub

    'set the background of the mdi area to white
    Private Sub setBackground()
        ' An MDI parent holds its child area as an MdiClient control among its Controls. Each
        ' control is cast in turn, and any control that is not an MdiClient raises
        ' InvalidCastException, which is swallowed.
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            Dim mdi As MdiClient
            Try
                mdi = DirectCast(ctrl, MdiClient)
                ' The form's own BackColor is set to white only once an MdiClient is found, and
                ' the client then copies that color.
                BackColor = Color.White
                mdi.BackColor = BackColor
            Catch ex As InvalidCastException
                ' Control is not an MdiClient
            End Try
        Next
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' frmArtikel is used as a VB default form instance. Repeated clicks reuse the same
        ' instance, so Show brings that window back instead of creating a second one.
        frmArtikel.MdiParent = Me
        frmArtikel.Show()
        
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Follows the same default-instance pattern: the form is attached as a child and then
        ' shown.
        FrmLieferant.MdiParent = Me
        FrmLieferant.Show()


    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        FrmEingang.MdiParent = Me
        FrmEingang.Show()

    End Sub


    Private Sub MenuLagerOrt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLagerOrt.Click
        FrmLagerOrt.MdiParent = Me
        FrmLagerOrt.Show()
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        FrmKunde.MdiParent = Me
        FrmKunde.Show()
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        FrmAusgang.MdiParent = Me
        FrmAusgang.Show()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        ' Like the other menu handlers, the parent is set on every click, which is harmless when
        ' the instance is already attached.
        FrmProject.MdiParent = Me
        FrmProject.Show()

    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        FrmLagerOrtPlacement.MdiParent = Me
        FrmLagerOrtPlacement.Show()
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        FrmBestand.MdiParent = Me
        FrmBestand.Show()
    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        ' No MdiParent is set here, so FrmTesting opens as an independent top-level window outside
        ' the MDI client area.
        FrmTesting.Show()

    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        FrmFIFOLIFO.MdiParent = Me
        FrmFIFOLIFO.Show()
    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        FrmAusgangshistorie.MdiParent = Me
        FrmAusgangshistorie.Show()
    End Sub

    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
        FrmHersteller.MdiParent = Me
        FrmHersteller.Show()
    End Sub

    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        FrmLagerOrtStand.MdiParent = Me
        FrmLagerOrtStand.Show()
    End Sub

    Private Sub ToolStripMenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        FrmEntschadung.MdiParent = Me
        FrmEntschadung.Show()
    End Sub

    Private Sub ToolStripMenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        FrmAuswertungArtikel.MdiParent = Me
        FrmAuswertungArtikel.Show()
    End Sub

    Private Sub ToolStripMenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        FrmAuswertungKunde.MdiParent = Me
        FrmAuswertungKunde.Show()
    End Sub

    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        ' FrmDSNCreation opens as a child window, separate from the CreateSystemDSN call that runs
        ' during load.
        FrmDSNCreation.MdiParent = Me
        FrmDSNCreation.Show()

    End Sub

    Private Sub MDIWarehouse_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Clearing the image when focus leaves undoes the GotFocus handler, so the image shows
        ' only while this window has focus.
        Me.BackgroundImage = Nothing
    End Sub

    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        FrmEingangsHistorie.MdiParent = Me
        FrmEingangsHistorie.Show()
    End Sub

    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        ' This is the last child-window handler and follows the same attach-then-show pattern as
        ' the others.
        FrmEntschadungshistorie.MdiParent = Me
        FrmEntschadungshistorie.Show()
    End Sub
End Class
End Namespace
