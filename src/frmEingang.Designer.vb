Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEingang
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboArtikel = New System.Windows.Forms.ComboBox()
        Me.cboLieferant = New System.Windows.Forms.ComboBox()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.txtAnzahl = New System.Windows.Forms.TextBox()
        Me.txtEinzelPreis = New System.Windows.Forms.TextBox()
        Me.dgEingang = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmdLager = New System.Windows.Forms.Button()
        Me.cmdAddArtikel = New System.Windows.Forms.Button()
        Me.cmdAddLieferant = New System.Windows.Forms.Button()
        Me.cmdAddHerrsteller = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboHersteller = New System.Windows.Forms.ComboBox()
        Me.cmdAddLagerOrt = New System.Windows.Forms.Button()
        Me.cboLagerOrt = New System.Windows.Forms.ComboBox()
        Me.chkLagerOrt = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtBeschreibung = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.optAktuelleEintragen = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optEingangsHistorie = New System.Windows.Forms.RadioButton()
        Me.lblEingangshistorie = New System.Windows.Forms.Label()
        CType(Me.dgEingang, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(180, 109)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(222, 21)
        Me.cboArtikel.TabIndex = 0
        '
        'cboLieferant
        '
        Me.cboLieferant.FormattingEnabled = True
        Me.cboLieferant.Location = New System.Drawing.Point(180, 159)
        Me.cboLieferant.Name = "cboLieferant"
        Me.cboLieferant.Size = New System.Drawing.Size(221, 21)
        Me.cboLieferant.TabIndex = 1
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(180, 185)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(221, 20)
        Me.dtDatum.TabIndex = 2
        '
        'txtAnzahl
        '
        Me.txtAnzahl.Location = New System.Drawing.Point(599, 110)
        Me.txtAnzahl.Name = "txtAnzahl"
        Me.txtAnzahl.Size = New System.Drawing.Size(66, 20)
        Me.txtAnzahl.TabIndex = 3
        '
        'txtEinzelPreis
        '
        Me.txtEinzelPreis.Location = New System.Drawing.Point(788, 110)
        Me.txtEinzelPreis.Name = "txtEinzelPreis"
        Me.txtEinzelPreis.Size = New System.Drawing.Size(70, 20)
        Me.txtEinzelPreis.TabIndex = 3
        '
        'dgEingang
        '
        Me.dgEingang.AllowUserToAddRows = False
        Me.dgEingang.AllowUserToDeleteRows = False
        Me.dgEingang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEingang.Location = New System.Drawing.Point(42, 312)
        Me.dgEingang.Name = "dgEingang"
        Me.dgEingang.Size = New System.Drawing.Size(858, 306)
        Me.dgEingang.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(83, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Artikel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(82, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Lieferant"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(84, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Datum"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(519, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Anzahl"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(711, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "EinzelPreis"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(907, 343)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 13
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(847, 230)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 52)
        Me.cmdRefresh.TabIndex = 12
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(906, 288)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 11
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(788, 230)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 52)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(957, 85)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(42, 40)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "test"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'cmdLager
        '
        Me.cmdLager.Location = New System.Drawing.Point(908, 525)
        Me.cmdLager.Name = "cmdLager"
        Me.cmdLager.Size = New System.Drawing.Size(53, 93)
        Me.cmdLager.TabIndex = 12
        Me.cmdLager.Text = "Lager info eintragen"
        Me.cmdLager.UseVisualStyleBackColor = True
        '
        'cmdAddArtikel
        '
        Me.cmdAddArtikel.Location = New System.Drawing.Point(408, 107)
        Me.cmdAddArtikel.Name = "cmdAddArtikel"
        Me.cmdAddArtikel.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddArtikel.TabIndex = 36
        Me.cmdAddArtikel.Text = "+"
        Me.cmdAddArtikel.UseVisualStyleBackColor = True
        '
        'cmdAddLieferant
        '
        Me.cmdAddLieferant.Location = New System.Drawing.Point(408, 158)
        Me.cmdAddLieferant.Name = "cmdAddLieferant"
        Me.cmdAddLieferant.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddLieferant.TabIndex = 37
        Me.cmdAddLieferant.Text = "+"
        Me.cmdAddLieferant.UseVisualStyleBackColor = True
        '
        'cmdAddHerrsteller
        '
        Me.cmdAddHerrsteller.Location = New System.Drawing.Point(408, 133)
        Me.cmdAddHerrsteller.Name = "cmdAddHerrsteller"
        Me.cmdAddHerrsteller.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddHerrsteller.TabIndex = 41
        Me.cmdAddHerrsteller.Text = "+"
        Me.cmdAddHerrsteller.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(82, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Herrsteller"
        '
        'cboHersteller
        '
        Me.cboHersteller.FormattingEnabled = True
        Me.cboHersteller.Location = New System.Drawing.Point(180, 134)
        Me.cboHersteller.Name = "cboHersteller"
        Me.cboHersteller.Size = New System.Drawing.Size(221, 21)
        Me.cboHersteller.TabIndex = 39
        '
        'cmdAddLagerOrt
        '
        Me.cmdAddLagerOrt.Location = New System.Drawing.Point(875, 135)
        Me.cmdAddLagerOrt.Name = "cmdAddLagerOrt"
        Me.cmdAddLagerOrt.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddLagerOrt.TabIndex = 44
        Me.cmdAddLagerOrt.Text = "+"
        Me.cmdAddLagerOrt.UseVisualStyleBackColor = True
        '
        'cboLagerOrt
        '
        Me.cboLagerOrt.FormattingEnabled = True
        Me.cboLagerOrt.Location = New System.Drawing.Point(599, 137)
        Me.cboLagerOrt.Name = "cboLagerOrt"
        Me.cboLagerOrt.Size = New System.Drawing.Size(259, 21)
        Me.cboLagerOrt.TabIndex = 42
        '
        'chkLagerOrt
        '
        Me.chkLagerOrt.AutoSize = True
        Me.chkLagerOrt.Location = New System.Drawing.Point(503, 139)
        Me.chkLagerOrt.Name = "chkLagerOrt"
        Me.chkLagerOrt.Size = New System.Drawing.Size(84, 17)
        Me.chkLagerOrt.TabIndex = 45
        Me.chkLagerOrt.Text = "Zur Lagerort"
        Me.chkLagerOrt.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(518, 172)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Beschreibung"
        '
        'txtBeschreibung
        '
        Me.txtBeschreibung.Location = New System.Drawing.Point(599, 165)
        Me.txtBeschreibung.Multiline = True
        Me.txtBeschreibung.Name = "txtBeschreibung"
        Me.txtBeschreibung.Size = New System.Drawing.Size(259, 38)
        Me.txtBeschreibung.TabIndex = 46
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(943, 112)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(42, 40)
        Me.Button3.TabIndex = 49
        Me.Button3.Text = "test"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 633)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1011, 22)
        Me.StatusStrip1.TabIndex = 50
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
        Me.lblTitle.Image = Global.My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(1, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1177, 72)
        Me.lblTitle.TabIndex = 71
        Me.lblTitle.Text = "Eingang"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optAktuelleEintragen
        '
        Me.optAktuelleEintragen.AutoSize = True
        Me.optAktuelleEintragen.Location = New System.Drawing.Point(16, 16)
        Me.optAktuelleEintragen.Name = "optAktuelleEintragen"
        Me.optAktuelleEintragen.Size = New System.Drawing.Size(162, 17)
        Me.optAktuelleEintragen.TabIndex = 72
        Me.optAktuelleEintragen.TabStop = True
        Me.optAktuelleEintragen.Text = "nur aktuelle Eintragen zeigen"
        Me.optAktuelleEintragen.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optEingangsHistorie)
        Me.GroupBox1.Controls.Add(Me.optAktuelleEintragen)
        Me.GroupBox1.Location = New System.Drawing.Point(42, 217)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(740, 65)
        Me.GroupBox1.TabIndex = 73
        Me.GroupBox1.TabStop = False
        '
        'optEingangsHistorie
        '
        Me.optEingangsHistorie.AutoSize = True
        Me.optEingangsHistorie.Location = New System.Drawing.Point(16, 38)
        Me.optEingangsHistorie.Name = "optEingangsHistorie"
        Me.optEingangsHistorie.Size = New System.Drawing.Size(270, 17)
        Me.optEingangsHistorie.TabIndex = 74
        Me.optEingangsHistorie.TabStop = True
        Me.optEingangsHistorie.Text = "Komplett Eingangshistorie & aktuelle eintragen zeigen"
        Me.optEingangsHistorie.UseVisualStyleBackColor = True
        '
        'lblEingangshistorie
        '
        Me.lblEingangshistorie.Location = New System.Drawing.Point(44, 290)
        Me.lblEingangshistorie.Name = "lblEingangshistorie"
        Me.lblEingangshistorie.Size = New System.Drawing.Size(846, 19)
        Me.lblEingangshistorie.TabIndex = 74
        '
        'FrmEingang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1011, 655)
        Me.Controls.Add(Me.lblEingangshistorie)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtBeschreibung)
        Me.Controls.Add(Me.chkLagerOrt)
        Me.Controls.Add(Me.cmdAddLagerOrt)
        Me.Controls.Add(Me.cboLagerOrt)
        Me.Controls.Add(Me.cmdAddHerrsteller)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboHersteller)
        Me.Controls.Add(Me.cmdAddLieferant)
        Me.Controls.Add(Me.cmdAddArtikel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdLager)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgEingang)
        Me.Controls.Add(Me.txtEinzelPreis)
        Me.Controls.Add(Me.txtAnzahl)
        Me.Controls.Add(Me.dtDatum)
        Me.Controls.Add(Me.cboLieferant)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmEingang"
        Me.Text = "Eingang"
        CType(Me.dgEingang, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents cboLieferant As System.Windows.Forms.ComboBox
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents txtEinzelPreis As System.Windows.Forms.TextBox
    Friend WithEvents dgEingang As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdLager As System.Windows.Forms.Button
    Friend WithEvents cmdAddArtikel As System.Windows.Forms.Button
    Friend WithEvents cmdAddLieferant As System.Windows.Forms.Button
    Friend WithEvents cmdAddHerrsteller As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboHersteller As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddLagerOrt As System.Windows.Forms.Button
    Friend WithEvents cboLagerOrt As System.Windows.Forms.ComboBox
    Friend WithEvents chkLagerOrt As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents optAktuelleEintragen As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optEingangsHistorie As System.Windows.Forms.RadioButton
    Friend WithEvents lblEingangshistorie As System.Windows.Forms.Label
End Class
End Namespace
