Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEntschadung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdEintragen = New System.Windows.Forms.Button
        Me.dgEntschadigt = New System.Windows.Forms.DataGridView
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtBemerkung = New System.Windows.Forms.TextBox
        Me.cmdZurück = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgArtikel = New System.Windows.Forms.DataGridView
        Me.txtAnzahl = New System.Windows.Forms.TextBox
        Me.cboArtikel = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.lblTitle = New System.Windows.Forms.Label
        CType(Me.dgEntschadigt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(919, 392)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(41, 38)
        Me.cmdDelete.TabIndex = 67
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdEintragen
        '
        Me.cmdEintragen.Location = New System.Drawing.Point(816, 326)
        Me.cmdEintragen.Name = "cmdEintragen"
        Me.cmdEintragen.Size = New System.Drawing.Size(97, 32)
        Me.cmdEintragen.TabIndex = 66
        Me.cmdEintragen.Text = "Eintragen"
        Me.cmdEintragen.UseVisualStyleBackColor = True
        '
        'dgEntschadigt
        '
        Me.dgEntschadigt.AllowUserToAddRows = False
        Me.dgEntschadigt.AllowUserToDeleteRows = False
        Me.dgEntschadigt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEntschadigt.Location = New System.Drawing.Point(76, 392)
        Me.dgEntschadigt.Name = "dgEntschadigt"
        Me.dgEntschadigt.Size = New System.Drawing.Size(837, 157)
        Me.dgEntschadigt.TabIndex = 65
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(74, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 16)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "Artikel"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(73, 335)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 15)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Beschreibung"
        '
        'txtBemerkung
        '
        Me.txtBemerkung.Location = New System.Drawing.Point(194, 333)
        Me.txtBemerkung.Multiline = True
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.Size = New System.Drawing.Size(384, 50)
        Me.txtBemerkung.TabIndex = 57
        '
        'cmdZurück
        '
        Me.cmdZurück.Location = New System.Drawing.Point(12, 509)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(53, 42)
        Me.cmdZurück.TabIndex = 55
        Me.cmdZurück.Text = "Zurück"
        Me.cmdZurück.UseVisualStyleBackColor = True
        Me.cmdZurück.Visible = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(12, 407)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(53, 42)
        Me.cmdRefresh.TabIndex = 56
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        Me.cmdRefresh.Visible = False
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(12, 455)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(53, 48)
        Me.cmdEdit.TabIndex = 54
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        Me.cmdEdit.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(820, 567)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(93, 30)
        Me.cmdSave.TabIndex = 53
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(74, 311)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 15)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Entschädigtanzahl"
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArtikel.Location = New System.Drawing.Point(77, 135)
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.Size = New System.Drawing.Size(836, 160)
        Me.dgArtikel.TabIndex = 47
        '
        'txtAnzahl
        '
        Me.txtAnzahl.Location = New System.Drawing.Point(194, 307)
        Me.txtAnzahl.Name = "txtAnzahl"
        Me.txtAnzahl.Size = New System.Drawing.Size(83, 20)
        Me.txtAnzahl.TabIndex = 46
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(143, 104)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(528, 21)
        Me.cboArtikel.TabIndex = 42
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(311, 310)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Entschadungsdatum"
        '
        'dtDatum
        '
        Me.dtDatum.Location = New System.Drawing.Point(453, 307)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(227, 20)
        Me.dtDatum.TabIndex = 68
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.lagersoftbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(0, 1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1177, 72)
        Me.lblTitle.TabIndex = 70
        Me.lblTitle.Text = "Entschädung eintragen"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmEntschadung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(991, 660)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dtDatum)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEintragen)
        Me.Controls.Add(Me.dgEntschadigt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtBemerkung)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgArtikel)
        Me.Controls.Add(Me.txtAnzahl)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmEntschadung"
        Me.Text = "FrmEntschadung"
        CType(Me.dgEntschadigt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdEintragen As System.Windows.Forms.Button
    Friend WithEvents dgEntschadigt As System.Windows.Forms.DataGridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgArtikel As System.Windows.Forms.DataGridView
    Friend WithEvents txtAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
End Namespace
