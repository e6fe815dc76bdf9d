Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEingangsHistorie
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboHersteller = New System.Windows.Forms.ComboBox
        Me.lblEingangshistorie = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdLager = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgEingang = New System.Windows.Forms.DataGridView
        Me.cboLieferant = New System.Windows.Forms.ComboBox
        Me.cboArtikel = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkLagerOrt = New System.Windows.Forms.CheckBox
        Me.cboLagerOrt = New System.Windows.Forms.ComboBox
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.StatusStrip1.SuspendLayout()
        CType(Me.dgEingang, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 746)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1210, 22)
        Me.StatusStrip1.TabIndex = 81
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel.Text = "                                             "
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.mitalinbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(0, 1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1149, 72)
        Me.lblTitle.TabIndex = 79
        Me.lblTitle.Text = "Eingangshistorie"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "Herrsteller"
        '
        'cboHersteller
        '
        Me.cboHersteller.FormattingEnabled = True
        Me.cboHersteller.Location = New System.Drawing.Point(131, 48)
        Me.cboHersteller.Name = "cboHersteller"
        Me.cboHersteller.Size = New System.Drawing.Size(253, 21)
        Me.cboHersteller.TabIndex = 71
        '
        'lblEingangshistorie
        '
        Me.lblEingangshistorie.AutoSize = True
        Me.lblEingangshistorie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEingangshistorie.Location = New System.Drawing.Point(39, 207)
        Me.lblEingangshistorie.Name = "lblEingangshistorie"
        Me.lblEingangshistorie.Size = New System.Drawing.Size(143, 20)
        Me.lblEingangshistorie.TabIndex = 70
        Me.lblEingangshistorie.Tag = "Title"
        Me.lblEingangshistorie.Text = "Eingangshistorie"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(1122, 285)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 67
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdLager
        '
        Me.cmdLager.Location = New System.Drawing.Point(1123, 358)
        Me.cmdLager.Name = "cmdLager"
        Me.cmdLager.Size = New System.Drawing.Size(53, 93)
        Me.cmdLager.TabIndex = 66
        Me.cmdLager.Text = "Lager info eintragen"
        Me.cmdLager.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(1121, 230)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 63
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Lieferant"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Artikel"
        '
        'dgEingang
        '
        Me.dgEingang.AllowUserToAddRows = False
        Me.dgEingang.AllowUserToDeleteRows = False
        Me.dgEingang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEingang.Location = New System.Drawing.Point(44, 230)
        Me.dgEingang.Name = "dgEingang"
        Me.dgEingang.Size = New System.Drawing.Size(1071, 476)
        Me.dgEingang.TabIndex = 56
        '
        'cboLieferant
        '
        Me.cboLieferant.FormattingEnabled = True
        Me.cboLieferant.Location = New System.Drawing.Point(131, 73)
        Me.cboLieferant.Name = "cboLieferant"
        Me.cboLieferant.Size = New System.Drawing.Size(253, 21)
        Me.cboLieferant.TabIndex = 52
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(131, 23)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(254, 21)
        Me.cboArtikel.TabIndex = 51
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkLagerOrt)
        Me.GroupBox1.Controls.Add(Me.cboLagerOrt)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboHersteller)
        Me.GroupBox1.Controls.Add(Me.cmdRefresh)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtDatum)
        Me.GroupBox1.Controls.Add(Me.cboLieferant)
        Me.GroupBox1.Controls.Add(Me.cboArtikel)
        Me.GroupBox1.Location = New System.Drawing.Point(121, 86)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(902, 105)
        Me.GroupBox1.TabIndex = 82
        Me.GroupBox1.TabStop = False
        '
        'chkLagerOrt
        '
        Me.chkLagerOrt.AutoSize = True
        Me.chkLagerOrt.Location = New System.Drawing.Point(470, 48)
        Me.chkLagerOrt.Name = "chkLagerOrt"
        Me.chkLagerOrt.Size = New System.Drawing.Size(84, 17)
        Me.chkLagerOrt.TabIndex = 76
        Me.chkLagerOrt.Text = "Zur Lagerort"
        Me.chkLagerOrt.UseVisualStyleBackColor = True
        Me.chkLagerOrt.Visible = False
        '
        'cboLagerOrt
        '
        Me.cboLagerOrt.FormattingEnabled = True
        Me.cboLagerOrt.Location = New System.Drawing.Point(566, 46)
        Me.cboLagerOrt.Name = "cboLagerOrt"
        Me.cboLagerOrt.Size = New System.Drawing.Size(221, 21)
        Me.cboLagerOrt.TabIndex = 74
        Me.cboLagerOrt.Visible = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(809, 23)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 52)
        Me.cmdRefresh.TabIndex = 65
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(470, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Datum"
        Me.Label3.Visible = False
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(566, 22)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(221, 20)
        Me.dtDatum.TabIndex = 53
        Me.dtDatum.Visible = False
        '
        'FrmEingangsHistorie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1210, 768)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblEingangshistorie)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdLager)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.dgEingang)
        Me.Name = "FrmEingangsHistorie"
        Me.Text = "Eingangshistorie"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.dgEingang, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboHersteller As System.Windows.Forms.ComboBox
    Friend WithEvents lblEingangshistorie As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdLager As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgEingang As System.Windows.Forms.DataGridView
    Friend WithEvents cboLieferant As System.Windows.Forms.ComboBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLagerOrt As System.Windows.Forms.CheckBox
    Friend WithEvents cboLagerOrt As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
End Class
End Namespace
