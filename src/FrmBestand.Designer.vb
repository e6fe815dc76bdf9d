Namespace Warehouse
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBestand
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboArtikel = New System.Windows.Forms.ComboBox()
        Me.dgBestand = New System.Windows.Forms.DataGridView()
        Me.lblBestand = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAddArtikel = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        CType(Me.dgBestand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(216, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Artikel"
        Me.Label1.Visible = False
        '
        'cboArtikel
        '
        Me.cboArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArtikel.FormattingEnabled = True
        Me.cboArtikel.Location = New System.Drawing.Point(302, 112)
        Me.cboArtikel.Name = "cboArtikel"
        Me.cboArtikel.Size = New System.Drawing.Size(286, 21)
        Me.cboArtikel.TabIndex = 6
        Me.cboArtikel.Visible = False
        '
        'dgBestand
        '
        Me.dgBestand.AllowUserToAddRows = False
        Me.dgBestand.AllowUserToDeleteRows = False
        Me.dgBestand.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBestand.Location = New System.Drawing.Point(40, 198)
        Me.dgBestand.Name = "dgBestand"
        Me.dgBestand.ReadOnly = True
        Me.dgBestand.Size = New System.Drawing.Size(813, 303)
        Me.dgBestand.TabIndex = 9
        '
        'lblBestand
        '
        Me.lblBestand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBestand.Location = New System.Drawing.Point(302, 138)
        Me.lblBestand.Name = "lblBestand"
        Me.lblBestand.Size = New System.Drawing.Size(285, 22)
        Me.lblBestand.TabIndex = 10
        Me.lblBestand.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(216, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Bestand"
        Me.Label3.Visible = False
        '
        'cmdAddArtikel
        '
        Me.cmdAddArtikel.Location = New System.Drawing.Point(595, 111)
        Me.cmdAddArtikel.Name = "cmdAddArtikel"
        Me.cmdAddArtikel.Size = New System.Drawing.Size(32, 23)
        Me.cmdAddArtikel.TabIndex = 36
        Me.cmdAddArtikel.Text = "..."
        Me.cmdAddArtikel.UseVisualStyleBackColor = True
        Me.cmdAddArtikel.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Image = My.Resources.Resources.mitalinbalkLongPlain
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1149, 72)
        Me.lblTitle.TabIndex = 38
        Me.lblTitle.Text = "Bestand"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmBestand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(875, 513)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdAddArtikel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblBestand)
        Me.Controls.Add(Me.dgBestand)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboArtikel)
        Me.Name = "FrmBestand"
        Me.Text = "FrmBestand"
        CType(Me.dgBestand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents dgBestand As System.Windows.Forms.DataGridView
    Friend WithEvents lblBestand As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdAddArtikel As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
End Namespace
