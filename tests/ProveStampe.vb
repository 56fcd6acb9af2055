' The prints of the Stampa menu: the lines that each one draws in the preview.
Public Class ProveStampe

    ''' <summary>
    ''' Flattens the rows drawn by the last print: cells are joined by "|" and rows by a line feed,
    ''' so a whole print is compared as one string and an empty cell shows as two adjacent bars.
    ''' </summary>
    Private Shared Function Righe() As String
        Return String.Join(vbLf, modStampa.mRighe.ConvertAll(Function(r) String.Join("|", r)))
    End Function

    ''' <summary>
    ''' Runs the print of the chosen kind over the whole current year, 1 January to 31 December.
    ''' Conto 0 means no single account, and the test below then expects a scheda for every account
    ''' that has movements.
    ''' </summary>
    Private Shared Sub Stampa(ByVal tipo As TipoStampa, Optional ByVal Conto As Integer = 0)
        Dim dal As Date = DateSerial(AnnoCorrente, 1, 1), al As Date = DateSerial(AnnoCorrente, 12, 31)
        ' Any box the print opens is answered with OK, and its text is collected so the check
        ' below can look for an error.
        Using r As New Risposte()
            modStampa.Stampa(tipo, New StampaLibroGiornale With {.Dal = dal, .Al = al}, New StampaSchedaConto With {.Conto = Conto, .Dal = dal, .Al = al},
                             New StampaSituazione With {.Dal = dal, .Al = al}, New StampaAltro With {.PianoConti = True})
            Assert.DoesNotContain("errore", r.Testo())
        End Using
    End Sub

    ''' <summary>
    ''' Entry 2 is dated before entry 1, so sorting by date gives a different order from sorting by
    ''' number.
    ''' </summary>
    Private Shared Sub Dati()
        NuovoDatabase()
        PianoDiProva()
        Sql("INSERT INTO Impostazioni (Societa, SedeSociale, PartitaIVA) VALUES ('Rossi Srl', 'Milano', '01234567890')")
        ' Entry 1 puts 100 in debit on Cassa and in credit on Ricavi. Entry 2 puts 30 in debit on
        ' Banca conto and in credit on Cassa.
        Registrazione(1, "10/03/" & AnnoCorrente, "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Registrazione(2, "05/02/" & AnnoCorrente, "Versamento", New Object() {"D", "21", 30}, New Object() {"A", "1", 30})
    End Sub

    <Fact>
    Public Sub IlLibroGiornaleElencaLeRegistrazioniInOrdineDiDataConITotali()
        Dati()
        Stampa(TipoStampa.LibroGiornale)
        ' Versamento comes first although its number is higher. Each side totals 100 + 30 = 130.
        Assert.Equal("05/02/" & AnnoCorrente & "|2||Versamento||" & vbLf & "||21|Banca conto|30,00|" & vbLf & "||1|Cassa||30,00" & vbLf &
                     "10/03/" & AnnoCorrente & "|1||Vendita||" & vbLf & "||1|Cassa|100,00|" & vbLf & "||3|Ricavi vendite||100,00" & vbLf &
                     "|||Totali|130,00|130,00", Righe())
        Assert.Equal("Libro giornale", modStampa.mTitolo)
        Assert.Equal("Dal 01/01/" & AnnoCorrente & " al 31/12/" & AnnoCorrente, modStampa.mPeriodo)
    End Sub

    <Fact>
    Public Sub LaSchedaContoDaIlSaldoProgressivoDiUnContoODiTuttiIContiMovimentati()
        Dati()
        Stampa(TipoStampa.SchedaConto, CInt(GetField("Conti", "Conto_ID", "Codice = '1'")))
        ' Cassa's running balance is 0 - 30 = -30, then -30 + 100 = 70.
        Assert.Equal("||1 - Cassa|||" & vbLf & "05/02/" & AnnoCorrente & "|2|Versamento||30,00|-30,00" & vbLf &
                     "10/03/" & AnnoCorrente & "|1|Vendita|100,00||70,00" & vbLf & "||Totali|100,00|30,00|70,00", Righe())
        Stampa(TipoStampa.SchedaConto)
        ' Cassa, Banca conto and Ricavi vendite each end with a "Totali" row in the third cell.
        Assert.Equal(3, modStampa.mRighe.FindAll(Function(r) r(2) = "Totali").Count)
    End Sub

    <Fact>
    Public Sub LaSituazioneContabileDaTotaliESaldiDeiContiMovimentati()
        Dati()
        Stampa(TipoStampa.Situazione)
        ' The balance is debit minus credit: for Ricavi, 0 - 100 = -100. The totals balance to 0
        ' because every entry is balanced.
        Assert.Equal("1|Cassa|100,00|30,00|70,00" & vbLf & "21|Banca conto|30,00|0,00|30,00" & vbLf & "3|Ricavi vendite|0,00|100,00|-100,00" & vbLf &
                     "|Totali|130,00|130,00|0,00", Righe())
    End Sub

    <Fact>
    Public Sub IlPianoDeiContiERientratoPerLivello()
        Dati()
        Stampa(TipoStampa.Altro)
        ' Sub-account 21 is indented four spaces in both code and name. The last cell is
        ' Codice_Riga.
        Assert.Equal("1|Cassa|10" & vbLf & "2|Banca|10" & vbLf & "    21|    Banca conto|10" & vbLf & "3|Ricavi vendite|40", Righe())
    End Sub

    <Fact>
    Public Sub LaSceltaDelleStampeRifiutaUnPeriodoInvertitoESegnalaLeRegistrazioniNonQuadrate()
        Dati()
        ' This entry is unbalanced: 10 in debit against 9 in credit.
        Registrazione(3, "20/04/" & AnnoCorrente, "Sbagliata", New Object() {"D", "1", 10}, New Object() {"A", "3", 9})
        Dim s As New frmStampe
        s.Show()
        s.dtpLibroGiornaleDal.Value = DateSerial(AnnoCorrente, 6, 1)
        s.dtpLibroGiornaleAl.Value = DateSerial(AnnoCorrente, 5, 1)
        Using r As New Risposte()
            Assert.False(s.CtrlDati())
            Assert.Contains("Date non corrette", r.Testo())
        End Using
        ' The Libro giornale dates are still inverted, yet the check now reports the unbalanced
        ' entry instead. So CtrlDati checks the dates of the selected tab only.
        s.tabStampe.SelectedIndex = 2
        Using r As New Risposte()
            Assert.False(s.CtrlDati())
            Assert.Contains("Registrazione 3 del 20/04/" & AnnoCorrente, r.Testo())
            Assert.DoesNotContain("Registrazione 1 ", r.Testo())
        End Using
        s.Dispose()
    End Sub

    ''' <summary>
    ''' Every year has its own row for a code: the scheda of a typed code is that of the year in use.
    ''' </summary>
    <Fact>
    Public Sub LaSchedaDiUnCodiceDigitatoEQuellaDellAnnoInUso()
        NuovoDatabase()
        ' The chart is written under the previous year, so the typed code must not resolve to that
        ' year's row.
        AnnoCorrente -= 1
        PianoDiProva()
        AnnoCorrente += 1
        CtrlAnno()
        Registrazione(1, "10/03/" & AnnoCorrente, "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Dim s As New frmStampe
        s.Show()
        s.tabStampe.SelectedIndex = 1
        s.txtSchedaContoCodice.Text = "1"
        ' Turns the typed code into the account placed in structSchedaConto.Conto. The balance of
        ' 100 shows that the current year's entry was found.
        s.CreaStruttura()
        Stampa(TipoStampa.SchedaConto, s.structSchedaConto.Conto)
        Assert.Equal("||1 - Cassa|||" & vbLf & "10/03/" & AnnoCorrente & "|1|Vendita|100,00||100,00" & vbLf & "||Totali|100,00|0,00|100,00", Righe())
        s.Dispose()
    End Sub

End Class
