<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModConto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModConto))
        Me.btnAnnulla = New System.Windows.Forms.Button
        Me.btnSalva = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCodice = New System.Windows.Forms.TextBox
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtNRiga = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescrizione = New System.Windows.Forms.TextBox
        Me.btnCerca = New System.Windows.Forms.Button
        Me.gbHide = New System.Windows.Forms.GroupBox
        Me.txtSalva = New System.Windows.Forms.TextBox
        Me.txtBilancioID = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbSegno = New System.Windows.Forms.ComboBox
        Me.cmbNatura = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbTipo = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbLivelli = New System.Windows.Forms.ComboBox
        Me.gbHide.SuspendLayout()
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
        Me.btnAnnulla.Location = New System.Drawing.Point(201, 205)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(68, 23)
        Me.btnAnnulla.TabIndex = 17
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAnnulla.UseVisualStyleBackColor = False
        '
        'btnSalva
        '
        Me.btnSalva.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSalva.AutoSize = True
        Me.btnSalva.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSalva.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnSalva.Image = My.Resources.Immagini.Ok
        Me.btnSalva.Location = New System.Drawing.Point(135, 205)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(60, 23)
        Me.btnSalva.TabIndex = 16
        Me.btnSalva.Text = "Salva"
        Me.btnSalva.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSalva.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Codice:"
        '
        'txtCodice
        '
        Me.txtCodice.Location = New System.Drawing.Point(124, 10)
        Me.txtCodice.Name = "txtCodice"
        Me.txtCodice.Size = New System.Drawing.Size(258, 20)
        Me.txtCodice.TabIndex = 1
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(124, 36)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(258, 20)
        Me.txtNome.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Nome:"
        '
        'txtNRiga
        '
        Me.txtNRiga.Location = New System.Drawing.Point(124, 62)
        Me.txtNRiga.Name = "txtNRiga"
        Me.txtNRiga.Size = New System.Drawing.Size(41, 20)
        Me.txtNRiga.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Riga di bilancio:"
        '
        'txtDescrizione
        '
        Me.txtDescrizione.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtDescrizione.Location = New System.Drawing.Point(169, 62)
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.txtDescrizione.ReadOnly = True
        Me.txtDescrizione.Size = New System.Drawing.Size(180, 20)
        Me.txtDescrizione.TabIndex = 7
        '
        'btnCerca
        '
        Me.btnCerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btnCerca.Image = My.Resources.Immagini.Cerca
        Me.btnCerca.Location = New System.Drawing.Point(354, 59)
        Me.btnCerca.Name = "btnCerca"
        Me.btnCerca.Size = New System.Drawing.Size(28, 23)
        Me.btnCerca.TabIndex = 6
        Me.btnCerca.UseVisualStyleBackColor = False
        '
        'gbHide
        '
        Me.gbHide.Controls.Add(Me.txtSalva)
        Me.gbHide.Controls.Add(Me.txtBilancioID)
        Me.gbHide.Location = New System.Drawing.Point(289, 96)
        Me.gbHide.Name = "gbHide"
        Me.gbHide.Size = New System.Drawing.Size(170, 40)
        Me.gbHide.TabIndex = 18
        Me.gbHide.TabStop = False
        Me.gbHide.Text = "gbHide"
        Me.gbHide.Visible = False
        '
        'txtSalva
        '
        Me.txtSalva.Location = New System.Drawing.Point(77, 16)
        Me.txtSalva.Name = "txtSalva"
        Me.txtSalva.Size = New System.Drawing.Size(68, 20)
        Me.txtSalva.TabIndex = 1
        Me.txtSalva.Text = "txtSalva"
        '
        'txtBilancioID
        '
        Me.txtBilancioID.Location = New System.Drawing.Point(3, 16)
        Me.txtBilancioID.Name = "txtBilancioID"
        Me.txtBilancioID.Size = New System.Drawing.Size(68, 20)
        Me.txtBilancioID.TabIndex = 0
        Me.txtBilancioID.Text = "txtBilancioID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Segno:"
        '
        'cmbSegno
        '
        Me.cmbSegno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSegno.FormattingEnabled = True
        Me.cmbSegno.Items.AddRange(New Object() {"+", "-"})
        Me.cmbSegno.Location = New System.Drawing.Point(124, 88)
        Me.cmbSegno.Name = "cmbSegno"
        Me.cmbSegno.Size = New System.Drawing.Size(49, 21)
        Me.cmbSegno.TabIndex = 9
        '
        'cmbNatura
        '
        Me.cmbNatura.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNatura.FormattingEnabled = True
        Me.cmbNatura.Items.AddRange(New Object() {"Patrimoniale", "Economica"})
        Me.cmbNatura.Location = New System.Drawing.Point(124, 115)
        Me.cmbNatura.Name = "cmbNatura"
        Me.cmbNatura.Size = New System.Drawing.Size(159, 21)
        Me.cmbNatura.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Natura:"
        '
        'cmbTipo
        '
        Me.cmbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo.FormattingEnabled = True
        Me.cmbTipo.Items.AddRange(New Object() {"Attività", "Passività", "Costi", "Ricavi"})
        Me.cmbTipo.Location = New System.Drawing.Point(124, 142)
        Me.cmbTipo.Name = "cmbTipo"
        Me.cmbTipo.Size = New System.Drawing.Size(159, 21)
        Me.cmbTipo.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Tipo:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 173)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Numero di livelli visibili:"
        '
        'cmbLivelli
        '
        Me.cmbLivelli.FormattingEnabled = True
        Me.cmbLivelli.Items.AddRange(New Object() {"[Tutti]", "[Nessuno]"})
        Me.cmbLivelli.Location = New System.Drawing.Point(124, 170)
        Me.cmbLivelli.Name = "cmbLivelli"
        Me.cmbLivelli.Size = New System.Drawing.Size(159, 21)
        Me.cmbLivelli.TabIndex = 15
        '
        'frmModConto
        '
        Me.AcceptButton = Me.btnSalva
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(405, 240)
        Me.Controls.Add(Me.cmbLivelli)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbTipo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbNatura)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbSegno)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.gbHide)
        Me.Controls.Add(Me.btnCerca)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.txtNRiga)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCodice)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnSalva)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmModConto"
        Me.ShowInTaskbar = False
        Me.Text = "Inserisci/modifica il conto"
        Me.gbHide.ResumeLayout(False)
        Me.gbHide.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents btnSalva As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodice As System.Windows.Forms.TextBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNRiga As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents btnCerca As System.Windows.Forms.Button
    Friend WithEvents gbHide As System.Windows.Forms.GroupBox
    Friend WithEvents txtBilancioID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbSegno As System.Windows.Forms.ComboBox
    Friend WithEvents txtSalva As System.Windows.Forms.TextBox
    Friend WithEvents cmbNatura As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbLivelli As System.Windows.Forms.ComboBox
End Class
