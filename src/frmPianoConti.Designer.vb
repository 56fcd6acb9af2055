<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPianoConti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPianoConti))
        Me.tvPiano = New System.Windows.Forms.TreeView()
        Me.gbCerca = New System.Windows.Forms.GroupBox()
        Me.btnAvanti = New System.Windows.Forms.Button()
        Me.btnIndietro = New System.Windows.Forms.Button()
        Me.txtCerca = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbOrdinaCodice = New System.Windows.Forms.ToolStripButton()
        Me.tsbOrdinaNome = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbNuovo = New System.Windows.Forms.ToolStripButton()
        Me.gbCerca.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvPiano
        '
        Me.tvPiano.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvPiano.HideSelection = False
        Me.tvPiano.Location = New System.Drawing.Point(0, 28)
        Me.tvPiano.Name = "tvPiano"
        Me.tvPiano.Size = New System.Drawing.Size(456, 277)
        Me.tvPiano.TabIndex = 1
        '
        'gbCerca
        '
        Me.gbCerca.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCerca.Controls.Add(Me.btnAvanti)
        Me.gbCerca.Controls.Add(Me.btnIndietro)
        Me.gbCerca.Controls.Add(Me.txtCerca)
        Me.gbCerca.Location = New System.Drawing.Point(0, 311)
        Me.gbCerca.Name = "gbCerca"
        Me.gbCerca.Size = New System.Drawing.Size(456, 50)
        Me.gbCerca.TabIndex = 2
        Me.gbCerca.TabStop = False
        Me.gbCerca.Text = "Cerca"
        '
        'btnAvanti
        '
        Me.btnAvanti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvanti.AutoSize = True
        Me.btnAvanti.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAvanti.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnAvanti.Image = My.Resources.Immagini.right
        Me.btnAvanti.Location = New System.Drawing.Point(428, 15)
        Me.btnAvanti.Name = "btnAvanti"
        Me.btnAvanti.Size = New System.Drawing.Size(22, 22)
        Me.btnAvanti.TabIndex = 2
        Me.btnAvanti.UseVisualStyleBackColor = False
        '
        'btnIndietro
        '
        Me.btnIndietro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIndietro.AutoSize = True
        Me.btnIndietro.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnIndietro.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnIndietro.Image = My.Resources.Immagini.left
        Me.btnIndietro.Location = New System.Drawing.Point(400, 15)
        Me.btnIndietro.Name = "btnIndietro"
        Me.btnIndietro.Size = New System.Drawing.Size(22, 22)
        Me.btnIndietro.TabIndex = 1
        Me.btnIndietro.UseVisualStyleBackColor = False
        '
        'txtCerca
        '
        Me.txtCerca.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCerca.Location = New System.Drawing.Point(7, 16)
        Me.txtCerca.Name = "txtCerca"
        Me.txtCerca.Size = New System.Drawing.Size(387, 20)
        Me.txtCerca.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOrdinaCodice, Me.tsbOrdinaNome, Me.ToolStripSeparator7, Me.tsbNuovo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(456, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbOrdinaCodice
        '
        Me.tsbOrdinaCodice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOrdinaCodice.Image = My.Resources.Immagini.sort_123
        Me.tsbOrdinaCodice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOrdinaCodice.Name = "tsbOrdinaCodice"
        Me.tsbOrdinaCodice.Size = New System.Drawing.Size(23, 22)
        Me.tsbOrdinaCodice.Text = "Oridina per codice"
        '
        'tsbOrdinaNome
        '
        Me.tsbOrdinaNome.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOrdinaNome.Image = My.Resources.Immagini.sort_abc
        Me.tsbOrdinaNome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOrdinaNome.Name = "tsbOrdinaNome"
        Me.tsbOrdinaNome.Size = New System.Drawing.Size(23, 22)
        Me.tsbOrdinaNome.Text = "Oridina per nome"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbNuovo
        '
        Me.tsbNuovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNuovo.Image = My.Resources.Immagini.agg
        Me.tsbNuovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuovo.Name = "tsbNuovo"
        Me.tsbNuovo.Size = New System.Drawing.Size(23, 22)
        Me.tsbNuovo.Text = "ToolStripButton1"
        '
        'frmPianoConti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(456, 386)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.gbCerca)
        Me.Controls.Add(Me.tvPiano)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPianoConti"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Piano dei conti"
        Me.gbCerca.ResumeLayout(False)
        Me.gbCerca.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvPiano As System.Windows.Forms.TreeView
    Friend WithEvents gbCerca As System.Windows.Forms.GroupBox
    Friend WithEvents btnAvanti As System.Windows.Forms.Button
    Friend WithEvents btnIndietro As System.Windows.Forms.Button
    Friend WithEvents txtCerca As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNuovo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOrdinaCodice As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOrdinaNome As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator

End Class
