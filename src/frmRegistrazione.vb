''' <summary>
''' Editor of an entry of the journal, shown in frmMDI's upper right panel: number, date,
''' description and the lines (Dare/Avere, account, amount). RegID 0 is a new entry. frmMDI's keys
''' drive it: F5 Salva, F6 CaricaDati, F7 close, F8 SelezionaContoDaPopup.
''' </summary>
Public Class frmRegistrazione

    ''' <summary>
    ''' Raised for the host form: InabilitaToolbar on every load and AbilitaToolbar on close,
    ''' ChiudiFinestra when the Chiudi button is pressed, RicaricaPrimaNota with the ID of the entry
    ''' just committed, and RicaricaDettaglioPrimaNota when the entry to load no longer exists.
    ''' </summary>
    Public Event AbilitaToolbar()
    Public Event InabilitaToolbar()
    Public Event ChiudiFinestra()
    Public Event RicaricaPrimaNota(ByVal ID As Integer)
    Public Event RicaricaDettaglioPrimaNota()

    Private Const MsgTitolo As String = "Salva registrazione"
    ''' <summary>
    ''' Zero means a new entry. Salva sets it to the saved ID, so a second save of the same form
    ''' updates that entry instead of inserting another one.
    ''' </summary>
    Private mRegID As Integer
    ''' <summary>
    ''' Declared WithEvents so that InviaConto is handled while the modal dialog is open. A new
    ''' instance is assigned on every call to SelezionaContoDaPopup.
    ''' </summary>
    Private WithEvents fPianoConti As frmPianoConti

    ''' <summary>
    ''' Must be set before the form loads, or before CaricaDati is called again, because CaricaDati
    ''' reads mRegID to choose between a new entry and an existing one.
    ''' </summary>
    Public Property RegID() As Integer
        Get
            Return mRegID
        End Get
        Set(ByVal value As Integer)
            mRegID = value
        End Set
    End Property

    Private Sub frmRegistrazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Every routine appends its own name to mStrRoutinePrec, so that string holds the
            ' chain of calls that led to an error written by WriteLog.
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            CaricaDati()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmRegistrazione_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Undoes the InabilitaToolbar raised by each CaricaDati. In the code shown, closing
            ' the form is the only place where the toolbar is enabled again.
            RaiseEvent AbilitaToolbar()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the entry, dropping any change. A new entry gets the next number of AnnoCorrente.
    ''' </summary>
    Public Sub CaricaDati()
        Dim rs As ADODB.Recordset
        Dim tipo As New DataGridViewComboBoxColumn

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            RaiseEvent InabilitaToolbar()

            With dgvDettaglio
                ' Rows and columns are both cleared and then rebuilt, so repeated calls from
                ' Annulla or F6 never add duplicate columns.
                .Rows.Clear()
                .Columns.Clear()
                ImpostaGriglia(dgvDettaglio)
                .SelectionMode = DataGridViewSelectionMode.CellSelect

                tipo.Name = "Tipo"
                tipo.HeaderText = "Dare/Avere"
                ' The cells hold the strings "Dare" and "Avere". Totali and Salva count a line as
                ' Avere only when its cell equals "Avere"; any other value, including an empty
                ' cell, counts as Dare.
                tipo.Items.AddRange("Dare", "Avere")
                .Columns.Add(tipo)
                .Columns.Add("Codice", "Codice")
                .Columns.Add("Conto", "Conto")
                ' Read-only because CellValueChanged fills it from the Codice cell.
                .Columns("Conto").ReadOnly = True
                .Columns("Conto").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns.Add("Importo", "Importo")
                .Columns("Importo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            If mRegID = 0 Then
                ' The next number is the highest one used in AnnoCorrente plus one. For example,
                ' with entries up to 41 in that year, the field shows 42.
                txtNumero.Text = NotNull(EseguiComando("SELECT MAX(Numero) FROM Registrazioni WHERE YEAR(Data) = ?", AnnoCorrente).Fields(0).Value, True) + 1
                ' When the year in use is not the calendar year, the date defaults to 1 January of
                ' AnnoCorrente, so the default always passes the year check in Salva.
                dtpData.Value = IIf(Year(Now) = AnnoCorrente, Today, DateSerial(AnnoCorrente, 1, 1))
                txtDescrizione.Text = ""
            Else
                rs = EseguiComando("SELECT * FROM Registrazioni WHERE Registrazione_ID = ?", mRegID)
                If rs.EOF Then
                    ' The entry was deleted after the list was loaded. The routine leaves the grid
                    ' with its columns and no rows, and asks the host to reload.
                    myMsg(TypeMsg.Errore, "La registrazione non esiste più.", "Carica registrazione")
                    RaiseEvent RicaricaDettaglioPrimaNota()
                    Exit Sub
                End If
                txtNumero.Text = rs.Fields("Numero").Value
                dtpData.Value = CDate(rs.Fields("Data").Value)
                txtDescrizione.Text = NotNull(rs.Fields("Descrizione").Value)

                ' The LEFT JOIN keeps lines whose account is missing; they show an empty code and
                ' name. Sorting by Dettaglio_ID gives the order in which Salva inserted the lines.
                rs = EseguiComando("SELECT D.Tipo, C.Codice, C.Nome, D.Importo FROM Dettaglio D LEFT JOIN Conti C ON D.Conto_ID = C.Conto_ID WHERE D.Registrazione_ID = ? ORDER BY D.Dettaglio_ID", mRegID)
                Do Until rs.EOF
                    ' A stored "D" shows as Dare and anything else as Avere. The amount is put in
                    ' the cell as text in strFormatoEuro, and Totali and Salva read it back
                    ' through FormatImporto.
                    dgvDettaglio.Rows.Add(IIf(rs.Fields("Tipo").Value = "D", "Dare", "Avere"), NotNull(rs.Fields("Codice").Value), NotNull(rs.Fields("Nome").Value), Format(rs.Fields("Importo").Value, strFormatoEuro))
                    rs.MoveNext()
                Loop
            End If

            Totali()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub Totali()
        Dim Dare, Avere As Double
        Dim imp As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The new-row placeholder is read too, but its empty amount is skipped. For example,
            ' Dare 100 with Avere 60 and Avere 40 shows both totals as 100.
            For Each r As DataGridViewRow In dgvDettaglio.Rows
                imp = FormatImporto(NotNull(r.Cells("Importo").Value))
                If imp <> "" Then
                    If r.Cells("Tipo").Value = "Avere" Then Avere += CDbl(imp) Else Dare += CDbl(imp)
                End If
            Next
            lblTotali.Text = "Totale dare: " & Format(Dare, strFormatoEuro) & "    Totale avere: " & Format(Avere, strFormatoEuro)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub dgvDettaglio_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDettaglio.CellValueChanged
        Dim rs As ADODB.Recordset

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' A negative row index is a change in the header row, which has no account or amount
            ' to handle.
            If e.RowIndex < 0 Then Exit Sub
            If dgvDettaglio.Columns(e.ColumnIndex).Name = "Codice" Then
                ' The code is looked up only in the chart of accounts of AnnoCorrente, the same
                ' lookup Salva uses; an unknown code clears the account name. Typed codes and
                ' codes sent by the popup both come through here.
                rs = EseguiComando("SELECT Nome FROM Conti WHERE Codice = ? AND Anno = ?", CStr(NotNull(dgvDettaglio.Rows(e.RowIndex).Cells("Codice").Value)), AnnoCorrente)
                dgvDettaglio.Rows(e.RowIndex).Cells("Conto").Value = If(rs.EOF, "", rs.Fields(0).Value)
            End If
            ' The totals are recomputed after a change to any cell, so edits to Tipo and Importo
            ' update the label as well.
            Totali()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub dgvDettaglio_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvDettaglio.DefaultValuesNeeded
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' A line added by the user starts as Dare, so leaving Tipo untouched still gives a
            ' valid type.
            e.Row.Cells("Tipo").Value = "Dare"
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the chart of accounts on the account of the current line; the account that it sends
    ''' goes into the line (a new line when there is none).
    ''' </summary>
    Public Sub SelezionaContoDaPopup()
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Commits any cell still being edited, so the code passed to the popup is the one on
            ' screen.
            dgvDettaglio.EndEdit()
            If dgvDettaglio.CurrentRow Is Nothing OrElse dgvDettaglio.CurrentRow.IsNewRow Then
                ' Rows.Add returns the index of the new row. With no current row, or only the
                ' placeholder, a real Dare row is added and made current at Codice, so InviaConto
                ' has a row to write into.
                dgvDettaglio.CurrentCell = dgvDettaglio.Rows(dgvDettaglio.Rows.Add("Dare")).Cells("Codice")
            End If

            fPianoConti = New frmPianoConti
            fPianoConti.CodiceConto = NotNull(dgvDettaglio.CurrentRow.Cells("Codice").Value)
            ' Blocks until the dialog closes. Meanwhile fPianoConti_InviaConto writes the chosen
            ' code, which fires CellValueChanged to fill the account name and the totals.
            fPianoConti.ShowDialog()
            fPianoConti.Dispose()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub fPianoConti_InviaConto(ByVal Codice As String) Handles fPianoConti.InviaConto
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            dgvDettaglio.CurrentRow.Cells("Codice").Value = Codice
            ' Closing the dialog here ends the ShowDialog in SelezionaContoDaPopup after one
            ' selection.
            fPianoConti.Close()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the entry and saves header and lines in one transaction. Unbalanced totals are
    ''' reported, and saved only when the user confirms.
    ''' </summary>
    Public Sub Salva()
        Dim rs As ADODB.Recordset
        Dim righe As New List(Of Object())
        Dim Dare, Avere As Double
        Dim imp, codice As String
        Dim ID As Integer

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            dgvDettaglio.EndEdit()

            ' Val converts the text to a number, so "0" and "-3" fail here even though IsNumeric
            ' accepts them.
            If Not IsNumeric(txtNumero.Text) OrElse Val(txtNumero.Text) < 1 Then
                myMsg(TypeMsg.Errore, "Inserire il numero della registrazione.", MsgTitolo)
                Exit Sub
            End If
            If Year(dtpData.Value) <> AnnoCorrente Then
                myMsg(TypeMsg.Errore, "La data della registrazione deve essere dell'anno corrente (" & AnnoCorrente & ").", MsgTitolo)
                Exit Sub
            End If
            If dtBlocco <> "" Then
                ' The stored date counts too: an entry before the lock can't be moved after it.
                If dtpData.Value.Date < CDate(dtBlocco) OrElse (mRegID <> 0 AndAlso CDate(EseguiComando("SELECT Data FROM Registrazioni WHERE Registrazione_ID = ?", mRegID).Fields(0).Value) < CDate(dtBlocco)) Then
                    myMsg(TypeMsg.Errore, "La data della registrazione è minore della data di blocco." & vbNewLine & "Per salvare la registrazione togliere il blocco", MsgTitolo)
                    Exit Sub
                End If
            End If
            ' Once the balance of AnnoCorrente is archived, no entry of that year can be saved,
            ' whatever its date.
            If EseguiComando("SELECT COUNT(*) FROM Archivio WHERE Anno = ?", AnnoCorrente).Fields(0).Value > 0 Then
                myMsg(TypeMsg.Errore, "Non è possibile salvare la registrazione poichè il bilancio dell'anno corrente è stato archiviato.", MsgTitolo)
                Exit Sub
            End If

            ' All checks run before any write, and the rows are collected into righe. The first
            ' bad row stops the save with a message that numbers rows from 1.
            For Each r As DataGridViewRow In dgvDettaglio.Rows
                If r.IsNewRow Then Continue For
                codice = NotNull(r.Cells("Codice").Value)
                If codice = "" Then
                    myMsg(TypeMsg.Errore, "Inserire il conto della riga " & r.Index + 1 & ".", MsgTitolo)
                    Exit Sub
                End If
                ' Conto_ID is resolved in AnnoCorrente's chart, so a code that exists only in
                ' another year is rejected.
                rs = EseguiComando("SELECT Conto_ID FROM Conti WHERE Codice = ? AND Anno = ?", codice, AnnoCorrente)
                If rs.EOF Then
                    myMsg(TypeMsg.Errore, "Il conto " & codice & " della riga " & r.Index + 1 & " non esiste nel piano dei conti del " & AnnoCorrente & ".", MsgTitolo)
                    Exit Sub
                End If
                imp = FormatImporto(NotNull(r.Cells("Importo").Value))
                ' Negative amounts are rejected, so the sign of a line is carried only by Tipo.
                If imp = "" OrElse CDbl(imp) <= 0 Then
                    myMsg(TypeMsg.Errore, "Inserire un importo maggiore di zero nella riga " & r.Index + 1 & ".", MsgTitolo)
                    Exit Sub
                End If
                If r.Cells("Tipo").Value = "Avere" Then Avere += CDbl(imp) Else Dare += CDbl(imp)
                ' Each row becomes {"A" or "D", Conto_ID, amount}, in grid order. These are the
                ' values that the Dettaglio INSERT later uses.
                righe.Add(New Object() {IIf(r.Cells("Tipo").Value = "Avere", "A", "D"), CInt(rs.Fields("Conto_ID").Value), CDbl(imp)})
            Next
            If righe.Count = 0 Then
                myMsg(TypeMsg.Errore, "Inserire almeno una riga.", MsgTitolo)
                Exit Sub
            End If
            ' Rounding to two decimals keeps binary sums from failing the test: 0.1 + 0.2 is
            ' 0.30000000000000004, which rounds to 0.3.
            If Math.Round(Dare, 2) <> Math.Round(Avere, 2) Then
                ' The routine exits only when myMsg returns DialogResult.Cancel; any other result
                ' goes on to save.
                If myMsg(TypeMsg.YesNo, "Il totale dare (" & Format(Dare, strFormatoEuro) & ") non corrisponde al totale avere (" & Format(Avere, strFormatoEuro) & ")." & vbNewLine & "Salvare comunque?", MsgTitolo) = DialogResult.Cancel Then Exit Sub
            End If

            ' Every write from here on is in one transaction. An exception anywhere below reaches
            ' the Catch, which rolls it back.
            cn.BeginTrans()

            If mRegID = 0 Then
                ' A number already taken moves the entries that follow it up by one.
                If EseguiComando("SELECT COUNT(*) FROM Registrazioni WHERE Numero = ? AND YEAR(Data) = ?", CInt(txtNumero.Text), AnnoCorrente).Fields(0).Value > 0 Then
                    ' It receives the requested number, the current highest number of the year and
                    ' the year. For example, with entries 1 to 10, saving a new entry as 4 calls
                    ' SpostaNumerazione(4, 10, year) and then inserts number 4. If it returns
                    ' False, the transaction is rolled back.
                    If Not frmMDI.SpostaNumerazione(CInt(txtNumero.Text), EseguiComando("SELECT MAX(Numero) FROM Registrazioni WHERE YEAR(Data) = ?", AnnoCorrente).Fields(0).Value, AnnoCorrente) Then
                        cn.RollbackTrans()
                        Exit Sub
                    End If
                End If
                ' The date is stored as text in strFormatoDataShort; the queries in modStampa
                ' convert it back with CDATE.
                EseguiComando("INSERT INTO Registrazioni (Numero, Data, Descrizione, Tipo) VALUES (?, ?, ?, '')", CInt(txtNumero.Text), Format(dtpData.Value, strFormatoDataShort), txtDescrizione.Text)
                ' The new ID is read as the highest Registrazione_ID, inside the same transaction
                ' and straight after the INSERT.
                ID = GetField("Registrazioni", "Registrazione_ID", "", "Registrazione_ID DESC")
            Else
                ID = mRegID
                EseguiComando("UPDATE Registrazioni SET Numero = ?, Data = ?, Descrizione = ? WHERE Registrazione_ID = ?", CInt(txtNumero.Text), Format(dtpData.Value, strFormatoDataShort), txtDescrizione.Text, ID)
                ' The lines are replaced, not merged: all stored lines are deleted and every row
                ' in righe is inserted again.
                EseguiComando("DELETE FROM Dettaglio WHERE Registrazione_ID = ?", ID)
            End If
            For Each riga As Object() In righe
                EseguiComando("INSERT INTO Dettaglio (Registrazione_ID, Tipo, Conto_ID, Importo) VALUES (?, ?, ?, ?)", ID, riga(0), riga(1), riga(2))
            Next

            cn.CommitTrans()

            ' Runs only after the commit, so a failed save leaves mRegID unchanged.
            mRegID = ID
            RaiseEvent RicaricaPrimaNota(ID)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            ' Reached by any exception in the checks or the writes.
            cn.RollbackTrans()
        End Try
    End Sub

    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' Same routine as the F5 key of the host.
            Salva()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' Reloads from the database and drops every unsaved edit.
            CaricaDati()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The form does not close itself; the host handles ChiudiFinestra.
            RaiseEvent ChiudiFinestra()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
