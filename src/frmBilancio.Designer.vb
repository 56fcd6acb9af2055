<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilancio
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvBilancio = New System.Windows.Forms.DataGridView
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnStampa = New System.Windows.Forms.Button
        Me.btnArchivia = New System.Windows.Forms.Button
        Me.btnSalva = New System.Windows.Forms.Button
        Me.btnChiudi = New System.Windows.Forms.Button
        CType(Me.dgvBilancio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvBilancio
        '
        Me.dgvBilancio.AllowUserToAddRows = False
        Me.dgvBilancio.AllowUserToDeleteRows = False
        Me.dgvBilancio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvBilancio.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBilancio.Location = New System.Drawing.Point(12, 12)
        Me.dgvBilancio.Name = "dgvBilancio"
        Me.dgvBilancio.Size = New System.Drawing.Size(610, 330)
        Me.dgvBilancio.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnOk.Image = My.Resources.Immagini.Ok
        Me.btnOk.Location = New System.Drawing.Point(150, 352)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnStampa
        '
        Me.btnStampa.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStampa.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnStampa.Image = My.Resources.Immagini.Stampa
        Me.btnStampa.Location = New System.Drawing.Point(150, 352)
        Me.btnStampa.Name = "btnStampa"
        Me.btnStampa.Size = New System.Drawing.Size(75, 23)
        Me.btnStampa.TabIndex = 2
        Me.btnStampa.Text = "Stampa"
        Me.btnStampa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnStampa.UseVisualStyleBackColor = False
        '
        'btnArchivia
        '
        Me.btnArchivia.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnArchivia.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnArchivia.Image = My.Resources.Immagini.Archivia
        Me.btnArchivia.Location = New System.Drawing.Point(231, 352)
        Me.btnArchivia.Name = "btnArchivia"
        Me.btnArchivia.Size = New System.Drawing.Size(75, 23)
        Me.btnArchivia.TabIndex = 3
        Me.btnArchivia.Text = "Archivia"
        Me.btnArchivia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnArchivia.UseVisualStyleBackColor = False
        '
        'btnSalva
        '
        Me.btnSalva.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSalva.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnSalva.Image = My.Resources.Immagini.Ok
        Me.btnSalva.Location = New System.Drawing.Point(231, 352)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(75, 23)
        Me.btnSalva.TabIndex = 4
        Me.btnSalva.Text = "Salva"
        Me.btnSalva.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSalva.UseVisualStyleBackColor = False
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnChiudi.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Image = My.Resources.Immagini.uscita
        Me.btnChiudi.Location = New System.Drawing.Point(312, 352)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(75, 23)
        Me.btnChiudi.TabIndex = 5
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChiudi.UseVisualStyleBackColor = False
        '
        'frmBilancio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.CancelButton = Me.btnChiudi
        Me.ClientSize = New System.Drawing.Size(634, 387)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnSalva)
        Me.Controls.Add(Me.btnArchivia)
        Me.Controls.Add(Me.btnStampa)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.dgvBilancio)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmBilancio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bilancio"
        CType(Me.dgvBilancio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvBilancio As System.Windows.Forms.DataGridView
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnStampa As System.Windows.Forms.Button
    Friend WithEvents btnArchivia As System.Windows.Forms.Button
    Friend WithEvents btnSalva As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
End Class
