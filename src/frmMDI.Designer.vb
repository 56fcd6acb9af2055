<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StampaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.BilancioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.LibroGiornaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SchedaContoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SituazioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AltroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CambiaDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.GestioneManualeBilanciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreaRegistrazioneDiAperturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreaRegistrazioneDiChiusuraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CercaAnomalieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.GuidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InformazioniSulProgrammaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GARRAREXSrlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.tsbEspandi = New System.Windows.Forms.ToolStripButton
        Me.tsbRiduci = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOrdinaCodice = New System.Windows.Forms.ToolStripButton
        Me.tsbOrdinaNome = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNuovo = New System.Windows.Forms.ToolStripButton
        Me.tsbModifica = New System.Windows.Forms.ToolStripButton
        Me.tsbElimina = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLabel = New System.Windows.Forms.ToolStripLabel
        Me.tsbAnno = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.tsbBlocca = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.gbCerca = New System.Windows.Forms.GroupBox
        Me.btnAvanti = New System.Windows.Forms.Button
        Me.btnIndietro = New System.Windows.Forms.Button
        Me.txtCerca = New System.Windows.Forms.TextBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabFinestre = New TabControl
        Me.tpPianoConti = New System.Windows.Forms.TabPage
        Me.tvPiano = New System.Windows.Forms.TreeView
        Me.tpPrimaNota = New System.Windows.Forms.TabPage
        Me.tvPrimaNota = New System.Windows.Forms.TreeView
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.gbCerca.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabFinestre.SuspendLayout()
        Me.tpPianoConti.SuspendLayout()
        Me.tpPrimaNota.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.StampaMenu, Me.ToolsMenu, Me.InfoMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(635, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.Control
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(35, 20)
        Me.FileMenu.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "E&sci"
        '
        'StampaMenu
        '
        Me.StampaMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StampaMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BilancioToolStripMenuItem, Me.ToolStripSeparator3, Me.LibroGiornaleToolStripMenuItem, Me.SchedaContoToolStripMenuItem, Me.SituazioneToolStripMenuItem, Me.AltroToolStripMenuItem})
        Me.StampaMenu.Name = "StampaMenu"
        Me.StampaMenu.Size = New System.Drawing.Size(55, 20)
        Me.StampaMenu.Text = "S&tampa"
        '
        'BilancioToolStripMenuItem
        '
        Me.BilancioToolStripMenuItem.Name = "BilancioToolStripMenuItem"
        Me.BilancioToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.BilancioToolStripMenuItem.Text = "&Bilancio..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(189, 6)
        '
        'LibroGiornaleToolStripMenuItem
        '
        Me.LibroGiornaleToolStripMenuItem.Name = "LibroGiornaleToolStripMenuItem"
        Me.LibroGiornaleToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.LibroGiornaleToolStripMenuItem.Text = "&Libro giornale..."
        '
        'SchedaContoToolStripMenuItem
        '
        Me.SchedaContoToolStripMenuItem.Name = "SchedaContoToolStripMenuItem"
        Me.SchedaContoToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SchedaContoToolStripMenuItem.Text = "Scheda &conto..."
        '
        'SituazioneToolStripMenuItem
        '
        Me.SituazioneToolStripMenuItem.Name = "SituazioneToolStripMenuItem"
        Me.SituazioneToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SituazioneToolStripMenuItem.Text = "&Situazione contabile..."
        '
        'AltroToolStripMenuItem
        '
        Me.AltroToolStripMenuItem.Name = "AltroToolStripMenuItem"
        Me.AltroToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.AltroToolStripMenuItem.Text = "&Altro..."
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CambiaDatabaseToolStripMenuItem, Me.ToolStripSeparator5, Me.GestioneManualeBilanciToolStripMenuItem, Me.CreaRegistrazioneDiAperturaToolStripMenuItem, Me.CreaRegistrazioneDiChiusuraToolStripMenuItem, Me.CercaAnomalieToolStripMenuItem, Me.ToolStripSeparator4, Me.OptionsToolStripMenuItem})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(65, 20)
        Me.ToolsMenu.Text = "&Strumenti"
        '
        'CambiaDatabaseToolStripMenuItem
        '
        Me.CambiaDatabaseToolStripMenuItem.Name = "CambiaDatabaseToolStripMenuItem"
        Me.CambiaDatabaseToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.CambiaDatabaseToolStripMenuItem.Text = "Cambia &database..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(226, 6)
        '
        'GestioneManualeBilanciToolStripMenuItem
        '
        Me.GestioneManualeBilanciToolStripMenuItem.Name = "GestioneManualeBilanciToolStripMenuItem"
        Me.GestioneManualeBilanciToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.GestioneManualeBilanciToolStripMenuItem.Text = "&Gestione manuale bilanci..."
        '
        'CreaRegistrazioneDiAperturaToolStripMenuItem
        '
        Me.CreaRegistrazioneDiAperturaToolStripMenuItem.Name = "CreaRegistrazioneDiAperturaToolStripMenuItem"
        Me.CreaRegistrazioneDiAperturaToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.CreaRegistrazioneDiAperturaToolStripMenuItem.Text = "Crea registrazione di a&pertura"
        '
        'CreaRegistrazioneDiChiusuraToolStripMenuItem
        '
        Me.CreaRegistrazioneDiChiusuraToolStripMenuItem.Name = "CreaRegistrazioneDiChiusuraToolStripMenuItem"
        Me.CreaRegistrazioneDiChiusuraToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.CreaRegistrazioneDiChiusuraToolStripMenuItem.Text = "Crea registrazione di &chiusura"
        '
        'CercaAnomalieToolStripMenuItem
        '
        Me.CercaAnomalieToolStripMenuItem.Name = "CercaAnomalieToolStripMenuItem"
        Me.CercaAnomalieToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.CercaAnomalieToolStripMenuItem.Text = "Cerca &anomalie..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(226, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.OptionsToolStripMenuItem.Text = "&Impostazioni..."
        '
        'InfoMenu
        '
        Me.InfoMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.InfoMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GuidaToolStripMenuItem, Me.InformazioniSulProgrammaToolStripMenuItem, Me.GARRAREXSrlToolStripMenuItem})
        Me.InfoMenu.Name = "InfoMenu"
        Me.InfoMenu.Size = New System.Drawing.Size(24, 20)
        Me.InfoMenu.Text = "&?"
        '
        'GuidaToolStripMenuItem
        '
        Me.GuidaToolStripMenuItem.Name = "GuidaToolStripMenuItem"
        Me.GuidaToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.GuidaToolStripMenuItem.Text = "&Guida..."
        '
        'InformazioniSulProgrammaToolStripMenuItem
        '
        Me.InformazioniSulProgrammaToolStripMenuItem.Name = "InformazioniSulProgrammaToolStripMenuItem"
        Me.InformazioniSulProgrammaToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.InformazioniSulProgrammaToolStripMenuItem.Text = "&Informazioni sul programma..."
        '
        'GARRAREXSrlToolStripMenuItem
        '
        Me.GARRAREXSrlToolStripMenuItem.Name = "GARRAREXSrlToolStripMenuItem"
        Me.GARRAREXSrlToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.GARRAREXSrlToolStripMenuItem.Text = "&S.I.E.M. S.r.l. ..."
        '
        'ToolStrip
        '
        Me.ToolStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEspandi, Me.tsbRiduci, Me.ToolStripSeparator7, Me.tsbOrdinaCodice, Me.tsbOrdinaNome, Me.ToolStripSeparator1, Me.tsbNuovo, Me.tsbModifica, Me.tsbElimina, Me.ToolStripSeparator2, Me.tsbLabel, Me.tsbAnno, Me.ToolStripSeparator6, Me.tsbLabel2, Me.tsbBlocca})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(635, 25)
        Me.ToolStrip.TabIndex = 1
        Me.ToolStrip.Text = "ToolStrip"
        '
        'tsbEspandi
        '
        Me.tsbEspandi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEspandi.Image = My.Resources.Immagini.espandi
        Me.tsbEspandi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEspandi.Name = "tsbEspandi"
        Me.tsbEspandi.Size = New System.Drawing.Size(23, 22)
        Me.tsbEspandi.ToolTipText = "Espandi tutti i nodi"
        '
        'tsbRiduci
        '
        Me.tsbRiduci.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRiduci.Image = My.Resources.Immagini.riduci
        Me.tsbRiduci.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRiduci.Name = "tsbRiduci"
        Me.tsbRiduci.Size = New System.Drawing.Size(23, 22)
        Me.tsbRiduci.ToolTipText = "Riduci tutti i nodi"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbNuovo
        '
        Me.tsbNuovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNuovo.Image = My.Resources.Immagini.agg
        Me.tsbNuovo.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbNuovo.Name = "tsbNuovo"
        Me.tsbNuovo.Size = New System.Drawing.Size(23, 22)
        Me.tsbNuovo.ToolTipText = "Inserisci"
        '
        'tsbModifica
        '
        Me.tsbModifica.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbModifica.Image = My.Resources.Immagini.edit
        Me.tsbModifica.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbModifica.Name = "tsbModifica"
        Me.tsbModifica.Size = New System.Drawing.Size(23, 22)
        Me.tsbModifica.ToolTipText = "Modifica"
        '
        'tsbElimina
        '
        Me.tsbElimina.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbElimina.Image = My.Resources.Immagini.del
        Me.tsbElimina.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbElimina.Name = "tsbElimina"
        Me.tsbElimina.Size = New System.Drawing.Size(23, 22)
        Me.tsbElimina.ToolTipText = "Elimina"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLabel
        '
        Me.tsbLabel.Name = "tsbLabel"
        Me.tsbLabel.Size = New System.Drawing.Size(80, 22)
        Me.tsbLabel.Text = "Anno corrente:"
        '
        'tsbAnno
        '
        Me.tsbAnno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsbAnno.Name = "tsbAnno"
        Me.tsbAnno.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLabel2
        '
        Me.tsbLabel2.Name = "tsbLabel2"
        Me.tsbLabel2.Size = New System.Drawing.Size(134, 22)
        Me.tsbLabel2.Text = "Blocca registrazioni fino al:"
        '
        'tsbBlocca
        '
        Me.tsbBlocca.CheckOnClick = True
        Me.tsbBlocca.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBlocca.Image = My.Resources.Immagini.edit
        Me.tsbBlocca.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBlocca.Name = "tsbBlocca"
        Me.tsbBlocca.Size = New System.Drawing.Size(23, 22)
        Me.tsbBlocca.Text = "ToolStripButton1"
        Me.tsbBlocca.ToolTipText = "Blocca/Sblocca registrazioni"
        '
        'StatusStrip
        '
        Me.StatusStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 387)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(635, 22)
        Me.StatusStrip.TabIndex = 3
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(33, 17)
        Me.ToolStripStatusLabel.Text = "Stato"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabFinestre)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbCerca)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(635, 338)
        Me.SplitContainer1.SplitterDistance = 244
        Me.SplitContainer1.TabIndex = 2
        '
        'gbCerca
        '
        Me.gbCerca.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCerca.Controls.Add(Me.btnAvanti)
        Me.gbCerca.Controls.Add(Me.btnIndietro)
        Me.gbCerca.Controls.Add(Me.txtCerca)
        Me.gbCerca.Location = New System.Drawing.Point(4, 285)
        Me.gbCerca.Name = "gbCerca"
        Me.gbCerca.Size = New System.Drawing.Size(235, 50)
        Me.gbCerca.TabIndex = 1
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
        Me.btnAvanti.Location = New System.Drawing.Point(207, 15)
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
        Me.btnIndietro.Location = New System.Drawing.Point(179, 15)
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
        Me.txtCerca.Size = New System.Drawing.Size(166, 20)
        Me.txtCerca.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.AutoScroll = True
        Me.SplitContainer2.Size = New System.Drawing.Size(387, 338)
        Me.SplitContainer2.SplitterDistance = 184
        Me.SplitContainer2.TabIndex = 0
        '
        'TabFinestre
        '
        Me.TabFinestre.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabFinestre.Controls.Add(Me.tpPianoConti)
        Me.TabFinestre.Controls.Add(Me.tpPrimaNota)
        Me.TabFinestre.Location = New System.Drawing.Point(4, 2)
        Me.TabFinestre.Name = "TabFinestre"
        Me.TabFinestre.SelectedIndex = 0
        Me.TabFinestre.Size = New System.Drawing.Size(235, 277)
        Me.TabFinestre.TabIndex = 2
        '
        'tpPianoConti
        '
        Me.tpPianoConti.Controls.Add(Me.tvPiano)
        Me.tpPianoConti.Location = New System.Drawing.Point(4, 25)
        Me.tpPianoConti.Name = "tpPianoConti"
        Me.tpPianoConti.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPianoConti.Size = New System.Drawing.Size(227, 248)
        Me.tpPianoConti.TabIndex = 0
        Me.tpPianoConti.Text = "Piano dei conti"
        Me.tpPianoConti.UseVisualStyleBackColor = True
        '
        'tvPiano
        '
        Me.tvPiano.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvPiano.FullRowSelect = True
        Me.tvPiano.HideSelection = False
        Me.tvPiano.Location = New System.Drawing.Point(3, 3)
        Me.tvPiano.Name = "tvPiano"
        Me.tvPiano.Size = New System.Drawing.Size(221, 242)
        Me.tvPiano.TabIndex = 1
        '
        'tpPrimaNota
        '
        Me.tpPrimaNota.Controls.Add(Me.tvPrimaNota)
        Me.tpPrimaNota.Location = New System.Drawing.Point(4, 25)
        Me.tpPrimaNota.Name = "tpPrimaNota"
        Me.tpPrimaNota.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPrimaNota.Size = New System.Drawing.Size(227, 248)
        Me.tpPrimaNota.TabIndex = 1
        Me.tpPrimaNota.Text = "PrimaNota"
        Me.tpPrimaNota.UseVisualStyleBackColor = True
        '
        'tvPrimaNota
        '
        Me.tvPrimaNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvPrimaNota.FullRowSelect = True
        Me.tvPrimaNota.HideSelection = False
        Me.tvPrimaNota.Location = New System.Drawing.Point(3, 3)
        Me.tvPrimaNota.Name = "tvPrimaNota"
        Me.tvPrimaNota.Size = New System.Drawing.Size(221, 242)
        Me.tvPrimaNota.TabIndex = 3
        '
        'frmMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(635, 409)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMDI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zenverel"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.gbCerca.ResumeLayout(False)
        Me.gbCerca.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabFinestre.ResumeLayout(False)
        Me.tpPianoConti.ResumeLayout(False)
        Me.tpPrimaNota.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbNuovo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbModifica As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbElimina As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CambiaDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbCerca As System.Windows.Forms.GroupBox
    Friend WithEvents btnIndietro As System.Windows.Forms.Button
    Friend WithEvents txtCerca As System.Windows.Forms.TextBox
    Friend WithEvents btnAvanti As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsbEspandi As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRiduci As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StampaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroGiornaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchedaContoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AltroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SituazioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbAnno As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BilancioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CercaAnomalieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreaRegistrazioneDiAperturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaRegistrazioneDiChiusuraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuidaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformazioniSulProgrammaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GARRAREXSrlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbBlocca As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOrdinaCodice As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOrdinaNome As System.Windows.Forms.ToolStripButton
    Friend WithEvents GestioneManualeBilanciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabFinestre As TabControl
    Friend WithEvents tpPianoConti As System.Windows.Forms.TabPage
    Friend WithEvents tvPiano As System.Windows.Forms.TreeView
    Friend WithEvents tpPrimaNota As System.Windows.Forms.TabPage
    Friend WithEvents tvPrimaNota As System.Windows.Forms.TreeView

End Class
