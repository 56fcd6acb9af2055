''' <summary>
''' The balance sheet of AnnoCorrente, one row a Bilancio row in Codice_Riga order, in three
''' modes: Schema (choose a row that takes accounts, for frmModConto), Bilancio (the amounts of
''' AnnoCorrente and of the year before, to print and archive) and Gestione (both amount columns
''' typed by hand and saved into Archivio).
''' </summary>
Public Class frmBilancio

    ''' <summary>
    ''' Chosen before the form loads: Load reads it once to set buttons and title, and CaricaGriglia
    ''' reads it for column visibility, editability, icons and whether amounts are computed.
    ''' </summary>
    Public Enum WinMode
        Schema
        Bilancio
        Gestione
    End Enum

    ''' <summary>
    ''' Left unset, it is Schema, the enum's first value.
    ''' </summary>
    Private mModalita As WinMode

    Public Property Modalita() As WinMode
        Get
            Return mModalita
        End Get
        Set(ByVal value As WinMode)
            mModalita = value
        End Set
    End Property

    Private Sub frmBilancio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Appends this routine's name on its own tab-indented line to the shared
            ' mStrRoutinePrec trail; every handler and routine here does the same on entry.
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Me.Icon = gIcon
            ' Each of these four buttons shows in one mode only: OK in Schema, Stampa and Archivia
            ' in Bilancio, Salva in Gestione.
            btnOk.Visible = (mModalita = WinMode.Schema)
            btnStampa.Visible = (mModalita = WinMode.Bilancio)
            btnArchivia.Visible = (mModalita = WinMode.Bilancio)
            btnSalva.Visible = (mModalita = WinMode.Gestione)
            ' In Schema the form is a picker, so the close button reads Annulla; Bilancio keeps
            ' the title and close button as they are.
            If mModalita = WinMode.Schema Then
                btnChiudi.Text = "Annulla"
                btnChiudi.Image = My.Resources.Immagini.Annulla
                Me.Text = "Scegli la riga del bilancio"
            ElseIf mModalita = WinMode.Gestione Then
                Me.Text = "Gestione manuale bilanci"
            End If

            CaricaGriglia()

        Catch ex As Exception
            ' A failure is only logged; the form still opens with whatever was set up before it.
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub CaricaGriglia()
        Dim rs As ADODB.Recordset
        Dim i As Integer
        Dim img As New DataGridViewImageColumn

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Rows and columns are cleared first so the public CaricaGriglia can rebuild the grid
            ' from scratch on a second call.
            With dgvBilancio
                .Rows.Clear()
                .Columns.Clear()
                ImpostaGriglia(dgvBilancio)

                ' The columns in the order of ColonneBilancio.
                .Columns.Add("ID", "ID")
                .Columns.Add("CodiceRiga", "Riga")
                .Columns.Add("Descrizione", "Descrizione")
                .Columns.Add("CodiceSup", "CodiceSup")
                .Columns.Add("Tipo", "Tipo")
                .Columns.Add("TipoRiga", "TipoRiga")
                ' The amount headers are years: with AnnoCorrente N they read N and N-1, the same
                ' years CaricaImporti fills.
                .Columns.Add("ImportoCorrente", CStr(AnnoCorrente))
                .Columns.Add("ImportoPrecedente", CStr(AnnoCorrente - 1))
                .Columns.Add("Dettaglio", "Dettaglio")
                ' The icon column is added last, so its index is the one after Dettaglio; the
                ' ColonneBilancio values must keep this order.
                img.Name = "imgDettaglio"
                img.HeaderText = ""
                img.Width = 30
                .Columns.Add(img)

                ' These stay hidden but still hold data: TipoRiga is checked by btnOk and
                ' Dettaglio by the cell click.
                For Each c As ColonneBilancio In New ColonneBilancio() {ColonneBilancio.ID, ColonneBilancio.CodiceSup, ColonneBilancio.Tipo, ColonneBilancio.TipoRiga, ColonneBilancio.Dettaglio}
                    .Columns(c).Visible = False
                Next
                .Columns(ColonneBilancio.Descrizione).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns(ColonneBilancio.ImportoCorrente).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(ColonneBilancio.ImportoPrecedente).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Schema hides both amount columns and never fills them (see the mode check after
                ' the loop).
                .Columns(ColonneBilancio.ImportoCorrente).Visible = (mModalita <> WinMode.Schema)
                .Columns(ColonneBilancio.ImportoPrecedente).Visible = (mModalita <> WinMode.Schema)
                ' Only Bilancio shows the detail icons, and only Bilancio handles clicks on them.
                .Columns(ColonneBilancio.imgDettaglio).Visible = (mModalita = WinMode.Bilancio)
                For Each c As DataGridViewColumn In .Columns
                    ' Only Gestione's two amount columns can be edited; in the other modes every
                    ' column is read-only, so computed amounts cannot be overwritten in the grid.
                    c.ReadOnly = Not (mModalita = WinMode.Gestione And (c.Index = ColonneBilancio.ImportoCorrente Or c.Index = ColonneBilancio.ImportoPrecedente))
                Next

                ' Rows of AnnoCorrente's chart in Codice_Riga order; the previous year's column
                ' reuses these same rows.
                rs = EseguiComando("SELECT * FROM Bilancio WHERE Anno = ? ORDER BY Codice_Riga", AnnoCorrente)
                Do Until rs.EOF
                    i = .Rows.Add()
                    .Rows(i).Cells(ColonneBilancio.ID).Value = rs.Fields("Bilancio_ID").Value
                    .Rows(i).Cells(ColonneBilancio.CodiceRiga).Value = rs.Fields("Codice_Riga").Value
                    .Rows(i).Cells(ColonneBilancio.Descrizione).Value = NotNull(rs.Fields("Descrizione").Value)
                    .Rows(i).Cells(ColonneBilancio.CodiceSup).Value = rs.Fields("Codice_Sup").Value
                    .Rows(i).Cells(ColonneBilancio.Tipo).Value = NotNull(rs.Fields("Tipo").Value)
                    .Rows(i).Cells(ColonneBilancio.TipoRiga).Value = NotNull(rs.Fields("Tipo_Riga").Value)
                    ' A Dettaglio of 0 means the row has no account detail: it gets no icon, and a
                    ' click on it is ignored.
                    .Rows(i).Cells(ColonneBilancio.Dettaglio).Value = NotNull(rs.Fields("Dettaglio").Value, True)
                    ' Rows without detail, and every row outside Bilancio, get the None image
                    ' rather than a null value.
                    .Rows(i).Cells(ColonneBilancio.imgDettaglio).Value = IIf(NotNull(rs.Fields("Dettaglio").Value, True) <> 0 And mModalita = WinMode.Bilancio, My.Resources.Immagini.Dettaglio, My.Resources.Immagini.None)
                    rs.MoveNext()
                Loop
            End With

            ' Amounts are filled after all rows exist, because CaricaImporti walks the grid rows
            ' and reads each CodiceRiga.
            If mModalita <> WinMode.Schema Then
                CaricaImporti(AnnoCorrente, ColonneBilancio.ImportoCorrente)
                CaricaImporti(AnnoCorrente - 1, ColonneBilancio.ImportoPrecedente)
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a column with the amounts of a year: the archived ones when Archivio holds the year,
    ''' else (not in Gestione, where they are typed) the ones that the entries give.
    ''' </summary>
    Private Sub CaricaImporti(ByVal Anno As Integer, ByVal Colonna As ColonneBilancio)
        Dim rs As ADODB.Recordset
        ' One count decides the source for the whole column: any Archivio row for the year means
        ' archived amounts are shown for every row.
        Dim archiviato As Boolean = EseguiComando("SELECT COUNT(*) FROM Archivio WHERE Anno = ?", Anno).Fields(0).Value > 0
        ' One cache per call keeps the current and previous year apart; Importo shares it across
        ' all rows and through its own recursion.
        Dim importi As New Dictionary(Of Integer, Double)

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            For Each r As DataGridViewRow In dgvBilancio.Rows
                If archiviato Then
                    ' One lookup per row; a row with no archived amount is shown blank, not as
                    ' zero.
                    rs = EseguiComando("SELECT Importo FROM Archivio WHERE Anno = ? AND Codice_Riga = ?", Anno, CInt(r.Cells(ColonneBilancio.CodiceRiga).Value))
                    r.Cells(Colonna).Value = If(rs.EOF, "", Format(NotNull(rs.Fields(0).Value, True), strFormatoEuro))
                ElseIf mModalita = WinMode.Bilancio Then
                    ' Computed from the entries; a total row reuses the amounts already cached for
                    ' the rows it sums.
                    r.Cells(Colonna).Value = Format(Importo(CInt(r.Cells(ColonneBilancio.CodiceRiga).Value), Anno, importi), strFormatoEuro)
                End If
            Next

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Amount of a balance row in a year. A row that takes accounts sums the balances of the
    ''' accounts of that year linked to it, each with its Segno, on the row's side (Dare less Avere
    ''' for Attività and Costi, Avere less Dare for Passività and Ricavi), without the closing
    ''' entry; any other row sums, with their Segno, the rows that Somme names for it.
    ''' </summary>
    Public Function Importo(ByVal Riga As Integer, ByVal Anno As Integer, ByVal importi As Dictionary(Of Integer, Double)) As Double
        Dim rs As ADODB.Recordset
        Dim tot As Double = 0
        Dim saldo As Double

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' A row already in the cache, whether finished or still being computed, is returned at
            ' once.
            If importi.ContainsKey(Riga) Then Return importi(Riga)
            ' This placeholder stops a loop in Somme: a row that reaches itself again gets 0
            ' instead of recursing without end.
            importi(Riga) = 0

            ' Type and row kind come from AnnoCorrente's chart even when Anno is the previous
            ' year; Anno only selects accounts and entries.
            rs = EseguiComando("SELECT Tipo, Tipo_Riga FROM Bilancio WHERE Codice_Riga = ? AND Anno = ?", Riga, AnnoCorrente)
            ' A code missing from the chart gives 0 and keeps 0 in the cache.
            If rs.EOF Then Return 0
            If rs.Fields("Tipo_Riga").Value = "I" Or rs.Fields("Tipo_Riga").Value = "H" Then
                ' lato is 1 for Tipo A and C (Dare side) and -1 otherwise (Avere side).
                Dim lato As Integer = IIf(rs.Fields("Tipo").Value = "A" Or rs.Fields("Tipo").Value = "C", 1, -1)
                ' Totals are grouped by account sign and by Dare or Avere over the year's entries,
                ' leaving out entries whose Tipo is C.
                rs = EseguiComando("SELECT C.Segno, D.Tipo, SUM(D.Importo) AS Totale FROM Conti C INNER JOIN (Dettaglio D INNER JOIN Registrazioni R ON D.Registrazione_ID = R.Registrazione_ID) ON C.Conto_ID = D.Conto_ID WHERE C.Codice_Riga = ? AND C.Anno = ? AND YEAR(R.Data) = ? AND NOT R.Tipo = 'C' GROUP BY C.Segno, D.Tipo", Riga, Anno, Anno)
                Do Until rs.EOF
                    ' Example: Tipo P (lato -1), Segno +, Dare 100 and Avere 250 give -100 and
                    ' +250, so the row adds 150, Avere less Dare.
                    saldo = IIf(rs.Fields("Tipo").Value = "D", 1, -1) * lato * rs.Fields("Totale").Value
                    ' Segno - subtracts the group from the row.
                    tot += IIf(rs.Fields("Segno").Value = "-", -saldo, saldo)
                    rs.MoveNext()
                Loop
            Else
                ' Any other row is a total, built from the rows Somme lists for it in
                ' AnnoCorrente.
                rs = EseguiComando("SELECT Segno, Codice_Riga_Somma FROM Somme WHERE Codice_Riga_Totale = ? AND Anno = ?", Riga, AnnoCorrente)
                Do Until rs.EOF
                    ' The recursion shares importi, so a row used by several totals is computed
                    ' once.
                    saldo = Importo(rs.Fields("Codice_Riga_Somma").Value, Anno, importi)
                    tot += IIf(rs.Fields("Segno").Value = "-", -saldo, saldo)
                    rs.MoveNext()
                Loop
            End If

            ' Replaces the placeholder with the final amount.
            importi(Riga) = tot
            Return tot

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            ' On error the row reads 0, and its cache entry may still hold the placeholder.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Shows the accounts of AnnoCorrente that make up the amount of a row.
    ''' </summary>
    Private Sub dgvBilancio_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBilancio.CellClick
        Dim rs As ADODB.Recordset
        Dim msg As String = ""

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Only clicks on the icon cell of a data row in Bilancio count; the header row has
            ' index -1.
            If e.RowIndex < 0 Or e.ColumnIndex <> ColonneBilancio.imgDettaglio Or mModalita <> WinMode.Bilancio Then Exit Sub
            With dgvBilancio.Rows(e.RowIndex)
                If NotNull(.Cells(ColonneBilancio.Dettaglio).Value, True) = 0 Then Exit Sub
                ' Accounts linked to the row in AnnoCorrente, in code order.
                rs = EseguiComando("SELECT Conto_ID, Codice, Nome, Segno FROM Conti WHERE Codice_Riga = ? AND Anno = ? ORDER BY Codice", CInt(.Cells(ColonneBilancio.CodiceRiga).Value), AnnoCorrente)
                Do Until rs.EOF
                    msg &= vbNewLine & rs.Fields("Codice").Value & " - " & rs.Fields("Nome").Value & " (" & rs.Fields("Segno").Value & "): " & _
                        Format(NotNull(EseguiComando("SELECT SUM(IIF(D.Tipo = 'D', D.Importo, -D.Importo)) FROM Dettaglio D INNER JOIN Registrazioni R ON D.Registrazione_ID = R.Registrazione_ID WHERE D.Conto_ID = ? AND NOT R.Tipo = 'C'", CInt(rs.Fields("Conto_ID").Value)).Fields(0).Value, True), strFormatoEuro)
                    rs.MoveNext()
                Loop
                If msg = "" Then msg = vbNewLine & "Nessun conto collegato."
                myMsg(TypeMsg.Info, "Conti della riga " & .Cells(ColonneBilancio.CodiceRiga).Value & " - " & .Cells(ColonneBilancio.Descrizione).Value & " (saldo dare - avere):" & msg, "Dettaglio del bilancio")
            End With

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Schema: a row that takes accounts ends the dialog with OK.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If dgvBilancio.CurrentRow Is Nothing Then Exit Sub
            Select Case dgvBilancio.CurrentRow.Cells(ColonneBilancio.TipoRiga).Value
                Case "I", "H"
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case Else
                    myMsg(TypeMsg.Errore, "Scegliere una riga del bilancio che accoglie i conti.", "Collega conto")
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub dgvBilancio_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBilancio.CellDoubleClick
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' In Schema a double-click goes through btnOk, so the same row-kind check applies; the
            ' header row is skipped.
            If e.RowIndex >= 0 And mModalita = WinMode.Schema Then btnOk.PerformClick()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStampa.Click
        Dim righe As New List(Of String())

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Prints what the grid shows: code, description and the two amounts as their formatted
            ' text, one array per row.
            For Each r As DataGridViewRow In dgvBilancio.Rows
                righe.Add(New String() {r.Cells(ColonneBilancio.CodiceRiga).Value, r.Cells(ColonneBilancio.Descrizione).Value, r.Cells(ColonneBilancio.ImportoCorrente).Value, r.Cells(ColonneBilancio.ImportoPrecedente).Value})
            Next
            StampaBilancio(righe)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the shown amounts of AnnoCorrente in Archivio: from then on that year's entries can't
    ''' be added or deleted.
    ''' </summary>
    Private Sub btnArchivia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchivia.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If myMsg(TypeMsg.YesNo, "Archiviare il bilancio del " & AnnoCorrente & "?" & vbNewLine & _
                     "Dopo l'archiviazione non sarà più possibile inserire o eliminare registrazioni dell'anno.", "Archivia bilancio") = DialogResult.Cancel Then Exit Sub

            ' Only the current year's shown column is stored; the previous year's archive is left
            ' as it is.
            SalvaArchivio(AnnoCorrente, ColonneBilancio.ImportoCorrente)
            myMsg(TypeMsg.Info, "Bilancio archiviato con successo!", "Archivia bilancio")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Gestione: saves both typed columns. A column left empty leaves its year out of Archivio.
    ''' </summary>
    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Commits the cell still being edited, so its typed text is in Value before the check.
            dgvBilancio.EndEdit()
            For Each r As DataGridViewRow In dgvBilancio.Rows
                For Each c As ColonneBilancio In New ColonneBilancio() {ColonneBilancio.ImportoCorrente, ColonneBilancio.ImportoPrecedente}
                    ' All cells are checked before anything is written: text that FormatImporto
                    ' turns into empty is rejected, and blank cells pass.
                    If NotNull(r.Cells(c).Value) <> "" And FormatImporto(NotNull(r.Cells(c).Value)) = "" Then
                        myMsg(TypeMsg.Errore, "Importo non valido nella riga " & r.Cells(ColonneBilancio.CodiceRiga).Value & ".", "Gestione manuale bilanci")
                        Exit Sub
                    End If
                Next
            Next
            ' Each year is replaced by its own SalvaArchivio call and transaction.
            SalvaArchivio(AnnoCorrente, ColonneBilancio.ImportoCorrente)
            SalvaArchivio(AnnoCorrente - 1, ColonneBilancio.ImportoPrecedente)
            myMsg(TypeMsg.Info, "Bilanci salvati con successo!", "Gestione manuale bilanci")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub SalvaArchivio(ByVal Anno As Integer, ByVal Colonna As ColonneBilancio)
        Dim imp As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The delete and all the inserts form one transaction, so on error the year's earlier
            ' Archivio rows come back.
            cn.BeginTrans()
            ' All of the year's rows go first; rows left blank are then simply not inserted, and
            ' an all-blank column leaves the year unarchived for CaricaImporti.
            EseguiComando("DELETE FROM Archivio WHERE Anno = ?", Anno)
            For Each r As DataGridViewRow In dgvBilancio.Rows
                ' FormatImporto gives "" for empty or invalid text; only other results are stored.
                imp = FormatImporto(NotNull(r.Cells(Colonna).Value))
                If imp <> "" Then EseguiComando("INSERT INTO Archivio (Anno, Codice_Riga, Importo) VALUES (?, ?, ?)", Anno, CInt(r.Cells(ColonneBilancio.CodiceRiga).Value), CDbl(imp))
            Next
            cn.CommitTrans()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            cn.RollbackTrans()
        End Try
    End Sub

    Private Sub frmBilancio_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' F1 opens the help page of the current mode.
            If e.KeyCode = Keys.F1 Then
                Select Case mModalita
                    Case WinMode.Schema
                        frmMDI.ApriGuida(PagineGuida.CollegaConto)
                    Case WinMode.Bilancio
                        frmMDI.ApriGuida(PagineGuida.Bilancio)
                    Case WinMode.Gestione
                        frmMDI.ApriGuida(PagineGuida.GestioneBilanci)
                End Select
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
