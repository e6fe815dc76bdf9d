Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEingangUpdate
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
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEinzelPreis = New System.Windows.Forms.TextBox
        Me.txtAnzahl = New System.Windows.Forms.TextBox
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.cboLieferant = New System.Windows.Forms.ComboBox
        Me.cboArtikel = New System.Windows.Forms.ComboBox
        Me.cmdZurück = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdAddArtikel = New System.Windows.Forms.Button
        Me.cmdAddLieferant = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 326)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "EinzelPreis"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 300)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Anzahl"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 274)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Datum"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 248)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Lieferant"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Artikel"
        '
        'txtEinzelPreis
        '
        Me.txtEinzelPreis.Location = New System.Drawing.Point(310, 321)
        Me.txtEinzelPreis.Name = "txtEinzelPreis"
        Me.txtEinzelPreis.Size = New System.Drawing.Size(97, 20)
        Me.txtEinzelPreis.TabIndex = 10
        '
        'txtAnzahl
        '
        Me.txtAnzahl.Location = New System.Drawing.Point(310, 295)
        Me.txtAnzahl.Name = "txtAnzahl"
        Me.txtAnzahl.Size = New System.Drawing.Size(97, 20)
        Me.txtAnzahl.TabIndex = 9
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(310, 268)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(221, 20)
        Me.dtDatum.TabIndex = 8
        '
        'cboLieferant
        '
        Me.cboLieferant.FormattingEnabled = True
        Me.cboLieferant.Location = New System.Drawing.Point(310, 241)
        Me.cboLieferant.Name = "cboLieferant"
        Me.cboLieferant.Size = New System.Drawing.Size(221, 21)
        Me.cboLieferant.TabIndex = 7
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(310, 214)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(222, 21)
        Me.cboArtikel.TabIndex = 6
        '
        'cmdZurück
        '
        Me.cmdZurück.Location = New System.Drawing.Point(369, 345)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(53, 52)
        Me.cmdZurück.TabIndex = 17
        Me.cmdZurück.Text = "Zurück"
        Me.cmdZurück.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(310, 345)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 52)
        Me.cmdSave.TabIndex = 16
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(118, 322)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 20)
        Me.Label6.TabIndex = 18
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(118, 295)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 20)
        Me.Label7.TabIndex = 20
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(118, 268)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 20)
        Me.Label8.TabIndex = 19
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(118, 241)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 20)
        Me.Label9.TabIndex = 22
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(118, 214)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(168, 20)
        Me.Label10.TabIndex = 21
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(168, 178)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 15)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Aktuell"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(386, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 15)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Gewünscht"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(31, 149)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(378, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Bitte selektieren Sie die gewünschte werte wo Sie die daten änderen möchten."
        '
        'cmdAddArtikel
        '
        Me.cmdAddArtikel.Location = New System.Drawing.Point(538, 213)
        Me.cmdAddArtikel.Name = "cmdAddArtikel"
        Me.cmdAddArtikel.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddArtikel.TabIndex = 36
        Me.cmdAddArtikel.Text = "..."
        Me.cmdAddArtikel.UseVisualStyleBackColor = True
        '
        'cmdAddLieferant
        '
        Me.cmdAddLieferant.Location = New System.Drawing.Point(538, 239)
        Me.cmdAddLieferant.Name = "cmdAddLieferant"
        Me.cmdAddLieferant.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddLieferant.TabIndex = 37
        Me.cmdAddLieferant.Text = "..."
        Me.cmdAddLieferant.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(-1, -1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(982, 72)
        Me.lblTitle.TabIndex = 38
        Me.lblTitle.Text = "Eingang"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmEingangUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(587, 438)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdAddLieferant)
        Me.Controls.Add(Me.cmdAddArtikel)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEinzelPreis)
        Me.Controls.Add(Me.txtAnzahl)
        Me.Controls.Add(Me.dtDatum)
        Me.Controls.Add(Me.cboLieferant)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmEingangUpdate"
        Me.Text = "FrmEingangUpdate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEinzelPreis As System.Windows.Forms.TextBox
    Friend WithEvents txtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboLieferant As System.Windows.Forms.ComboBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdAddArtikel As System.Windows.Forms.Button
    Friend WithEvents cmdAddLieferant As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
End Namespace
