Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLagerOrtPlacement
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
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dgLagerortPlacement = New System.Windows.Forms.DataGridView
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.cboLagerOrt = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkLagerort = New System.Windows.Forms.RadioButton
        Me.chkEingang = New System.Windows.Forms.RadioButton
        Me.chkArtikel = New System.Windows.Forms.RadioButton
        Me.GBArtikelweise = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAnzahl = New System.Windows.Forms.TextBox
        Me.cboArtikel = New System.Windows.Forms.ComboBox
        Me.GBLagerortweise = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboLagerortArtikel = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtLagerortAnzahl = New System.Windows.Forms.TextBox
        Me.cboVonLagerort = New System.Windows.Forms.ComboBox
        Me.cmdAddLagerort = New System.Windows.Forms.Button
        Me.GBEingangweise = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboEingang = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTitle = New System.Windows.Forms.Label
        CType(Me.dgLagerortPlacement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GBArtikelweise.SuspendLayout()
        Me.GBLagerortweise.SuspendLayout()
        Me.GBEingangweise.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(1141, 174)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 47
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(838, 399)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 52)
        Me.cmdRefresh.TabIndex = 46
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        Me.cmdRefresh.Visible = False
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(1080, 174)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 43
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(944, 174)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(76, 52)
        Me.cmdSave.TabIndex = 42
        Me.cmdSave.Text = "Übertragen"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Datum"
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Lagerort"
        '
        'dgLagerortPlacement
        '
        Me.dgLagerortPlacement.AllowUserToAddRows = False
        Me.dgLagerortPlacement.AllowUserToDeleteRows = False
        Me.dgLagerortPlacement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLagerortPlacement.Location = New System.Drawing.Point(12, 174)
        Me.dgLagerortPlacement.Name = "dgLagerortPlacement"
        Me.dgLagerortPlacement.Size = New System.Drawing.Size(803, 306)
        Me.dgLagerortPlacement.TabIndex = 36
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(62, 84)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(221, 20)
        Me.dtDatum.TabIndex = 33
        Me.dtDatum.Visible = False
        '
        'cboLagerOrt
        '
        Me.cboLagerOrt.FormattingEnabled = True
        Me.cboLagerOrt.Location = New System.Drawing.Point(21, 51)
        Me.cboLagerOrt.Name = "cboLagerOrt"
        Me.cboLagerOrt.Size = New System.Drawing.Size(297, 21)
        Me.cboLagerOrt.TabIndex = 32
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkLagerort)
        Me.GroupBox1.Controls.Add(Me.chkEingang)
        Me.GroupBox1.Controls.Add(Me.chkArtikel)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(803, 52)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        '
        'chkLagerort
        '
        Me.chkLagerort.AutoSize = True
        Me.chkLagerort.Location = New System.Drawing.Point(428, 24)
        Me.chkLagerort.Name = "chkLagerort"
        Me.chkLagerort.Size = New System.Drawing.Size(149, 17)
        Me.chkLagerort.TabIndex = 51
        Me.chkLagerort.TabStop = True
        Me.chkLagerort.Text = "Von ein lagerort zu andere"
        Me.chkLagerort.UseVisualStyleBackColor = True
        '
        'chkEingang
        '
        Me.chkEingang.AutoSize = True
        Me.chkEingang.Location = New System.Drawing.Point(18, 24)
        Me.chkEingang.Name = "chkEingang"
        Me.chkEingang.Size = New System.Drawing.Size(140, 17)
        Me.chkEingang.TabIndex = 50
        Me.chkEingang.TabStop = True
        Me.chkEingang.Text = "Artikel in Lagerort stellen"
        Me.chkEingang.UseVisualStyleBackColor = True
        '
        'chkArtikel
        '
        Me.chkArtikel.AutoSize = True
        Me.chkArtikel.Location = New System.Drawing.Point(644, 23)
        Me.chkArtikel.Name = "chkArtikel"
        Me.chkArtikel.Size = New System.Drawing.Size(129, 17)
        Me.chkArtikel.TabIndex = 49
        Me.chkArtikel.TabStop = True
        Me.chkArtikel.Text = "unangeordnete Artikel"
        Me.chkArtikel.UseVisualStyleBackColor = True
        Me.chkArtikel.Visible = False
        '
        'GBArtikelweise
        '
        Me.GBArtikelweise.Controls.Add(Me.Label4)
        Me.GBArtikelweise.Controls.Add(Me.Label1)
        Me.GBArtikelweise.Controls.Add(Me.txtAnzahl)
        Me.GBArtikelweise.Controls.Add(Me.cboArtikel)
        Me.GBArtikelweise.Location = New System.Drawing.Point(102, 486)
        Me.GBArtikelweise.Name = "GBArtikelweise"
        Me.GBArtikelweise.Size = New System.Drawing.Size(205, 69)
        Me.GBArtikelweise.TabIndex = 50
        Me.GBArtikelweise.TabStop = False
        Me.GBArtikelweise.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Anzahl"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Artikel"
        '
        'txtAnzahl
        '
        Me.txtAnzahl.Location = New System.Drawing.Point(92, 40)
        Me.txtAnzahl.Name = "txtAnzahl"
        Me.txtAnzahl.Size = New System.Drawing.Size(97, 20)
        Me.txtAnzahl.TabIndex = 43
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(92, 13)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(97, 21)
        Me.cboArtikel.TabIndex = 42
        '
        'GBLagerortweise
        '
        Me.GBLagerortweise.Controls.Add(Me.Label10)
        Me.GBLagerortweise.Controls.Add(Me.cboLagerortArtikel)
        Me.GBLagerortweise.Controls.Add(Me.Label7)
        Me.GBLagerortweise.Controls.Add(Me.Label8)
        Me.GBLagerortweise.Controls.Add(Me.txtLagerortAnzahl)
        Me.GBLagerortweise.Controls.Add(Me.cboVonLagerort)
        Me.GBLagerortweise.Location = New System.Drawing.Point(927, 12)
        Me.GBLagerortweise.Name = "GBLagerortweise"
        Me.GBLagerortweise.Size = New System.Drawing.Size(341, 115)
        Me.GBLagerortweise.TabIndex = 52
        Me.GBLagerortweise.TabStop = False
        Me.GBLagerortweise.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(36, 13)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Artikel"
        '
        'cboLagerortArtikel
        '
        Me.cboLagerortArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLagerortArtikel.FormattingEnabled = True
        Me.cboLagerortArtikel.Location = New System.Drawing.Point(92, 53)
        Me.cboLagerortArtikel.Name = "cboLagerortArtikel"
        Me.cboLagerortArtikel.Size = New System.Drawing.Size(222, 21)
        Me.cboLagerortArtikel.TabIndex = 48
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 87)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Anzahl"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Von lagerort"
        '
        'txtLagerortAnzahl
        '
        Me.txtLagerortAnzahl.Location = New System.Drawing.Point(92, 81)
        Me.txtLagerortAnzahl.Name = "txtLagerortAnzahl"
        Me.txtLagerortAnzahl.Size = New System.Drawing.Size(97, 20)
        Me.txtLagerortAnzahl.TabIndex = 43
        '
        'cboVonLagerort
        '
        Me.cboVonLagerort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVonLagerort.FormattingEnabled = True
        Me.cboVonLagerort.Location = New System.Drawing.Point(92, 25)
        Me.cboVonLagerort.Name = "cboVonLagerort"
        Me.cboVonLagerort.Size = New System.Drawing.Size(222, 21)
        Me.cboVonLagerort.TabIndex = 42
        '
        'cmdAddLagerort
        '
        Me.cmdAddLagerort.Location = New System.Drawing.Point(324, 49)
        Me.cmdAddLagerort.Name = "cmdAddLagerort"
        Me.cmdAddLagerort.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddLagerort.TabIndex = 53
        Me.cmdAddLagerort.Text = "..."
        Me.cmdAddLagerort.UseVisualStyleBackColor = True
        '
        'GBEingangweise
        '
        Me.GBEingangweise.Controls.Add(Me.Label6)
        Me.GBEingangweise.Controls.Add(Me.cboEingang)
        Me.GBEingangweise.Location = New System.Drawing.Point(322, 486)
        Me.GBEingangweise.Name = "GBEingangweise"
        Me.GBEingangweise.Size = New System.Drawing.Size(185, 69)
        Me.GBEingangweise.TabIndex = 54
        Me.GBEingangweise.TabStop = False
        Me.GBEingangweise.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Eingang"
        '
        'cboEingang
        '
        Me.cboEingang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEingang.FormattingEnabled = True
        Me.cboEingang.Location = New System.Drawing.Point(75, 25)
        Me.cboEingang.Name = "cboEingang"
        Me.cboEingang.Size = New System.Drawing.Size(98, 21)
        Me.cboEingang.TabIndex = 42
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboLagerOrt)
        Me.GroupBox2.Controls.Add(Me.dtDatum)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmdAddLagerort)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(827, 232)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(362, 112)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zeil Lagerort"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = Global.My.Resources.Resources.mitalinbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(-4, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1500, 72)
        Me.lblTitle.TabIndex = 57
        Me.lblTitle.Text = "Lagerort selektieren"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmLagerOrtPlacement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1201, 573)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBEingangweise)
        Me.Controls.Add(Me.GBLagerortweise)
        Me.Controls.Add(Me.GBArtikelweise)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.dgLagerortPlacement)
        Me.Name = "FrmLagerOrtPlacement"
        Me.Text = "Lagerort Placement"
        CType(Me.dgLagerortPlacement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBArtikelweise.ResumeLayout(False)
        Me.GBArtikelweise.PerformLayout()
        Me.GBLagerortweise.ResumeLayout(False)
        Me.GBLagerortweise.PerformLayout()
        Me.GBEingangweise.ResumeLayout(False)
        Me.GBEingangweise.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgLagerortPlacement As System.Windows.Forms.DataGridView
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboLagerOrt As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEingang As System.Windows.Forms.RadioButton
    Friend WithEvents chkArtikel As System.Windows.Forms.RadioButton
    Friend WithEvents chkLagerort As System.Windows.Forms.RadioButton
    Friend WithEvents GBArtikelweise As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents GBLagerortweise As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboLagerortArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLagerortAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents cboVonLagerort As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddLagerort As System.Windows.Forms.Button
    Friend WithEvents GBEingangweise As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboEingang As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
End Namespace
