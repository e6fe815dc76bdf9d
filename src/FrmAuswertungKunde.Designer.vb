Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAuswertungKunde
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtGewinn = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtGesamtKaufPreisDerVerkaufteArtikels = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtGesamtVerkaufPreis = New System.Windows.Forms.TextBox
        Me.txtGesamtVerkaufteAnzahl = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboKunde = New System.Windows.Forms.ComboBox
        Me.dgArtikel = New System.Windows.Forms.DataGridView
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboProjekt = New System.Windows.Forms.ComboBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 285)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(407, 15)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Für ein Eintrag zu änderen, bitte dopple klicken oder auf Änderen drucken"
        '
        'txtGewinn
        '
        Me.txtGewinn.Location = New System.Drawing.Point(274, 53)
        Me.txtGewinn.Name = "txtGewinn"
        Me.txtGewinn.Size = New System.Drawing.Size(162, 20)
        Me.txtGewinn.TabIndex = 9
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtGewinn)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtGesamtKaufPreisDerVerkaufteArtikels)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(472, 185)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 87)
        Me.GroupBox3.TabIndex = 48
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Umsatz und Gewinn"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 55)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Gewinn"
        '
        'txtGesamtKaufPreisDerVerkaufteArtikels
        '
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Location = New System.Drawing.Point(274, 26)
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Name = "txtGesamtKaufPreisDerVerkaufteArtikels"
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.Size = New System.Drawing.Size(162, 20)
        Me.txtGesamtKaufPreisDerVerkaufteArtikels.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(206, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Gesamt einkaufpreis der verkaufte Artikels"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtGesamtVerkaufPreis)
        Me.GroupBox1.Controls.Add(Me.txtGesamtVerkaufteAnzahl)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 185)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(445, 87)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Verkaufhistorie"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Gesamtverkaufpreis"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Gesamtverkaufteanzahl"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 126)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Kunde"
        '
        'cboKunde
        '
        Me.cboKunde.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKunde.FormattingEnabled = True
        Me.cboKunde.Location = New System.Drawing.Point(188, 123)
        Me.cboKunde.Name = "cboKunde"
        Me.cboKunde.Size = New System.Drawing.Size(269, 21)
        Me.cboKunde.TabIndex = 43
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgArtikel.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArtikel.Location = New System.Drawing.Point(10, 303)
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.ReadOnly = True
        Me.dgArtikel.Size = New System.Drawing.Size(871, 306)
        Me.dgArtikel.TabIndex = 41
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(902, 547)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 40
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(733, 123)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 52)
        Me.cmdRefresh.TabIndex = 39
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        Me.cmdRefresh.Visible = False
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(900, 490)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 38
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(891, 123)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(59, 52)
        Me.cmdPrint.TabIndex = 37
        Me.cmdPrint.Text = "Drücken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(674, 123)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 52)
        Me.cmdSave.TabIndex = 36
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Project/Kostenstelle"
        '
        'cboProjekt
        '
        Me.cboProjekt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjekt.FormattingEnabled = True
        Me.cboProjekt.Location = New System.Drawing.Point(188, 154)
        Me.cboProjekt.Name = "cboProjekt"
        Me.cboProjekt.Size = New System.Drawing.Size(269, 21)
        Me.cboProjekt.TabIndex = 49
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = Global.My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.Location = New System.Drawing.Point(2, 1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(978, 72)
        Me.lblTitle.TabIndex = 35
        Me.lblTitle.Text = "Kunden Auswertung"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAuswertungKunde
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(962, 623)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboKunde)
        Me.Controls.Add(Me.dgArtikel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "FrmAuswertungKunde"
        Me.Text = "FrmKundeAuswertung"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtGewinn As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtGesamtKaufPreisDerVerkaufteArtikels As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtGesamtVerkaufPreis As System.Windows.Forms.TextBox
    Friend WithEvents txtGesamtVerkaufteAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboKunde As System.Windows.Forms.ComboBox
    Friend WithEvents dgArtikel As System.Windows.Forms.DataGridView
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboProjekt As System.Windows.Forms.ComboBox

End Class
End Namespace
