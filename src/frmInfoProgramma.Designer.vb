<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoProgramma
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoProgramma))
        Me.pctIcona = New System.Windows.Forms.PictureBox
        Me.lblTitolo = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnChiudi = New System.Windows.Forms.Button
        Me.lblAC = New System.Windows.Forms.Label
        Me.lblSN = New System.Windows.Forms.Label
        Me.lblVersione = New System.Windows.Forms.Label
        Me.lblLicenza = New System.Windows.Forms.Label
        Me.lblGaranzia = New System.Windows.Forms.Label
        Me.lblLeggimi = New System.Windows.Forms.Label
        CType(Me.pctIcona, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pctIcona
        '
        Me.pctIcona.Image = CType(resources.GetObject("pctIcona.Image"), System.Drawing.Image)
        Me.pctIcona.Location = New System.Drawing.Point(12, 12)
        Me.pctIcona.Name = "pctIcona"
        Me.pctIcona.Size = New System.Drawing.Size(76, 83)
        Me.pctIcona.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctIcona.TabIndex = 0
        Me.pctIcona.TabStop = False
        '
        'lblTitolo
        '
        Me.lblTitolo.AutoSize = True
        Me.lblTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.Location = New System.Drawing.Point(93, 12)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(369, 25)
        Me.lblTitolo.TabIndex = 0
        Me.lblTitolo.Text = "Zenverel - Gestione della contabilità"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(95, 46)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(146, 13)
        Me.lblCopyright.TabIndex = 1
        Me.lblCopyright.Text = "Copyright: 2007 GARRAREX S.r.l."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Versione:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Serial number:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Active code:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(109, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(287, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "File di informazioni sul programma:"
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnChiudi.AutoSize = True
        Me.btnChiudi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnChiudi.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Image = My.Resources.Immagini.uscita
        Me.btnChiudi.Location = New System.Drawing.Point(223, 298)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(59, 23)
        Me.btnChiudi.TabIndex = 12
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChiudi.UseVisualStyleBackColor = False
        '
        'lblAC
        '
        Me.lblAC.AutoSize = True
        Me.lblAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAC.Location = New System.Drawing.Point(100, 146)
        Me.lblAC.Name = "lblAC"
        Me.lblAC.Size = New System.Drawing.Size(67, 13)
        Me.lblAC.TabIndex = 7
        Me.lblAC.Text = "Active code:"
        '
        'lblSN
        '
        Me.lblSN.AutoSize = True
        Me.lblSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSN.Location = New System.Drawing.Point(100, 122)
        Me.lblSN.Name = "lblSN"
        Me.lblSN.Size = New System.Drawing.Size(74, 13)
        Me.lblSN.TabIndex = 5
        Me.lblSN.Text = "Serial number:"
        '
        'lblVersione
        '
        Me.lblVersione.AutoSize = True
        Me.lblVersione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersione.Location = New System.Drawing.Point(100, 98)
        Me.lblVersione.Name = "lblVersione"
        Me.lblVersione.Size = New System.Drawing.Size(51, 13)
        Me.lblVersione.TabIndex = 3
        Me.lblVersione.Text = "Versione:"
        '
        'lblLicenza
        '
        Me.lblLicenza.AutoSize = True
        Me.lblLicenza.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLicenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenza.ForeColor = System.Drawing.Color.Blue
        Me.lblLicenza.Location = New System.Drawing.Point(227, 206)
        Me.lblLicenza.Name = "lblLicenza"
        Me.lblLicenza.Size = New System.Drawing.Size(44, 13)
        Me.lblLicenza.TabIndex = 9
        Me.lblLicenza.Text = "Licenza"
        '
        'lblGaranzia
        '
        Me.lblGaranzia.AutoSize = True
        Me.lblGaranzia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGaranzia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGaranzia.ForeColor = System.Drawing.Color.Blue
        Me.lblGaranzia.Location = New System.Drawing.Point(225, 231)
        Me.lblGaranzia.Name = "lblGaranzia"
        Me.lblGaranzia.Size = New System.Drawing.Size(49, 13)
        Me.lblGaranzia.TabIndex = 10
        Me.lblGaranzia.Text = "Garanzia"
        '
        'lblLeggimi
        '
        Me.lblLeggimi.AutoSize = True
        Me.lblLeggimi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLeggimi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeggimi.ForeColor = System.Drawing.Color.Blue
        Me.lblLeggimi.Location = New System.Drawing.Point(228, 256)
        Me.lblLeggimi.Name = "lblLeggimi"
        Me.lblLeggimi.Size = New System.Drawing.Size(43, 13)
        Me.lblLeggimi.TabIndex = 11
        Me.lblLeggimi.Text = "Leggimi"
        '
        'frmInfoProgramma
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(504, 328)
        Me.Controls.Add(Me.lblLeggimi)
        Me.Controls.Add(Me.lblGaranzia)
        Me.Controls.Add(Me.lblLicenza)
        Me.Controls.Add(Me.lblAC)
        Me.Controls.Add(Me.lblSN)
        Me.Controls.Add(Me.lblVersione)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblTitolo)
        Me.Controls.Add(Me.pctIcona)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfoProgramma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informazioni sul programma"
        CType(Me.pctIcona, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pctIcona As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitolo As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents lblAC As System.Windows.Forms.Label
    Friend WithEvents lblSN As System.Windows.Forms.Label
    Friend WithEvents lblVersione As System.Windows.Forms.Label
    Friend WithEvents lblLicenza As System.Windows.Forms.Label
    Friend WithEvents lblGaranzia As System.Windows.Forms.Label
    Friend WithEvents lblLeggimi As System.Windows.Forms.Label
End Class
