Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHersteller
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
        Me.CmdNeu = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtHerstellerBeschreibung = New System.Windows.Forms.TextBox
        Me.dgHersteller = New System.Windows.Forms.DataGridView
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAktualisieren = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.txtHerstellerName = New System.Windows.Forms.TextBox
        Me.txtHerstellerNummer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdZuruck = New System.Windows.Forms.Button
        Me.cmdZurück = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        CType(Me.dgHersteller, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdNeu
        '
        Me.CmdNeu.Location = New System.Drawing.Point(723, 89)
        Me.CmdNeu.Name = "CmdNeu"
        Me.CmdNeu.Size = New System.Drawing.Size(53, 52)
        Me.CmdNeu.TabIndex = 41
        Me.CmdNeu.Text = "Neu"
        Me.CmdNeu.UseVisualStyleBackColor = True
        Me.CmdNeu.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(175, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 15)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Beschreibung"
        '
        'txtHerstellerBeschreibung
        '
        Me.txtHerstellerBeschreibung.Location = New System.Drawing.Point(275, 154)
        Me.txtHerstellerBeschreibung.Multiline = True
        Me.txtHerstellerBeschreibung.Name = "txtHerstellerBeschreibung"
        Me.txtHerstellerBeschreibung.Size = New System.Drawing.Size(318, 49)
        Me.txtHerstellerBeschreibung.TabIndex = 39
        '
        'dgHersteller
        '
        Me.dgHersteller.AllowUserToAddRows = False
        Me.dgHersteller.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgHersteller.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgHersteller.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgHersteller.Location = New System.Drawing.Point(42, 305)
        Me.dgHersteller.Name = "dgHersteller"
        Me.dgHersteller.ReadOnly = True
        Me.dgHersteller.Size = New System.Drawing.Size(659, 238)
        Me.dgHersteller.TabIndex = 38
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(723, 391)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(53, 52)
        Me.cmdDelete.TabIndex = 37
        Me.cmdDelete.Text = "Entfernen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdAktualisieren
        '
        Me.cmdAktualisieren.Location = New System.Drawing.Point(333, 221)
        Me.cmdAktualisieren.Name = "cmdAktualisieren"
        Me.cmdAktualisieren.Size = New System.Drawing.Size(53, 52)
        Me.cmdAktualisieren.TabIndex = 36
        Me.cmdAktualisieren.Text = "Aktualisieren"
        Me.cmdAktualisieren.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(721, 334)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(55, 51)
        Me.cmdEdit.TabIndex = 35
        Me.cmdEdit.Text = "Änderen"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(274, 221)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(53, 52)
        Me.cmdSave.TabIndex = 33
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtHerstellerName
        '
        Me.txtHerstellerName.Location = New System.Drawing.Point(274, 125)
        Me.txtHerstellerName.Name = "txtHerstellerName"
        Me.txtHerstellerName.Size = New System.Drawing.Size(319, 20)
        Me.txtHerstellerName.TabIndex = 32
        '
        'txtHerstellerNummer
        '
        Me.txtHerstellerNummer.Location = New System.Drawing.Point(274, 97)
        Me.txtHerstellerNummer.Name = "txtHerstellerNummer"
        Me.txtHerstellerNummer.Size = New System.Drawing.Size(86, 20)
        Me.txtHerstellerNummer.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(176, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Hersteller Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(174, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Hersteller Nr."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(39, 280)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Herstellerlist"
        '
        'cmdZuruck
        '
        Me.cmdZuruck.Location = New System.Drawing.Point(648, 93)
        Me.cmdZuruck.Name = "cmdZuruck"
        Me.cmdZuruck.Size = New System.Drawing.Size(53, 52)
        Me.cmdZuruck.TabIndex = 43
        Me.cmdZuruck.Text = "Abbrechen"
        Me.cmdZuruck.UseVisualStyleBackColor = True
        Me.cmdZuruck.Visible = False
        '
        'cmdZurück
        '
        Me.cmdZurück.Location = New System.Drawing.Point(332, 221)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(53, 52)
        Me.cmdZurück.TabIndex = 34
        Me.cmdZurück.Text = "Abbrechen"
        Me.cmdZurück.UseVisualStyleBackColor = True
        Me.cmdZurück.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.mitalinbalkLongPlain
        Me.lblTitle.Location = New System.Drawing.Point(-2, -1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(988, 72)
        Me.lblTitle.TabIndex = 44
        Me.lblTitle.Text = "Hersteller"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmHersteller
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(799, 572)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdZuruck)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdNeu)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtHerstellerBeschreibung)
        Me.Controls.Add(Me.dgHersteller)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAktualisieren)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtHerstellerName)
        Me.Controls.Add(Me.txtHerstellerNummer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmHersteller"
        Me.Text = "FrmHerrsteller"
        CType(Me.dgHersteller, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdNeu As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHerstellerBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents dgHersteller As System.Windows.Forms.DataGridView
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAktualisieren As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtHerstellerName As System.Windows.Forms.TextBox
    Friend WithEvents txtHerstellerNummer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdZuruck As System.Windows.Forms.Button
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
End Namespace
