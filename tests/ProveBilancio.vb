' The balance sheet: frmBilancio in its three modes.
Public Class ProveBilancio

    ''' <summary>
    ''' Scans the grid for the row whose CodiceRiga cell equals the code and returns Nothing when
    ''' none does, so a missing row fails the caller's assert with a NullReferenceException.
    ''' </summary>
    Private Shared Function Riga(ByVal b As frmBilancio, ByVal CodiceRiga As Integer) As DataGridViewRow
        For Each r As DataGridViewRow In b.dgvBilancio.Rows
            If CInt(r.Cells(ColonneBilancio.CodiceRiga).Value) = CodiceRiga Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The mode is set before Show, so the form loads already in that mode.
    ''' </summary>
    Private Shared Function Apri(ByVal Modo As frmBilancio.WinMode) As frmBilancio
        Dim b As New frmBilancio With {.Modalita = Modo}
        b.Show()
        Return b
    End Function

    ''' <summary>
    ''' Fresh database with the test chart and two balanced entries dated today: 100 from account 1
    ''' to account 3, and 30 from account 21 to account 1.
    ''' </summary>
    Private Shared Sub EntrateDiProva()
        NuovoDatabase()
        PianoDiProva()
        Registrazione(1, Oggi(), "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Registrazione(2, Oggi(), "Versamento", New Object() {"D", "21", 30}, New Object() {"A", "1", 30})
    End Sub

    <Fact>
    Public Sub IlBilancioMostraGliImportiDelleRegistrazioniConTotaliCheQuadranoEIlDettaglio()
        EntrateDiProva()
        ' Entry 3 falls on the last day of the year and the update makes it type C, which keeps it
        ' out of the amounts. The detail of row 10 shows account 1 at 100 − 30 = 70 rather than 0,
        ' and the row sums 70 + 30 = 100.
        Registrazione(3, "31/12/" & AnnoCorrente, "Chiusura", New Object() {"D", "3", 100}, New Object() {"A", "1", 70})
        Sql("UPDATE Registrazioni SET Tipo = 'C' WHERE Numero = 3")
        Dim b As frmBilancio = Apri(frmBilancio.WinMode.Bilancio)
        ' Each pair is a row code and its expected current amount; the previous-year column is
        ' 0,00 throughout because no year has been archived.
        For Each atteso In New Object()() {New Object() {10, "100,00"}, New Object() {20, "0,00"}, New Object() {30, "0,00"},
                                            New Object() {40, "100,00"}, New Object() {50, "100,00"}, New Object() {60, "100,00"}, New Object() {70, "100,00"}}
            Assert.Equal(atteso(1), Riga(b, atteso(0)).Cells(ColonneBilancio.ImportoCorrente).Value)
            Assert.Equal("0,00", Riga(b, atteso(0)).Cells(ColonneBilancio.ImportoPrecedente).Value)
        Next
        Using r As New Risposte()
            ' The private click handler is invoked by reflection on the detail image cell of row
            ' 10; its message lists each account of that row with its sign and amount.
            b.GetType().GetMethod("dgvBilancio_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, New Object() {b.dgvBilancio, New DataGridViewCellEventArgs(ColonneBilancio.imgDettaglio, Riga(b, 10).Index)})
            Assert.Contains("1 - Cassa (+): 70,00", r.Testo())
            Assert.Contains("21 - Banca conto (+): 30,00", r.Testo())
        End Using
        b.Dispose()
    End Sub

    <Fact>
    Public Sub ArchiviaConservaGliImportiEBloccaLeRegistrazioniDellAnno()
        EntrateDiProva()
        Dim b As frmBilancio = Apri(frmBilancio.WinMode.Bilancio)
        Using r As New Risposte()
            b.btnArchivia.PerformClick()
            Assert.Contains("Bilancio archiviato con successo!", r.Testo())
        End Using
        b.Dispose()
        ' Seven archived rows for the year, one per balance row. With every Dettaglio line then
        ' deleted, row 60 still shows 100,00, so the reopened balance reads the archive rather
        ' than the postings.
        Assert.Equal(7, ContaRecord("Archivio", "Anno = " & AnnoCorrente))
        Sql("DELETE FROM Dettaglio")
        b = Apri(frmBilancio.WinMode.Bilancio)
        Assert.Equal("100,00", Riga(b, 60).Cells(ColonneBilancio.ImportoCorrente).Value)
        b.Dispose()
        Using r As New Risposte()
            Dim f As frmMDI = ApriMDI()
            f.TabFinestre.SelectedIndex = 1
            ' Once the year is archived, F2 on the journal tab only warns and adds no
            ' frmRegistrazione to the panel.
            f.TastiSceltaRapida(Keys.F2)
            Assert.Contains("bilancio dell'anno corrente è stato archiviato", r.Testo())
            Assert.Empty(f.SplitContainer2.Panel1.Controls.OfType(Of frmRegistrazione))
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub LaGestioneManualeSalvaImportiCheIlBilancioMostra()
        EntrateDiProva()
        Dim g As frmBilancio = Apri(frmBilancio.WinMode.Gestione)
        ' Gestione mode edits the previous-year column; amounts are typed with a dot for thousands
        ' and a comma for decimals.
        Riga(g, 10).Cells(ColonneBilancio.ImportoPrecedente).Value = "500"
        Riga(g, 60).Cells(ColonneBilancio.ImportoPrecedente).Value = "1.500,50"
        Using r As New Risposte()
            g.btnSalva.PerformClick()
            Assert.Contains("Bilanci salvati con successo!", r.Testo())
        End Using
        g.Dispose()
        ' Only the two edited rows are stored, under last year and none under this year. Bilancio
        ' mode then shows them as previous-year amounts, beside current amounts computed from the
        ' postings.
        Assert.Equal(2, ContaRecord("Archivio", "Anno = " & AnnoCorrente - 1))
        Assert.Equal(0, ContaRecord("Archivio", "Anno = " & AnnoCorrente))
        Dim b As frmBilancio = Apri(frmBilancio.WinMode.Bilancio)
        Assert.Equal("500,00", Riga(b, 10).Cells(ColonneBilancio.ImportoPrecedente).Value)
        Assert.Equal("1.500,50", Riga(b, 60).Cells(ColonneBilancio.ImportoPrecedente).Value)
        Assert.Equal("100,00", Riga(b, 10).Cells(ColonneBilancio.ImportoCorrente).Value)
        b.Dispose()
    End Sub

    <Fact>
    Public Sub LaRicercaDelContoCollegaSoloUnaRigaCheAccoglieIConti()
        NuovoDatabase()
        Dim m As New frmModConto
        m.Show()
        ' The search opens frmBilancio as a dialog. Row 50 is refused with the message and the
        ' dialog stays open; row 40 is then accepted, and its row number and description fill
        ' frmModConto.
        Using r As New Risposte(Sub(d)
                                    Dim b As frmBilancio = CType(d, frmBilancio)
                                    b.dgvBilancio.CurrentCell = Riga(b, 50).Cells(ColonneBilancio.Descrizione)
                                    b.btnOk.PerformClick()
                                    b.dgvBilancio.CurrentCell = Riga(b, 40).Cells(ColonneBilancio.Descrizione)
                                    b.btnOk.PerformClick()
                                End Sub)
            m.btnCerca.PerformClick()
            Assert.Contains("Scegliere una riga del bilancio che accoglie i conti.", r.Testo())
        End Using
        Assert.Equal("40", m.txtNRiga.Text)
        Assert.Equal("Ricavi", m.txtDescrizione.Text)
        m.Dispose()
    End Sub

End Class
