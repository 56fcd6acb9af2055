<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnomalie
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnomalie))
        Me.dgvAnomalie = New System.Windows.Forms.DataGridView
        Me.btnAction = New System.Windows.Forms.Button
        Me.btnChiudi = New System.Windows.Forms.Button
        Me.btnIndietro = New System.Windows.Forms.Button
        CType(Me.dgvAnomalie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAnomalie
        '
        Me.dgvAnomalie.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAnomalie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnomalie.Location = New System.Drawing.Point(7, 5)
        Me.dgvAnomalie.Name = "dgvAnomalie"
        Me.dgvAnomalie.Size = New System.Drawing.Size(367, 260)
        Me.dgvAnomalie.TabIndex = 0
        '
        'btnAction
        '
        Me.btnAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAction.AutoSize = True
        Me.btnAction.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnAction.Image = CType(resources.GetObject("btnAction.Image"), System.Drawing.Image)
        Me.btnAction.Location = New System.Drawing.Point(313, 270)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(61, 23)
        Me.btnAction.TabIndex = 1
        Me.btnAction.Text = "Cerca"
        Me.btnAction.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAction.UseVisualStyleBackColor = False
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnChiudi.AutoSize = True
        Me.btnChiudi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnChiudi.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Image = My.Resources.Immagini.uscita
        Me.btnChiudi.Location = New System.Drawing.Point(248, 270)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(59, 23)
        Me.btnChiudi.TabIndex = 2
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChiudi.UseVisualStyleBackColor = False
        '
        'btnIndietro
        '
        Me.btnIndietro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIndietro.AutoSize = True
        Me.btnIndietro.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnIndietro.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnIndietro.Image = My.Resources.Immagini.left
        Me.btnIndietro.Location = New System.Drawing.Point(174, 270)
        Me.btnIndietro.Name = "btnIndietro"
        Me.btnIndietro.Size = New System.Drawing.Size(68, 23)
        Me.btnIndietro.TabIndex = 3
        Me.btnIndietro.Text = "Indietro"
        Me.btnIndietro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnIndietro.UseVisualStyleBackColor = False
        '
        'frmAnomalie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.CancelButton = Me.btnChiudi
        Me.ClientSize = New System.Drawing.Size(380, 302)
        Me.Controls.Add(Me.btnIndietro)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnAction)
        Me.Controls.Add(Me.dgvAnomalie)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmAnomalie"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cerca anomalie"
        CType(Me.dgvAnomalie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvAnomalie As System.Windows.Forms.DataGridView
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents btnIndietro As System.Windows.Forms.Button
End Class
