Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusgangshistorie
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboProjekt = New System.Windows.Forms.ComboBox()
        Me.cmdZurück = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgAusgang = New System.Windows.Forms.DataGridView()
        Me.cboKunde = New System.Windows.Forms.ComboBox()
        Me.cboArtikel = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTitle = New System.Windows.Forms.Label()
        CType(Me.dgAusgang, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(55, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Projekt"
        '
        'cboProjekt
        '
        Me.cboProjekt.FormattingEnabled = True
        Me.cboProjekt.Location = New System.Drawing.Point(137, 113)
        Me.cboProjekt.Name = "cboProjekt"
        Me.cboProjekt.Size = New System.Drawing.Size(235, 21)
        Me.cboProjekt.TabIndex = 60
        '
        'cmdZurück
        '
        Me.cmdZurück.Location = New System.Drawing.Point(735, 86)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(57, 51)
        Me.cmdZurück.TabIndex = 55
        Me.cmdZurück.Text = "Zurück"
        Me.cmdZurück.UseVisualStyleBackColor = True
        Me.cmdZurück.Visible = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(798, 86)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(57, 51)
        Me.cmdRefresh.TabIndex = 56
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(428, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Kunde"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(55, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Artikel"
        '
        'dgAusgang
        '
        Me.dgAusgang.AllowUserToAddRows = False
        Me.dgAusgang.AllowUserToDeleteRows = False
        Me.dgAusgang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAusgang.Location = New System.Drawing.Point(57, 169)
        Me.dgAusgang.Name = "dgAusgang"
        Me.dgAusgang.Size = New System.Drawing.Size(798, 422)
        Me.dgAusgang.TabIndex = 47
        '
        'cboKunde
        '
        Me.cboKunde.FormattingEnabled = True
        Me.cboKunde.Location = New System.Drawing.Point(472, 113)
        Me.cboKunde.Name = "cboKunde"
        Me.cboKunde.Size = New System.Drawing.Size(220, 21)
        Me.cboKunde.TabIndex = 43
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(137, 86)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(235, 21)
        Me.cboArtikel.TabIndex = 42
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(56, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 13)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "Datensätze gefunden:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 605)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(907, 22)
        Me.StatusStrip1.TabIndex = 66
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(139, 17)
        Me.ToolStripStatusLabel.Text = "                                            "
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1149, 72)
        Me.lblTitle.TabIndex = 64
        Me.lblTitle.Text = "Ausgangshistorie"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusgangshistorie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(907, 627)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboProjekt)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgAusgang)
        Me.Controls.Add(Me.cboKunde)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmAusgangshistorie"
        Me.Text = "Ausgangshistorie"
        CType(Me.dgAusgang, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboProjekt As System.Windows.Forms.ComboBox
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgAusgang As System.Windows.Forms.DataGridView
    Friend WithEvents cboKunde As System.Windows.Forms.ComboBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
End Namespace
