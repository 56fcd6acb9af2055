' The ledger of an account: frmLibroMastro.
Public Class ProveLibroMastro

    <Fact>
    Public Sub IlMastroComprendeISottocontiSecondoILivelliVisibiliConSaldoETotali()
        NuovoDatabase()
        PianoDiProva()
        ' Account 2 gets 100 directly, its sub-account 21 gets 50, and then 30 moves from 21 to
        ' account 1.
        Registrazione(1, Oggi(), "Versamento", New Object() {"D", "2", 100}, New Object() {"A", "3", 100})
        Registrazione(2, Oggi(), "Bonifico", New Object() {"D", "21", 50}, New Object() {"A", "3", 50})
        Registrazione(3, Oggi(), "Prelievo", New Object() {"D", "1", 30}, New Object() {"A", "21", 30})
        Dim f As frmMDI = ApriMDI()
        ' Selecting node 2 shows its ledger with sub-account 21 included. Dare is 100 and 50,
        ' Avere is 30, and the running balance is 100, 150, 120. A totals row of 150 and 30 ends
        ' the grid, with an empty first cell.
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("2", True)(0)
        Dim m As frmLibroMastro = Pannello(Of frmLibroMastro)(f)
        Assert.Equal("100,00|50,00||150,00", Celle(m.dgvMastro, "Dare"))
        Assert.Equal("||30,00|30,00", Celle(m.dgvMastro, "Avere"))
        Assert.Equal("100,00|150,00|120,00|120,00", Celle(m.dgvMastro, "Saldo"))
        Assert.Equal("", m.dgvMastro.Rows(3).Cells(0).Value)

        ' With NumLivelliVis 0, account 2 shows only its own posting: one row of 100 plus a total
        ' of 100. The root, code 0, shows only the Totali row.
        Sql("UPDATE Conti SET NumLivelliVis = 0 WHERE Codice = '2'")
        f.VisLibroMastro("2")
        Assert.Equal("100,00|100,00", Celle(Pannello(Of frmLibroMastro)(f).dgvMastro, "Dare"))
        f.VisLibroMastro("0")
        Assert.Equal("Totali", Pannello(Of frmLibroMastro)(f).dgvMastro.Rows(0).Cells("Descrizione").Value)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub F8EIlDoppioClickDalMastroApronoLaRegistrazione()
        NuovoDatabase()
        PianoDiProva()
        Dim ID As Integer = Registrazione(1, Oggi(), "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Dim f As frmMDI = ApriMDI()
        ' The root, selected at the start, has no entry to open.
        Using r As New Risposte()
            ' F8 with the root selected opens nothing and shows no message, so the first tab stays
            ' selected.
            f.TastiSceltaRapida(Keys.F8)
            Assert.Equal("", r.Testo())
        End Using
        Assert.Equal(0, f.TabFinestre.SelectedIndex)
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("1", True)(0)
        ' With account 1 selected and a ledger row current, F8 switches to the journal tab on the
        ' entry whose ID Registrazione returned.
        Pannello(Of frmLibroMastro)(f).dgvMastro.CurrentCell = Pannello(Of frmLibroMastro)(f).dgvMastro.Rows(0).Cells(1)
        f.TastiSceltaRapida(Keys.F8)
        Assert.Equal(1, f.TabFinestre.SelectedIndex)
        Assert.Equal(ID, Pannello(Of frmRegistrazione)(f).RegID)

        f.TabFinestre.SelectedIndex = 0
        Dim m As frmLibroMastro = Pannello(Of frmLibroMastro)(f)
        ' The private double-click handler, invoked by reflection on the same cell, opens the same
        ' entry.
        m.GetType().GetMethod("dgvMastro_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, New Object() {m.dgvMastro, New DataGridViewCellEventArgs(1, 0)})
        Assert.Equal(ID, Pannello(Of frmRegistrazione)(f).RegID)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub TuttiENessunoDelContoSalvanoMenoUnoEZero()
        NuovoDatabase()
        PianoDiProva()
        Dim f As frmMDI = ApriMDI()
        For Each scelta As String In New String() {"[Tutti]", "[Nessuno]"}
            f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("1", True)(0)
            ' F3 opens the account dialog; [Tutti] must save -1 and [Nessuno] 0 in NumLivelliVis.
            Using r As New Risposte(Sub(d)
                                        Dim c As ComboBox = Controllo(Of ComboBox)(d, "cmbLivelli")
                                        c.SelectedIndex = c.Items.IndexOf(scelta)
                                        Controllo(Of Button)(d, "btnSalva").PerformClick()
                                    End Sub)
                f.TastiSceltaRapida(Keys.F3)
            End Using
            Assert.Equal(IIf(scelta = "[Tutti]", -1, 0), CInt(GetField("Conti", "NumLivelliVis", "Codice = '1'")))
        Next
        f.Dispose()
    End Sub

End Class
