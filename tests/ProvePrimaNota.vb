' The journal: frmPrimaNota and frmRegistrazione driven by frmMDI's keys.
Public Class ProvePrimaNota

    <Fact>
    Public Sub UnaRegistrazioneInseritaConF2EIContiDiF8SiSalvaConF5()
        NuovoDatabase()
        PianoDiProva()
        ' Two answers, one for each F8 account choice: account 1, then account 3.
        Using r As New Risposte(ScegliConto("1"), ScegliConto("3"))
            Dim f As frmMDI = ApriMDI()
            f.TabFinestre.SelectedIndex = 1
            f.TastiSceltaRapida(Keys.F2)
            Dim reg As frmRegistrazione = Pannello(Of frmRegistrazione)(f)
            reg.txtDescrizione.Text = "Vendita"
            ' F8 fills the current row, the first one. Moving the current cell to the new row's
            ' Codice makes the second F8 fill a second row, whose Conto then shows the chosen
            ' account's name.
            f.TastiSceltaRapida(Keys.F8)
            reg.dgvDettaglio.Rows(0).Cells("Importo").Value = "100,00"
            reg.dgvDettaglio.CurrentCell = reg.dgvDettaglio.Rows(reg.dgvDettaglio.NewRowIndex).Cells("Codice")
            f.TastiSceltaRapida(Keys.F8)
            reg.dgvDettaglio.Rows(1).Cells("Tipo").Value = "Avere"
            reg.dgvDettaglio.Rows(1).Cells("Importo").Value = "100,00"
            Assert.Equal("Ricavi vendite", reg.dgvDettaglio.Rows(1).Cells("Conto").Value)
            f.TastiSceltaRapida(Keys.F5)
            ' The only texts recorded are the two chart dialogs, so the balanced save raised no
            ' message.
            Assert.Equal("Piano dei conti: " & vbLf & "Piano dei conti: ", r.Testo())

            Assert.Equal(1, ContaRecord("Registrazioni", "Numero = 1 AND Descrizione = 'Vendita'"))
            Assert.Equal(100.0, GetSumField("Dettaglio", "Importo", "Tipo = 'D'"))
            Assert.Equal(100.0, GetSumField("Dettaglio", "Importo", "Tipo = 'A'"))
            ' After the save, the journal tree selects today's date node, whose first child shows
            ' number and description. The list and the ledger of account 3 both show 100,00 on the
            ' Avere side.
            Assert.Equal(Oggi(), f.tvPrimaNota.SelectedNode.Text)
            Assert.Equal("1 - Vendita", f.tvPrimaNota.SelectedNode.Nodes(0).Text)
            Dim lista As frmPrimaNota = Pannello(Of frmPrimaNota)(f)
            Assert.Equal("100,00", lista.dgvPrimaNota.Rows(0).Cells("Avere").Value)

            f.VisLibroMastro("3")
            Assert.Equal("100,00", Pannello(Of frmLibroMastro)(f).dgvMastro.Rows(0).Cells("Avere").Value)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub F3ModificaF6AnnullaLeModificheF4Elimina()
        NuovoDatabase()
        PianoDiProva()
        Registrazione(1, Oggi(), "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Using r As New Risposte()
            Dim f As frmMDI = ApriMDI()
            f.TabFinestre.SelectedIndex = 1
            ' F3 loads the existing entry: two lines plus the grid's new row, hence Count - 1.
            f.TastiSceltaRapida(Keys.F3)
            Dim reg As frmRegistrazione = Pannello(Of frmRegistrazione)(f)
            Assert.Equal("Vendita", reg.txtDescrizione.Text)
            Assert.Equal(2, reg.dgvDettaglio.Rows.Count - 1)
            reg.txtDescrizione.Text = "Cambiata"
            reg.dgvDettaglio.Rows(0).Cells("Importo").Value = "5"
            ' F6 drops the unsaved description and amount and reloads the stored ones. F7 goes
            ' back to the list, where F4 asks for confirmation and then reports the deletion.
            f.TastiSceltaRapida(Keys.F6)
            Assert.Equal("Vendita", reg.txtDescrizione.Text)
            Assert.Equal("100,00", reg.dgvDettaglio.Rows(0).Cells("Importo").Value)
            f.TastiSceltaRapida(Keys.F7)
            Assert.IsType(Of frmPrimaNota)(f.SplitContainer2.Panel1.Controls(0))
            f.TastiSceltaRapida(Keys.F4)
            Assert.Contains("Eliminare la registrazione 1 del " & Oggi() & "?", r.Messaggi(0))
            Assert.Contains("Registrazione eliminata con successo!", r.Messaggi(1))
            f.Dispose()
        End Using
        ' Deleting the entry removes its Dettaglio lines as well.
        Assert.Equal(0, ContaRecord("Registrazioni"))
        Assert.Equal(0, ContaRecord("Dettaglio"))
    End Sub

    <Fact>
    Public Sub SalvaRifiutaRigheSenzaContoEDatePrimaDelBloccoESegnalaITotaliDiversi()
        NuovoDatabase()
        PianoDiProva()
        Dim f As frmMDI = ApriMDI()
        f.TabFinestre.SelectedIndex = 1
        f.TastiSceltaRapida(Keys.F2)
        Dim reg As frmRegistrazione = Pannello(Of frmRegistrazione)(f)
        ' The entry is dated 10 January, and its first line has an amount but no account.
        reg.dtpData.Value = DateSerial(AnnoCorrente, 1, 10)
        reg.dgvDettaglio.Rows.Add("Dare", "", "", "100,00")
        reg.dgvDettaglio.Rows.Add("Avere", "3", "", "100,00")
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F5)
            Assert.Contains("Inserire il conto della riga 1.", r.Testo())
        End Using
        reg.dgvDettaglio.Rows(0).Cells("Codice").Value = "1"
        ' A block date of 11 January is one day after the entry date, so the save is refused.
        dtBlocco = "11/01/" & AnnoCorrente
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F5)
            Assert.Contains("La data della registrazione è minore della data di blocco.", r.Testo())
        End Using
        dtBlocco = ""
        ' At 100 against 90 the totals differ. Annulla leaves nothing saved, and Ok then saves the
        ' entry anyway, dated 10/01.
        reg.dgvDettaglio.Rows(1).Cells("Importo").Value = "90"
        Using r As New Risposte(Risposte.Annulla)
            f.TastiSceltaRapida(Keys.F5)
            Assert.Contains("Il totale dare (100,00) non corrisponde al totale avere (90,00).", r.Testo())
        End Using
        Assert.Equal(0, ContaRecord("Registrazioni"))
        Using r As New Risposte(Risposte.Ok)
            f.TastiSceltaRapida(Keys.F5)
        End Using
        Assert.Equal(1, ContaRecord("Registrazioni", "Data = '10/01/" & AnnoCorrente & "'"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LaDataDiBloccoSceltaNelCalendarioFermaLaModificaDiUnaRegistrazionePrecedente()
        NuovoDatabase()
        PianoDiProva()
        Registrazione(1, "10/01/" & AnnoCorrente, "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Dim f As frmMDI = ApriMDI()
        ' The picker has a window only when the toolbar has room for it.
        f.Width = 1200
        Application.DoEvents()
        f.tsbBlocca.Checked = True
        ' The block-date picker is the last toolbar item; with tsbBlocca checked, its value is
        ' written into dtBlocco as day/month/year.
        CType(CType(f.ToolStrip.Items(f.ToolStrip.Items.Count - 1), ToolStripControlHost).Control, DateTimePicker).Value = DateSerial(AnnoCorrente, 3, 15)
        Assert.Equal("15/03/" & AnnoCorrente, dtBlocco)
        f.TabFinestre.SelectedIndex = 1
        f.TastiSceltaRapida(Keys.F3)
        ' The entry is moved to 1 April, after the block date, yet the save is refused and the
        ' entry keeps 10 January. An entry already dated before the block cannot be moved past it.
        Pannello(Of frmRegistrazione)(f).dtpData.Value = DateSerial(AnnoCorrente, 4, 1)
        Using r As New Risposte()
            f.TastiSceltaRapida(Keys.F5)
            Assert.Contains("La data della registrazione è minore della data di blocco.", r.Testo())
        End Using
        Assert.Equal(1, ContaRecord("Registrazioni", "Data = '10/01/" & AnnoCorrente & "'"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub UnNumeroGiaUsatoSpostaInAvantiLeRegistrazioniCheSeguono()
        NuovoDatabase()
        PianoDiProva()
        ' Entries 1 and 2 exist, so the new entry is offered number 3. Saving it as 1 moves the
        ' others forward to 2 and 3 and leaves a single number 1.
        Dim uno As Integer = Registrazione(1, Oggi(), "Prima", New Object() {"D", "1", 10}, New Object() {"A", "3", 10})
        Dim due As Integer = Registrazione(2, Oggi(), "Seconda", New Object() {"D", "1", 20}, New Object() {"A", "3", 20})
        Dim f As frmMDI = ApriMDI()
        f.TabFinestre.SelectedIndex = 1
        f.TastiSceltaRapida(Keys.F2)
        Dim reg As frmRegistrazione = Pannello(Of frmRegistrazione)(f)
        Assert.Equal("3", reg.txtNumero.Text)
        reg.txtNumero.Text = "1"
        reg.dgvDettaglio.Rows.Add("Dare", "1", "", "5")
        reg.dgvDettaglio.Rows.Add("Avere", "3", "", "5")
        f.TastiSceltaRapida(Keys.F5)
        Assert.Equal(2, CInt(GetField("Registrazioni", "Numero", "Registrazione_ID = " & uno)))
        Assert.Equal(3, CInt(GetField("Registrazioni", "Numero", "Registrazione_ID = " & due)))
        Assert.Equal(1, ContaRecord("Registrazioni", "Numero = 1"))
        f.Dispose()
    End Sub

    Private Shared Function Righe(ByVal Tipo As String) As String
        ' Selects the lines of entries of type Tipo on this year's accounts, ordered by account
        ' code as text, so 1, 21, 3.
        Dim rs As ADODB.Recordset = EseguiComando("SELECT D.Tipo, C.Codice, D.Importo, R.Numero, R.Data FROM (Dettaglio D INNER JOIN Conti C ON D.Conto_ID = C.Conto_ID) INNER JOIN Registrazioni R ON D.Registrazione_ID = R.Registrazione_ID WHERE R.Tipo = ? AND C.Anno = ? ORDER BY C.Codice", Tipo, AnnoCorrente)
        ' Number and date come from the first record, read before the loop, so at least one line
        ' must match. Each line then appends a bar followed by type, code and amount.
        Dim s As String = rs.Fields("Numero").Value & " " & rs.Fields("Data").Value
        Do Until rs.EOF
            s &= "|" & rs.Fields("Tipo").Value & " " & rs.Fields("Codice").Value & " " & rs.Fields("Importo").Value
            rs.MoveNext()
        Loop
        Return s
    End Function

    ''' <summary>
    ''' The opening entry carries the balances of last year's accounts, the closing entry brings
    ''' this year's to zero.
    ''' </summary>
    <Fact>
    Public Sub AperturaEChiusuraRiportanoISaldiDeiConti()
        NuovoDatabase()
        AnnoCorrente -= 1
        PianoDiProva()
        ' Last year ends with account 1 at 100 − 30 = 70 Dare, 21 at 30 Dare and 3 at 100 Avere.
        Registrazione(1, "10/03/" & AnnoCorrente, "Vendita", New Object() {"D", "1", 100}, New Object() {"A", "3", 100})
        Registrazione(2, "05/04/" & AnnoCorrente, "Versamento", New Object() {"D", "21", 30}, New Object() {"A", "1", 30})
        AnnoCorrente += 1
        Dim f As frmMDI = ApriMDI()
        ' This year's sale is entered as number 1, before any opening entry exists.
        Registrazione(1, "10/06/" & AnnoCorrente, "Vendita", New Object() {"D", "1", 50}, New Object() {"A", "3", 50})
        Using r As New Risposte()
            f.CreaRegistrazioneDiAperturaToolStripMenuItem.PerformClick()
            f.CreaRegistrazioneDiChiusuraToolStripMenuItem.PerformClick()
            ' Made again, the opening entry keeps number 1 and the year's numbers keep no gap.
            f.CreaRegistrazioneDiAperturaToolStripMenuItem.PerformClick()
            Assert.Contains("Esiste già una registrazione di apertura", r.Testo())
            Assert.Contains("Registrazione di apertura creata con successo", r.Testo())
            Assert.Contains("Registrazione di chiusura creata con successo", r.Testo())
        End Using
        ' The opening entry is number 1 on 1 January, 70 and 30 Dare against 100 Avere, and the
        ' sale has moved to number 2.
        Assert.Equal("1 01/01/" & AnnoCorrente & "|D 1 70|D 21 30|A 3 100", Righe("A"))
        Assert.Equal(2, CInt(GetField("Registrazioni", "Numero", "Descrizione = 'Vendita' AND YEAR(Data) = " & AnnoCorrente)))
        ' The closing entry takes number 3. Account 1 stands at 70 + 50 = 120 Dare and 21 at 30,
        ' both closed on Avere; account 3 stands at 100 + 50 = 150 Avere, closed on Dare.
        Assert.Equal("3 31/12/" & AnnoCorrente & "|A 1 120|A 21 30|D 3 150", Righe("C"))
        f.Dispose()
    End Sub

End Class
