' The chart of accounts: frmModConto through frmMDI's keys, the year carry-over at the start and
' the anomalies.
Public Class ProvePianoConti

    Private Shared Function Conto(ByVal Codice As String, ByVal Nome As String) As Action(Of Form)
        Return Sub(d)
                   CType(d, frmModConto).txtCodice.Text = Codice
                   CType(d, frmModConto).txtNome.Text = Nome
                   CType(d, frmModConto).btnSalva.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub F2InserisceF3ModificaF4EliminaIContiMaNonQuelliConRegistrazioni()
        NuovoDatabase()
        PianoDiProva()
        Registrazione(1, Oggi(), "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Dim f As frmMDI = ApriMDI()
        ' One Risposte a key: frmModConto is the same form each time.
        Using r As New Risposte(Conto("4", "Fornitori"))
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Assert.Equal("4", f.tvPiano.SelectedNode.Name)
        Using r As New Risposte(Conto("41", "Fornitore Alfa"))
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Assert.Equal("4", GetField("Conti", "Codice_Sup", "Codice = '41'"))
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("4", True)(0)
        Using r As New Risposte(Conto("5", "Fornitori"))
            f.TastiSceltaRapida(Keys.F3)
        End Using
        Assert.Equal("Fornitori", GetField("Conti", "Nome", "Codice = '5'"))
        Assert.Equal("5", GetField("Conti", "Codice_Sup", "Codice = '41'"))

        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("41", True)(0)
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
        End Using
        Assert.Equal(0, ContaRecord("Conti", "Codice = '41'"))

        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("1", True)(0)
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
            Assert.Contains("Trovate registrazioni collegate al nodo selezionato.", r.Testo())
        End Using
        Assert.Equal(1, ContaRecord("Conti", "Codice = '1'"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LAvvioPortaPianoEBilancioDellUltimoAnnoNellAnnoInCorsoUnaVolta()
        NuovoDatabase()
        Sql("DELETE FROM Bilancio WHERE Anno = " & AnnoCorrente, "DELETE FROM Somme WHERE Anno = " & AnnoCorrente)
        AnnoCorrente -= 1
        PianoDiProva()
        AnnoCorrente += 1
        CtrlAnno()
        CtrlAnno()
        Assert.Equal(4, ContaRecord("Conti", "Anno = " & AnnoCorrente))
        Assert.Equal("2", GetField("Conti", "Codice_Sup", "Codice = '21' AND Anno = " & AnnoCorrente))
        Assert.Equal(7, ContaRecord("Bilancio", "Anno = " & AnnoCorrente))
        Assert.Equal(5, ContaRecord("Somme", "Anno = " & AnnoCorrente))
    End Sub

    ''' <summary>
    ''' Accounts on no balance row: those with lines in the year (one row a line), and those with
    ''' no sub-account; Visualizza finds the account in the chart.
    ''' </summary>
    <Fact>
    Public Sub LeAnomalieElencanoIContiSenzaRigaDiBilancio()
        NuovoDatabase()
        PianoDiProva()
        Dim a As Integer = AnnoCorrente
        Sql("INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('4', 'Sospesi', '0', 0, " & a & ")",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('5', 'Diversi', '0', 0, " & a & ")",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('51', 'Diversi vari', '5', 0, " & a & ")")
        Registrazione(1, Oggi(), "Incasso", New Object() {"D", "1", 100}, New Object() {"A", "4", 100})
        Dim f As frmMDI = ApriMDI()
        f.CercaAnomalieToolStripMenuItem.PerformClick()
        Dim an As frmAnomalie = Application.OpenForms("frmAnomalie")
        an.btnAction.PerformClick()
        Assert.Equal("4", Celle(an.dgvAnomalie, 1))
        an.btnAction.PerformClick()
        Assert.Equal("4", f.tvPiano.SelectedNode.Name)
        an.btnIndietro.PerformClick()
        an.dgvAnomalie.CurrentCell = an.dgvAnomalie.Rows(1).Cells(1)
        an.btnAction.PerformClick()
        Assert.Equal("4|51", Celle(an.dgvAnomalie, 1))
        an.Dispose()
        f.Dispose()
    End Sub

End Class
