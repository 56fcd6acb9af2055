''' <summary>
''' Print-options dialog: the selected tab of tabStampe picks one of four print kinds, CtrlDati
''' checks that tab's inputs, CreaStruttura copies them into the matching public structure, and
''' btnStampa then sets DialogResult OK so the caller can read that structure. On the account-card
''' tab, a popup chart-of-accounts form and two TextChanged handlers keep the code, name and ID
''' boxes in step through GetField lookups. Every method appends its name to mStrRoutinePrec and
''' sends any exception to WriteLog instead of rethrowing it.
''' </summary>
Public Class frmStampe

    ''' <summary>
    ''' Filled only by CreaStruttura and only for the active tab, so the other structures keep
    ''' whatever they held before.
    ''' </summary>
    Public structLibroGiornale As StampaLibroGiornale
    Public structSchedaConto As StampaSchedaConto
    Public structSituazione As StampaSituazione
    Public structAltro As StampaAltro

    Private Sub btnStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStampa.Click

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' If validation fails, DialogResult is left unset and the modal dialog stays open for
            ' correction.
            If Not CtrlDati() Then Exit Sub

            CreaStruttura()
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on any failed check or caught exception and True otherwise; the Altro tab has
    ''' no checks.
    ''' </summary>
    Public Function CtrlDati() As Boolean

        Dim r As New ADODB.Recordset
        Dim mvarStringa As String

        Dim NonCorrispondono As String
        Dim MovTotalDare As Double
        Dim MovTotalAvere As Double

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            Select Case tabStampe.SelectedIndex
                Case TipoStampa.LibroGiornale
                    ' Both dates go through strFormatoDataShort and back, so they are compared as
                    ' that format renders them rather than as raw picker values.
                    If CDate(Format(dtpLibroGiornaleDal.Value, strFormatoDataShort)) > CDate(Format(dtpLibroGiornaleAl.Value, strFormatoDataShort)) Then
                        myMsg(TypeMsg.Errore, "Date non corrette", "")
                        Return False
                    End If
                Case TipoStampa.SchedaConto
                    If Not IsNumeric(txtSchedaContoConto_ID.Text) Then
                        ' Only a Cancel result from myMsg stops here; any other answer continues
                        ' with an empty account, which CreaStruttura turns into 0.
                        If myMsg(TypeMsg.YesNo, "Non inserendo un conto verranno stampate le schede di tutti quelli utilizzati. Continuare?", "Stampa scheda conto") = Windows.Forms.DialogResult.Cancel Then
                            Return False
                        End If
                    End If
                    If CDate(Format(dtpSchedaContoDal.Value, strFormatoDataShort)) > CDate(Format(dtpSchedaContoAl.Value, strFormatoDataShort)) Then
                        myMsg(TypeMsg.Errore, "Date non corrette", "")
                        Return False
                    End If
                Case TipoStampa.Situazione
                    'Situazione contabile
                    If CDate(Format(dtpSituazioneDal.Value, strFormatoDataShort)) > CDate(Format(dtpSituazioneAl.Value, strFormatoDataShort)) Then
                        myMsg(TypeMsg.Errore, "Date non corrette", "")
                        Return False
                    End If

                    'Controllo che tutte registrazioni abbiano il totale Dare = Avere
                    mvarStringa = "SELECT D.Registrazione_ID, Numero, Data, D.Tipo, Importo"
                    mvarStringa = mvarStringa & " FROM Registrazioni R"
                    mvarStringa = mvarStringa & " INNER JOIN Dettaglio D"
                    mvarStringa = mvarStringa & " ON R.Registrazione_ID = D.Registrazione_ID"
                    mvarStringa = mvarStringa & " WHERE CDATE(Data) BETWEEN CDATE(" & inQuotes(dtpSituazioneDal.Value)
                    mvarStringa = mvarStringa & ") AND CDATE(" & inQuotes(dtpSituazioneAl.Value) & ")"
                    mvarStringa = mvarStringa & " ORDER BY Numero, Data"

                    ' Returns every detail line of the registrations dated in the period, ordered
                    ' by Numero and Data so that lines of the same registration arrive next to
                    ' each other.
                    RiapriRecordset(cn, r, mvarStringa)

                    mvarStringa = ""
                    NonCorrispondono = ""
                    MovTotalDare = 0
                    MovTotalAvere = 0

                    ' Control-break loop keyed on "Registrazione N del D". When the key changes,
                    ' the totals of the group just finished are checked, then reset. On the first
                    ' row the key is empty and both totals are 0, so nothing is reported. Example:
                    ' registration 5 with D 100, A 60 and A 40 balances; without the A 40 line it
                    ' is listed.
                    Do Until r.EOF
                        If Not mvarStringa = "Registrazione " & r("Numero").Value & " del " & r("Data").Value Then
                            ' Comparing as Single absorbs tiny Double rounding errors, e.g. 0.1 +
                            ' 0.2 and 0.3 become equal.
                            If Not CSng(MovTotalDare) = CSng(MovTotalAvere) Then
                                NonCorrispondono &= vbCrLf & mvarStringa
                            End If

                            mvarStringa = "Registrazione " & r("Numero").Value & " del " & r("Data").Value
                            MovTotalDare = 0
                            MovTotalAvere = 0
                        End If

                        ' Only "D" counts as Dare; any other Tipo is added to Avere.
                        If r("Tipo").Value = "D" Then
                            MovTotalDare += r("Importo").Value
                        Else
                            MovTotalAvere += r("Importo").Value
                        End If

                        r.MoveNext()

                    Loop

                    ' The last group has no following key change, so it is checked here. With no
                    ' rows, the key is empty and the totals are 0, so nothing is added.
                    If Not CSng(MovTotalDare) = CSng(MovTotalAvere) Then
                        NonCorrispondono &= vbCrLf & mvarStringa
                    End If

                    r.Close()

                    ' One or more unbalanced registrations block the print and are listed one per
                    ' line.
                    If NonCorrispondono <> "" Then
                        myMsg(TypeMsg.Info, "Esistono registrazioni il cui totale dare non corrisponde al totale avere:" & vbCrLf & NonCorrispondono, "Anomalie")
                        Return False
                    End If

                Case TipoStampa.Altro

            End Select

            Return True

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes only the fields of the structure for the active tab; all dates use the same format
    ''' round-trip as CtrlDati.
    ''' </summary>
    Public Sub CreaStruttura()

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            Select Case tabStampe.SelectedIndex
                Case TipoStampa.LibroGiornale
                    'Libro giornale
                    structLibroGiornale.Dal = CDate(Format(dtpLibroGiornaleDal.Value, strFormatoDataShort))
                    structLibroGiornale.Al = CDate(Format(dtpLibroGiornaleAl.Value, strFormatoDataShort))

                Case TipoStampa.SchedaConto
                    'Scheda conto
                    If Not IsNumeric(txtSchedaContoConto_ID.Text) Then
                        ' 0 is stored when the ID box holds no number, which is the case CtrlDati
                        ' asks the user to confirm.
                        structSchedaConto.Conto = 0
                    Else
                        structSchedaConto.Conto = CInt(txtSchedaContoConto_ID.Text)
                    End If
                    structSchedaConto.Dal = CDate(Format(dtpSchedaContoDal.Value, strFormatoDataShort))
                    structSchedaConto.Al = CDate(Format(dtpSchedaContoAl.Value, strFormatoDataShort))

                Case TipoStampa.Situazione
                    'Situazione contabile
                    structSituazione.Dal = CDate(Format(dtpSituazioneDal.Value, strFormatoDataShort))
                    structSituazione.Al = CDate(Format(dtpSituazioneAl.Value, strFormatoDataShort))

                Case TipoStampa.Altro
                    'Altro
                    If rbPianoConti.Checked Then structAltro.PianoConti = True

            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

#Region "Rubrica"

    ''' <summary>
    ''' Created once with this form and reused for each ShowDialog; its InviaConto event is handled
    ''' below.
    ''' </summary>
    Private WithEvents fPianoConti As New frmPianoConti

    ''' <summary>
    ''' x and y place the popup; PosConto is passed as its starting code only when numeric,
    ''' otherwise an empty code is passed.
    ''' </summary>
    Public Sub SelezionaContoDaPopup(ByVal x As Single, ByVal y As Single, Optional ByVal PosConto As String = "")
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            fPianoConti.Location = New Point(x, y)
            If IsNumeric(PosConto) Then
                fPianoConti.CodiceConto = PosConto
            Else
                fPianoConti.CodiceConto = ""
            End If
            fPianoConti.ShowDialog()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub fPianoConti_InviaConto(ByVal Codice As String) Handles fPianoConti.InviaConto
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' Writing the code raises txtSchedaContoCodice_TextChanged, which fills the name and
            ' ID through DecodeCodice before the popup closes.
            txtSchedaContoCodice.Text = Codice
            fPianoConti.Close()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
#End Region

#Region "Decodifica codice"

    Public Sub DecodeCodice()
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' Looks up by code within AnnoCorrente; with no match both boxes get the empty
            ' default, which leaves the ID non-numeric for CtrlDati and CreaStruttura.
            txtSchedaContoConto.Text = GetField("Conti", "Nome", "Codice = " & inQuotes(txtSchedaContoCodice.Text) & " AND Anno = " & AnnoCorrente, "")
            ' Setting the ID box raises txtSchedaContoConto_ID_TextChanged, which calls back into
            ' this method.
            txtSchedaContoConto_ID.Text = GetField("Conti", "Conto_ID", "Codice = " & inQuotes(txtSchedaContoCodice.Text) & " AND Anno = " & AnnoCorrente, "")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
#End Region

    Private Sub frmStampe_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' F1 opens the help page for the tab currently selected.
            If e.KeyCode = Keys.F1 Then
                Select Case tabStampe.SelectedIndex
                    Case TipoStampa.LibroGiornale
                        frmMDI.ApriGuida(PagineGuida.StampaLibroGiornale)
                    Case TipoStampa.SchedaConto
                        frmMDI.ApriGuida(PagineGuida.StampaSchedaConto)
                    Case TipoStampa.Situazione
                        frmMDI.ApriGuida(PagineGuida.StampaSituazioneContabile)
                    Case TipoStampa.Altro
                        frmMDI.ApriGuida(PagineGuida.StampaAltro)
                End Select
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub frmStampe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' Only DateTimePickers placed directly on a tab page are visited; deeper nested
            ' pickers are not touched.
            For Each cnt As Control In tabStampe.Controls
                For Each ctl As Control In cnt.Controls

                    If TypeOf ctl Is DateTimePicker Then
                        Dim dtp As DateTimePicker = DirectCast(ctl, DateTimePicker)

                        ' Takes the last three characters of the name, e.g. "dtpSituazioneDal" (16
                        ' characters) from position 14 gives "Dal", so start pickers get 1 January
                        ' and all others 31 December.
                        If LCase(Mid(ctl.Name, Len(ctl.Name) - 2)) = LCase("dal") Then

                            dtp.Value = CDate("1/1/" & AnnoCorrente)
                        Else

                            dtp.Value = CDate("31/12/" & AnnoCorrente)
                        End If
                        ' Every visited picker is limited to AnnoCorrente, so no print range can
                        ' cross into another year.
                        dtp.MinDate = CDate("1/1/" & AnnoCorrente)
                        dtp.MaxDate = CDate("31/12/" & AnnoCorrente)

                    End If


                Next
            Next

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub txtSchedaContoCodice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSchedaContoCodice.TextChanged
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            DecodeCodice()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub txtSchedaContoConto_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSchedaContoConto_ID.TextChanged
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' A numeric ID is turned into its code without a year filter; DecodeCodice then
            ' refreshes the name and ID from that code for AnnoCorrente.
            If IsNumeric(txtSchedaContoConto_ID.Text) Then
                txtSchedaContoCodice.Text = GetField("Conti", "Codice", "Conto_ID = " & txtSchedaContoConto_ID.Text, "")
            End If

            DecodeCodice()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub btnCerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerca.Click
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodBase.GetCurrentMethod().Name

            ' Adds the positions of the button, its parent and the form to place the popup near
            ' the button; y is moved down by two button heights.
            Dim x As Single = btnCerca.Location.X + btnCerca.Parent.Location.X + Location.X
            Dim y As Single = btnCerca.Location.Y + btnCerca.Parent.Location.Y + Location.Y + btnCerca.Height * 2

            SelezionaContoDaPopup(x, y, (txtSchedaContoConto_ID.Text))

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

End Class
