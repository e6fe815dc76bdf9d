Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAuswertungArtikel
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgArtikel = New System.Windows.Forms.DataGridView()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboArtikel = New System.Windows.Forms.ComboBox()
        Me.AktuelleBestand = New System.Windows.Forms.GroupBox()
        Me.txtGesamtKaufPreis = New System.Windows.Forms.TextBox()
        Me.txtGesamtGekauftAnzahl = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtGesamtVerkaufPreis = New System.Windows.Forms.TextBox()
        Me.txtGesamtVerkaufteAnzahl = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtAktuelleAnzahl = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtGewinn = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtGesamtKaufPreisDerEntschadigtArtikels = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtGesamtVerkaufPreisDerVerkaufteArtikels = New System.Windows.Forms.TextBox()
        Me.txtGesamtKaufPreisDerVerkaufteArtikels = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtEntschadigtAnzahl = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AktuelleBestand.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(39, 457)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(407, 15)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Für ein Eintrag zu änderen, bitte dopple klicken oder auf Änderen drucken"
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgArtikel.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArtikel.Location = New System.Drawing.Point(42, 475)
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.ReadOnly = True
        Me.dgArtikel.Size = New System.Drawing.Size(871, 119)
        Me.dgArtikel.TabIndex = 24
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(934, 532)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 23
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(765, 108)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 52)
        Me.cmdRefresh.TabIndex = 22
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        Me.cmdRefresh.Visible = False
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(932, 475)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 21
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(929, 108)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(57, 52)
        Me.cmdPrint.TabIndex = 20
        Me.cmdPrint.Text = "Drücken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(706, 108)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 52)
        Me.cmdSave.TabIndex = 19
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(55, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Artikel"
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(137, 108)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(387, 21)
        Me.cboArtikel.TabIndex = 28
        '
        'AktuelleBestand
        '
        Me.AktuelleBestand.Controls.Add(Me.txtGesamtKaufPreis)
        Me.AktuelleBestand.Controls.Add(Me.txtGesamtGekauftAnzahl)
        Me.AktuelleBestand.Controls.Add(Me.Label3)
        Me.AktuelleBestand.Controls.Add(Me.Label2)
        Me.AktuelleBestand.Location = New System.Drawing.Point(40, 170)
        Me.AktuelleBestand.Name = "AktuelleBestand"
        Me.AktuelleBestand.Size = New System.Drawing.Size(445, 87)
        Me.AktuelleBestand.TabIndex = 30
        Me.AktuelleBestand.TabStop = False
        Me.AktuelleBestand.Text = "Kaufhistorie"
        '
        'txtGesamtKaufPreis
        '
        Me.txtGesamtKaufPreis.Location = New System.Drawing.Point(202, 54)
        Me.txtGesamtKaufPreis.Name = "txtGesamtKaufPreis"
        Me.txtGesamtKaufPreis.Size = New System.Drawing.Size(192, 20)
        Me.txtGesamtKaufPreis.TabIndex = 3
        '
        'txtGesamtGekauftAnzahl
        '
        Me.txtGesamtGekauftAnzahl.Location = New System.Drawing.Point(202, 26)
        Me.txtGesamtGekauftAnzahl.Name = "txtGesamtGekauftAnzahl"
        Me.txtGesamtGekauftAnzahl.Size = New System.Drawing.Size(192, 20)
        Me.txtGesamtGekauftAnzahl.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Gesamtkaufpreis"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Gesamtgekauftanzahl"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtGesamtVerkaufPreis)
        Me.GroupBox1.Controls.Add(Me.txtGesamtVerkaufteAnzahl)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 263)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(445, 87)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Verkaufhistorie"
        '
        'txtGesamtVerkaufPreis
        '
        Me.txtGesamtVerkaufPreis.Location = New System.Drawing.Point(201, 50)
        Me.txtGesamtVerkaufPreis.Name = "txtGesamtVerkaufPreis"
        Me.txtGesamtVerkaufPreis.Size = New System.Drawing.Size(192, 20)
        Me.txtGesamtVerkaufPreis.TabIndex = 5
        '
        'txtGesamtVerkaufteAnzahl
        '
        Me.txtGesamtVerkaufteAnzahl.Location = New System.Drawing.Point(201, 22)
        Me.txtGesamtVerkaufteAnzahl.Name = "txtGesamtVerkaufteAnzahl"
        Me.txtGesamtVerkaufteAnzahl.Size = New System.Drawing.Size(192, 20)
        Me.txtGesamtVerkaufteAnzahl.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Gesamtverkaufpreis"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Gesamtverkaufteanzahl"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtAktuelleAnzahl)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(504, 356)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(483, 87)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Aktuellebestand"
        '
        'txtAktuelleAnzahl
        '
        Me.txtAktuelleAnzahl.Location = New System.Drawing.Point(174, 41)
        Me.txtAktuelleAnzahl.Name = "txtAktuelleAnzahl"
        Me.txtAktuelleAnzahl.Size = New System.Drawing.Size(162, 20)
        Me.txtAktuelleAnzahl.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(24, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Aktuelleanzahl"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtGewinn)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtGesamtKaufPreisDerEntschadigtArtikels)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txtGesamtVerkaufPreisDerVerkaufteArtikels)
        Me.GroupBox3.Controls.Add(Me.txtGesamtKaufPreisDerVerkaufteArtikels)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(504, 170)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 180)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Umsatz und Gewinn"
        '
        'txtGewinn
        '
        Me.txtGewinn.Location = New System.Drawing.Point(274, 103)
        Me.txtGewinn.Name = "txtGewinn"
        Me.txtGewinn.Size = New System.Drawing.Size(162, 20)
        Me.txtGewinn.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 105)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Gewinn"
        '
        'txtGesamtKaufPreisDerEntschadigtArtikels
        '
        Me.txtGesamtKaufPreisDerEntschadigtArtikels.Location = New System.Drawing.Point(274, 52)
        Me.txtGesamtKaufPreisDerEntschadigtArtikels.Name = "txtGesamtKaufPreisDerEntschadigtArtikels"
        Me.txtGesamtKaufPreisDerEntschadigtArtikels.Size = New System.Drawing.Size(162, 20)
        Me.txtGesamtKaufPreisDerEntschadigtArtikels.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(18, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(206, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Gesamtkaufpreis der Entschädigte Artikels"
        '
        'txtGesamtVerkaufPreisDerVerkaufteArtikels
        '
        Me.txtGesamtVerkaufPreisDerVerkaufteArtikels.Location = New System.Drawing.Point(274, 78)
        Me.txtGesamtVerkaufPreisDerVerkaufteArtikels.Name = "txtGesamtVerkaufPreisDerVerkaufteArtikels"
        Me.txtGesamtVerkaufPreisDerVerkaufteArtikels.Size = New System.Drawing.Size(162, 20)
        Me.txtGesamtVerkaufPreisDerVerkaufteArtikels.TabIndex = 5
        '
        'txtGesamtKaufPreisDerVerkaufteArtikels
        '
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Location = New System.Drawing.Point(274, 26)
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Name = "txtGesamtKaufPreisDerVerkaufteArtikels"
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Size = New System.Drawing.Size(162, 20)
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(204, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Gesamtverkaufpreis der verkaufte Artikels"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(189, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Gesamtkaufpreis der verkaufte Artikels"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtEntschadigtAnzahl)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Location = New System.Drawing.Point(40, 356)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(445, 87)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Entschädigung"
        '
        'txtEntschadigtAnzahl
        '
        Me.txtEntschadigtAnzahl.Location = New System.Drawing.Point(202, 41)
        Me.txtEntschadigtAnzahl.Name = "txtEntschadigtAnzahl"
        Me.txtEntschadigtAnzahl.Size = New System.Drawing.Size(192, 20)
        Me.txtEntschadigtAnzahl.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Entschädigtanzahl"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.mitalinbalkLongPlain
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.Location = New System.Drawing.Point(2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1029, 72)
        Me.lblTitle.TabIndex = 14
        Me.lblTitle.Text = "Artikel Auswertung"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAuswertungArtikel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1027, 619)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.AktuelleBestand)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboArtikel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgArtikel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "FrmAuswertungArtikel"
        Me.Text = "FrmAuswertung"
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AktuelleBestand.ResumeLayout(False)
        Me.AktuelleBestand.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgArtikel As System.Windows.Forms.DataGridView
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents AktuelleBestand As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtGesamtKaufPreis As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtGekauftAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtVerkaufPreis As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtVerkaufteAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents txtAktuelleAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtVerkaufPreisDerVerkaufteArtikels As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtKaufPreisDerVerkaufteArtikels As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEntschadigtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtGewinn As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtGesamtKaufPreisDerEntschadigtArtikels As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
End Namespace
