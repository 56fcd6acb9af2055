' The chart of accounts: frmModConto through frmMDI's keys, the year carry-over at the start and
' the anomalies.
Public Class ProvePianoConti

    ''' <summary>
    ''' One answer for frmModConto: fill in the code and name, then press Save.
    ''' </summary>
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
        ' Setup: account 1 has a posting this year, and the branch 6 > 61 > 611 > 6111 > 61111
        ' plus 62 has none. A last-year copy of 21 also gets a posting, made by lowering
        ' AnnoCorrente around the call and raising it back.
        Registrazione(1, Oggi(), "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Dim a As Integer = AnnoCorrente
        Sql("INSERT INTO Conti (Codice, Nome, Codice_Sup, Anno) VALUES ('6', 'Diversi', '0', " & a & "), ('61', 'Diversi 1', '6', " & a & "), " &
            "('611', 'Diversi 2', '61', " & a & "), ('6111', 'Diversi 3', '611', " & a & "), ('61111', 'Diversi 4', '6111', " & a & "), ('62', 'Diversi 5', '6', " & a & ")",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Anno) VALUES ('21', 'Banca conto', '2', " & a - 1 & ")")
        AnnoCorrente -= 1
        Registrazione(1, "02/01/" & AnnoCorrente, "Banca", New Object() {"D", "21", 50})
        AnnoCorrente += 1
        Dim f As frmMDI = ApriMDI()
        ' One Risposte a key: frmModConto is the same form each time.
        Using r As New Risposte(Conto("4", "Fornitori"))
            ' F2 with the root selected adds 4 and selects it, so the next F2 adds 41 under 4.
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Assert.Equal("4", f.tvPiano.SelectedNode.Name)
        Using r As New Risposte(Conto("41", "Fornitore Alfa"))
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Assert.Equal("4", GetField("Conti", "Codice_Sup", "Codice = '41'"))
        ' The parent of 10 is read after it, since its own parent 4 sorts after 10.
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("4", True)(0)
        Using r As New Risposte(Conto("10", "Fornitore Beta"))
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Using r As New Risposte(Conto("101", "Beta sede"))
            f.TastiSceltaRapida(Keys.F2)
        End Using
        Assert.Equal("101", f.tvPiano.SelectedNode.Name)
        ' A row number that is no number stops the save, and the sub-accounts keep their parent.
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("4", True)(0)
        ' txtNRiga is set before Conto presses Save, so the bad row number is met on the same save
        ' that would rename 4 to 7.
        Using r As New Risposte(Sub(d)
                                    CType(d, frmModConto).txtNRiga.Text = "x"
                                    Conto("7", "Fornitori").Invoke(d)
                                End Sub)
            f.TastiSceltaRapida(Keys.F3)
        End Using
        Assert.Equal("4", GetField("Conti", "Codice_Sup", "Codice = '41'"))
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("4", True)(0)
        ' A valid F3 renames 4 to 5, and sub-account 41 follows to the new parent code.
        Using r As New Risposte(Conto("5", "Fornitori"))
            f.TastiSceltaRapida(Keys.F3)
        End Using
        Assert.Equal("Fornitori", GetField("Conti", "Nome", "Codice = '5'"))
        Assert.Equal("5", GetField("Conti", "Codice_Sup", "Codice = '41'"))

        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("41", True)(0)
        ' F4 on 41, which has no postings, deletes it without any answer being needed.
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
        End Using
        Assert.Equal(0, ContaRecord("Conti", "Codice = '41'"))

        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("1", True)(0)
        ' Account 1 has a posting, so F4 refuses and the row stays.
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
            Assert.Contains("Trovate registrazioni collegate al nodo selezionato.", r.Testo())
        End Using
        Assert.Equal(1, ContaRecord("Conti", "Codice = '1'"))

        ' A sub-account with postings in another year keeps its parent; a parent without goes
        ' with all the sub-accounts of a branch four levels deep.
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("2", True)(0)
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
            Assert.Contains("nessun Conto può essere eliminato", r.Testo())
        End Using
        ' The two rows left this year are 2 and its sub-account 21.
        Assert.Equal(2, ContaRecord("Conti", "Codice LIKE '2%' AND Anno = " & AnnoCorrente))
        f.tvPiano.SelectedNode = f.tvPiano.Nodes.Find("6", True)(0)
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F4)
        End Using
        ' The pattern spans every year and none of the branch had postings, so all six accounts
        ' are gone.
        Assert.Equal(0, ContaRecord("Conti", "Codice LIKE '6%'"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LAvvioPortaPianoEBilancioDellUltimoAnnoNellAnnoInCorsoUnaVolta()
        NuovoDatabase()
        ' This year's Bilancio and Somme rows are removed and the chart is built under last year,
        ' so the current year starts empty.
        Sql("DELETE FROM Bilancio WHERE Anno = " & AnnoCorrente, "DELETE FROM Somme WHERE Anno = " & AnnoCorrente)
        AnnoCorrente -= 1
        PianoDiProva()
        AnnoCorrente += 1
        CtrlAnno()
        ' CtrlAnno runs twice, yet the counts match a single copy: four accounts, 21 still under
        ' 2, seven balance rows and five Somme rows. A second copy would have doubled them.
        CtrlAnno()
        Assert.Equal(4, ContaRecord("Conti", "Anno = " & AnnoCorrente))
        Assert.Equal("2", GetField("Conti", "Codice_Sup", "Codice = '21' AND Anno = " & AnnoCorrente))
        Assert.Equal(7, ContaRecord("Bilancio", "Anno = " & AnnoCorrente))
        Assert.Equal(5, ContaRecord("Somme", "Anno = " & AnnoCorrente))
    End Sub

    ''' <summary>
    ''' Accounts on no balance row: those with lines in the year (one row an account), and those
    ''' with no sub-account in the year; Visualizza finds the account in the chart.
    ''' </summary>
    <Fact>
    Public Sub LeAnomalieElencanoIContiSenzaRigaDiBilancio()
        NuovoDatabase()
        PianoDiProva()
        Dim a As Integer = AnnoCorrente
        ' Accounts 4, 5 and 51 all sit on balance row 0. Account 4 gets two entries, 5 has
        ' sub-account 51, and 51 has no sub-account.
        Sql("INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('4', 'Sospesi', '0', 0, " & a & ")",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('5', 'Diversi', '0', 0, " & a & ")",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Anno) VALUES ('51', 'Diversi vari', '5', 0, " & a & ")")
        Registrazione(1, Oggi(), "Incasso", New Object() {"D", "1", 100}, New Object() {"A", "4", 100})
        Registrazione(2, Oggi(), "Storno", New Object() {"D", "4", 40}, New Object() {"A", "1", 40})
        Dim f As frmMDI = ApriMDI()
        f.CercaAnomalieToolStripMenuItem.PerformClick()
        Dim an As frmAnomalie = Application.OpenForms("frmAnomalie")
        ' The first action lists 4 once even though it has two entries; the second, on that row,
        ' selects 4 in the chart.
        an.btnAction.PerformClick()
        Assert.Equal("4", Celle(an.dgvAnomalie, 1))
        an.btnAction.PerformClick()
        Assert.Equal("4", f.tvPiano.SelectedNode.Name)
        an.btnIndietro.PerformClick()
        ' Back in the list, the second anomaly gives 4 and 51; 5 is left out because it has a
        ' sub-account in the year.
        an.dgvAnomalie.CurrentCell = an.dgvAnomalie.Rows(1).Cells(1)
        an.btnAction.PerformClick()
        Assert.Equal("4|51", Celle(an.dgvAnomalie, 1))
        an.Dispose()
        f.Dispose()
    End Sub

End Class
