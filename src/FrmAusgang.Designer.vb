Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusgang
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
        Me.cmdZurück = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgAusgang = New System.Windows.Forms.DataGridView
        Me.txtEinzelPreis = New System.Windows.Forms.TextBox
        Me.txtAnzahl = New System.Windows.Forms.TextBox
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.cboKunde = New System.Windows.Forms.ComboBox
        Me.cboArtikel = New System.Windows.Forms.ComboBox
        Me.txtBemerkung = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboProjekt = New System.Windows.Forms.ComboBox
        Me.cmdAddKunden = New System.Windows.Forms.Button
        Me.cmdAddProjekt = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.dgWarenKorb = New System.Windows.Forms.DataGridView
        Me.cmdWarenkorb = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        CType(Me.dgAusgang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgWarenKorb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdZurück
        '
        Me.cmdZurück.Location = New System.Drawing.Point(750, 484)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(53, 42)
        Me.cmdZurück.TabIndex = 28
        Me.cmdZurück.Text = "Zurück"
        Me.cmdZurück.UseVisualStyleBackColor = True
        Me.cmdZurück.Visible = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(750, 484)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 42)
        Me.cmdRefresh.TabIndex = 29
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(691, 484)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 42)
        Me.cmdSave.TabIndex = 25
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(677, 293)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "EinzelPreis"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(478, 293)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Anzahl"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(56, 381)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Datum"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(55, 325)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Kunde"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(56, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Artikel"
        '
        'dgAusgang
        '
        Me.dgAusgang.AllowUserToAddRows = False
        Me.dgAusgang.AllowUserToDeleteRows = False
        Me.dgAusgang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAusgang.Location = New System.Drawing.Point(481, 117)
        Me.dgAusgang.Name = "dgAusgang"
        Me.dgAusgang.Size = New System.Drawing.Size(604, 160)
        Me.dgAusgang.TabIndex = 19
        '
        'txtEinzelPreis
        '
        Me.txtEinzelPreis.Location = New System.Drawing.Point(750, 290)
        Me.txtEinzelPreis.Name = "txtEinzelPreis"
        Me.txtEinzelPreis.Size = New System.Drawing.Size(97, 20)
        Me.txtEinzelPreis.TabIndex = 17
        '
        'txtAnzahl
        '
        Me.txtAnzahl.Location = New System.Drawing.Point(537, 290)
        Me.txtAnzahl.Name = "txtAnzahl"
        Me.txtAnzahl.Size = New System.Drawing.Size(83, 20)
        Me.txtAnzahl.TabIndex = 18
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(138, 375)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(284, 20)
        Me.dtDatum.TabIndex = 16
        '
        'cboKunde
        '
        Me.cboKunde.FormattingEnabled = True
        Me.cboKunde.Location = New System.Drawing.Point(137, 321)
        Me.cboKunde.Name = "cboKunde"
        Me.cboKunde.Size = New System.Drawing.Size(284, 21)
        Me.cboKunde.TabIndex = 15
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(138, 117)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(285, 21)
        Me.cboArtikel.TabIndex = 14
        '
        'txtBemerkung
        '
        Me.txtBemerkung.Location = New System.Drawing.Point(138, 402)
        Me.txtBemerkung.Multiline = True
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.Size = New System.Drawing.Size(284, 74)
        Me.txtBemerkung.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(56, 405)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Bemerkung"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(56, 352)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Projekt"
        '
        'cboProjekt
        '
        Me.cboProjekt.FormattingEnabled = True
        Me.cboProjekt.Location = New System.Drawing.Point(138, 348)
        Me.cboProjekt.Name = "cboProjekt"
        Me.cboProjekt.Size = New System.Drawing.Size(284, 21)
        Me.cboProjekt.TabIndex = 33
        '
        'cmdAddKunden
        '
        Me.cmdAddKunden.Location = New System.Drawing.Point(428, 320)
        Me.cmdAddKunden.Name = "cmdAddKunden"
        Me.cmdAddKunden.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddKunden.TabIndex = 35
        Me.cmdAddKunden.Text = "..."
        Me.cmdAddKunden.UseVisualStyleBackColor = True
        '
        'cmdAddProjekt
        '
        Me.cmdAddProjekt.Location = New System.Drawing.Point(428, 347)
        Me.cmdAddProjekt.Name = "cmdAddProjekt"
        Me.cmdAddProjekt.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddProjekt.TabIndex = 36
        Me.cmdAddProjekt.Text = "..."
        Me.cmdAddProjekt.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(478, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 16)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Artikel"
        '
        'dgWarenKorb
        '
        Me.dgWarenKorb.AllowUserToAddRows = False
        Me.dgWarenKorb.AllowUserToDeleteRows = False
        Me.dgWarenKorb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgWarenKorb.Location = New System.Drawing.Point(481, 321)
        Me.dgWarenKorb.Name = "dgWarenKorb"
        Me.dgWarenKorb.Size = New System.Drawing.Size(604, 157)
        Me.dgWarenKorb.TabIndex = 39
        '
        'cmdWarenkorb
        '
        Me.cmdWarenkorb.Location = New System.Drawing.Point(988, 283)
        Me.cmdWarenkorb.Name = "cmdWarenkorb"
        Me.cmdWarenkorb.Size = New System.Drawing.Size(97, 32)
        Me.cmdWarenkorb.TabIndex = 40
        Me.cmdWarenkorb.Text = "In Warenkorb"
        Me.cmdWarenkorb.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(993, 484)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(92, 42)
        Me.cmdDelete.TabIndex = 41
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(502, 480)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 26
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        Me.cmdEdit.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.Location = New System.Drawing.Point(0, 1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1149, 72)
        Me.lblTitle.TabIndex = 37
        Me.lblTitle.Text = "Ausgang"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(53, 291)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 16)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Ziel Information:"
        '
        'FrmAusgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1122, 542)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdWarenkorb)
        Me.Controls.Add(Me.dgWarenKorb)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdAddProjekt)
        Me.Controls.Add(Me.cmdAddKunden)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboProjekt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtBemerkung)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgAusgang)
        Me.Controls.Add(Me.txtEinzelPreis)
        Me.Controls.Add(Me.txtAnzahl)
        Me.Controls.Add(Me.dtDatum)
        Me.Controls.Add(Me.cboKunde)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmAusgang"
        Me.Text = "Ausgang"
        CType(Me.dgAusgang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgWarenKorb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgAusgang As System.Windows.Forms.DataGridView
    Friend WithEvents txtEinzelPreis As System.Windows.Forms.TextBox
    Friend WithEvents txtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboKunde As System.Windows.Forms.ComboBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboProjekt As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddKunden As System.Windows.Forms.Button
    Friend WithEvents cmdAddProjekt As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dgWarenKorb As System.Windows.Forms.DataGridView
    Friend WithEvents cmdWarenkorb As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
End Namespace
