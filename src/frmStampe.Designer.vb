<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStampe))
        Me.btnAnnulla = New System.Windows.Forms.Button
        Me.btnStampa = New System.Windows.Forms.Button
        Me.tabStampe = New TabControl
        Me.tabLibroGiornale = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtpLibroGiornaleAl = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpLibroGiornaleDal = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabSchedaConto = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtSchedaContoConto_ID = New System.Windows.Forms.TextBox
        Me.btnCerca = New System.Windows.Forms.Button
        Me.txtSchedaContoConto = New System.Windows.Forms.TextBox
        Me.txtSchedaContoCodice = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.dtpSchedaContoAl = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpSchedaContoDal = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.tabSituazioneContabile = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.dtpSituazioneAl = New System.Windows.Forms.DateTimePicker
        Me.Label9 = New System.Windows.Forms.Label
        Me.dtpSituazioneDal = New System.Windows.Forms.DateTimePicker
        Me.Label10 = New System.Windows.Forms.Label
        Me.tabAltro = New System.Windows.Forms.TabPage
        Me.rbPianoConti = New System.Windows.Forms.RadioButton
        Me.tabStampe.SuspendLayout()
        Me.tabLibroGiornale.SuspendLayout()
        Me.tabSchedaConto.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabSituazioneContabile.SuspendLayout()
        Me.tabAltro.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAnnulla.AutoSize = True
        Me.btnAnnulla.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAnnulla.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Image = My.Resources.Immagini.Annulla
        Me.btnAnnulla.Location = New System.Drawing.Point(195, 248)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(68, 23)
        Me.btnAnnulla.TabIndex = 2
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAnnulla.UseVisualStyleBackColor = False
        '
        'btnStampa
        '
        Me.btnStampa.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStampa.AutoSize = True
        Me.btnStampa.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnStampa.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnStampa.Image = My.Resources.Immagini.Ok
        Me.btnStampa.Location = New System.Drawing.Point(120, 248)
        Me.btnStampa.Name = "btnStampa"
        Me.btnStampa.Size = New System.Drawing.Size(69, 23)
        Me.btnStampa.TabIndex = 1
        Me.btnStampa.Text = "Stampa"
        Me.btnStampa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnStampa.UseVisualStyleBackColor = False
        '
        'tabStampe
        '
        Me.tabStampe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabStampe.Controls.Add(Me.tabLibroGiornale)
        Me.tabStampe.Controls.Add(Me.tabSchedaConto)
        Me.tabStampe.Controls.Add(Me.tabSituazioneContabile)
        Me.tabStampe.Controls.Add(Me.tabAltro)
        Me.tabStampe.Location = New System.Drawing.Point(0, 0)
        Me.tabStampe.Name = "tabStampe"
        Me.tabStampe.SelectedIndex = 0
        Me.tabStampe.Size = New System.Drawing.Size(402, 242)
        Me.tabStampe.TabIndex = 3
        '
        'tabLibroGiornale
        '
        Me.tabLibroGiornale.Controls.Add(Me.Label3)
        Me.tabLibroGiornale.Controls.Add(Me.dtpLibroGiornaleAl)
        Me.tabLibroGiornale.Controls.Add(Me.Label2)
        Me.tabLibroGiornale.Controls.Add(Me.dtpLibroGiornaleDal)
        Me.tabLibroGiornale.Controls.Add(Me.Label1)
        Me.tabLibroGiornale.Location = New System.Drawing.Point(4, 25)
        Me.tabLibroGiornale.Name = "tabLibroGiornale"
        Me.tabLibroGiornale.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLibroGiornale.Size = New System.Drawing.Size(394, 213)
        Me.tabLibroGiornale.TabIndex = 0
        Me.tabLibroGiornale.Text = "Libro giornale"
        Me.tabLibroGiornale.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Periodo:"
        '
        'dtpLibroGiornaleAl
        '
        Me.dtpLibroGiornaleAl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLibroGiornaleAl.Location = New System.Drawing.Point(167, 33)
        Me.dtpLibroGiornaleAl.Name = "dtpLibroGiornaleAl"
        Me.dtpLibroGiornaleAl.Size = New System.Drawing.Size(88, 20)
        Me.dtpLibroGiornaleAl.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "al"
        '
        'dtpLibroGiornaleDal
        '
        Me.dtpLibroGiornaleDal.CustomFormat = ""
        Me.dtpLibroGiornaleDal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLibroGiornaleDal.Location = New System.Drawing.Point(35, 33)
        Me.dtpLibroGiornaleDal.Name = "dtpLibroGiornaleDal"
        Me.dtpLibroGiornaleDal.Size = New System.Drawing.Size(88, 20)
        Me.dtpLibroGiornaleDal.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "dal"
        '
        'tabSchedaConto
        '
        Me.tabSchedaConto.Controls.Add(Me.GroupBox1)
        Me.tabSchedaConto.Controls.Add(Me.btnCerca)
        Me.tabSchedaConto.Controls.Add(Me.txtSchedaContoConto)
        Me.tabSchedaConto.Controls.Add(Me.txtSchedaContoCodice)
        Me.tabSchedaConto.Controls.Add(Me.Label7)
        Me.tabSchedaConto.Controls.Add(Me.Label4)
        Me.tabSchedaConto.Controls.Add(Me.dtpSchedaContoAl)
        Me.tabSchedaConto.Controls.Add(Me.Label5)
        Me.tabSchedaConto.Controls.Add(Me.dtpSchedaContoDal)
        Me.tabSchedaConto.Controls.Add(Me.Label6)
        Me.tabSchedaConto.Location = New System.Drawing.Point(4, 25)
        Me.tabSchedaConto.Name = "tabSchedaConto"
        Me.tabSchedaConto.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSchedaConto.Size = New System.Drawing.Size(394, 213)
        Me.tabSchedaConto.TabIndex = 1
        Me.tabSchedaConto.Text = "Scheda conto"
        Me.tabSchedaConto.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSchedaContoConto_ID)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(63, 49)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hide"
        Me.GroupBox1.Visible = False
        '
        'txtSchedaContoConto_ID
        '
        Me.txtSchedaContoConto_ID.Location = New System.Drawing.Point(6, 19)
        Me.txtSchedaContoConto_ID.Name = "txtSchedaContoConto_ID"
        Me.txtSchedaContoConto_ID.Size = New System.Drawing.Size(51, 20)
        Me.txtSchedaContoConto_ID.TabIndex = 12
        '
        'btnCerca
        '
        Me.btnCerca.AutoSize = True
        Me.btnCerca.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnCerca.Image = CType(resources.GetObject("btnCerca.Image"), System.Drawing.Image)
        Me.btnCerca.Location = New System.Drawing.Point(233, 73)
        Me.btnCerca.Name = "btnCerca"
        Me.btnCerca.Size = New System.Drawing.Size(22, 22)
        Me.btnCerca.TabIndex = 18
        Me.btnCerca.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCerca.UseVisualStyleBackColor = False
        '
        'txtSchedaContoConto
        '
        Me.txtSchedaContoConto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtSchedaContoConto.Location = New System.Drawing.Point(63, 75)
        Me.txtSchedaContoConto.Name = "txtSchedaContoConto"
        Me.txtSchedaContoConto.ReadOnly = True
        Me.txtSchedaContoConto.Size = New System.Drawing.Size(164, 20)
        Me.txtSchedaContoConto.TabIndex = 17
        '
        'txtSchedaContoCodice
        '
        Me.txtSchedaContoCodice.Location = New System.Drawing.Point(8, 75)
        Me.txtSchedaContoCodice.Name = "txtSchedaContoCodice"
        Me.txtSchedaContoCodice.Size = New System.Drawing.Size(51, 20)
        Me.txtSchedaContoCodice.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Conto:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Periodo:"
        '
        'dtpSchedaContoAl
        '
        Me.dtpSchedaContoAl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSchedaContoAl.Location = New System.Drawing.Point(167, 33)
        Me.dtpSchedaContoAl.Name = "dtpSchedaContoAl"
        Me.dtpSchedaContoAl.Size = New System.Drawing.Size(88, 20)
        Me.dtpSchedaContoAl.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(140, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "al"
        '
        'dtpSchedaContoDal
        '
        Me.dtpSchedaContoDal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSchedaContoDal.Location = New System.Drawing.Point(35, 33)
        Me.dtpSchedaContoDal.Name = "dtpSchedaContoDal"
        Me.dtpSchedaContoDal.Size = New System.Drawing.Size(88, 20)
        Me.dtpSchedaContoDal.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "dal"
        '
        'tabSituazioneContabile
        '
        Me.tabSituazioneContabile.Controls.Add(Me.Label8)
        Me.tabSituazioneContabile.Controls.Add(Me.dtpSituazioneAl)
        Me.tabSituazioneContabile.Controls.Add(Me.Label9)
        Me.tabSituazioneContabile.Controls.Add(Me.dtpSituazioneDal)
        Me.tabSituazioneContabile.Controls.Add(Me.Label10)
        Me.tabSituazioneContabile.Location = New System.Drawing.Point(4, 25)
        Me.tabSituazioneContabile.Name = "tabSituazioneContabile"
        Me.tabSituazioneContabile.Size = New System.Drawing.Size(394, 213)
        Me.tabSituazioneContabile.TabIndex = 2
        Me.tabSituazioneContabile.Text = "Situazione contabile"
        Me.tabSituazioneContabile.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Periodo:"
        '
        'dtpSituazioneAl
        '
        Me.dtpSituazioneAl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSituazioneAl.Location = New System.Drawing.Point(167, 33)
        Me.dtpSituazioneAl.Name = "dtpSituazioneAl"
        Me.dtpSituazioneAl.Size = New System.Drawing.Size(88, 20)
        Me.dtpSituazioneAl.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(140, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "al"
        '
        'dtpSituazioneDal
        '
        Me.dtpSituazioneDal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSituazioneDal.Location = New System.Drawing.Point(35, 33)
        Me.dtpSituazioneDal.Name = "dtpSituazioneDal"
        Me.dtpSituazioneDal.Size = New System.Drawing.Size(88, 20)
        Me.dtpSituazioneDal.TabIndex = 13
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "dal"
        '
        'tabAltro
        '
        Me.tabAltro.Controls.Add(Me.rbPianoConti)
        Me.tabAltro.Location = New System.Drawing.Point(4, 25)
        Me.tabAltro.Name = "tabAltro"
        Me.tabAltro.Size = New System.Drawing.Size(394, 213)
        Me.tabAltro.TabIndex = 3
        Me.tabAltro.Text = "Altro"
        Me.tabAltro.UseVisualStyleBackColor = True
        '
        'rbPianoConti
        '
        Me.rbPianoConti.AutoSize = True
        Me.rbPianoConti.Checked = True
        Me.rbPianoConti.Location = New System.Drawing.Point(8, 12)
        Me.rbPianoConti.Name = "rbPianoConti"
        Me.rbPianoConti.Size = New System.Drawing.Size(95, 17)
        Me.rbPianoConti.TabIndex = 1
        Me.rbPianoConti.TabStop = True
        Me.rbPianoConti.Text = "Piano dei conti"
        Me.rbPianoConti.UseVisualStyleBackColor = True
        '
        'frmStampe
        '
        Me.AcceptButton = Me.btnStampa
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(402, 280)
        Me.Controls.Add(Me.tabStampe)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnStampa)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmStampe"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stampa"
        Me.tabStampe.ResumeLayout(False)
        Me.tabLibroGiornale.ResumeLayout(False)
        Me.tabLibroGiornale.PerformLayout()
        Me.tabSchedaConto.ResumeLayout(False)
        Me.tabSchedaConto.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabSituazioneContabile.ResumeLayout(False)
        Me.tabSituazioneContabile.PerformLayout()
        Me.tabAltro.ResumeLayout(False)
        Me.tabAltro.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents btnStampa As System.Windows.Forms.Button
    Friend WithEvents tabStampe As TabControl
    Friend WithEvents tabLibroGiornale As System.Windows.Forms.TabPage
    Friend WithEvents tabSchedaConto As System.Windows.Forms.TabPage
    Friend WithEvents tabSituazioneContabile As System.Windows.Forms.TabPage
    Friend WithEvents tabAltro As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpLibroGiornaleAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpLibroGiornaleDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSchedaContoConto_ID As System.Windows.Forms.TextBox
    Friend WithEvents btnCerca As System.Windows.Forms.Button
    Friend WithEvents txtSchedaContoConto As System.Windows.Forms.TextBox
    Friend WithEvents txtSchedaContoCodice As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpSchedaContoAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpSchedaContoDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpSituazioneAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtpSituazioneDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rbPianoConti As System.Windows.Forms.RadioButton
End Class
