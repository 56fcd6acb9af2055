''' <summary>
''' A help window that shows an HTML guide page in the wbHelp browser control. Setting HelpID stores
''' a PagineGuida value and calls CaricaPagina, which maps that value to a file name and navigates
''' to it under the path held in strGuida. Key presses inside the browser are passed on to listeners
''' through the myKeyUp event. ProcessDialogKey swallows F10, and gaining focus moves focus to the
''' first child control. The setter and every other routine append their own name to the shared
''' mStrRoutinePrec string, and each one catches its exceptions and sends the message to WriteLog
''' instead of letting them propagate.
''' </summary>
Public Class frmHelp

    ''' <summary>
    ''' Backing field for HelpID, read by CaricaPagina to choose the page; it is only assigned
    ''' through the HelpID setter.
    ''' </summary>
    Private mHelpID As Integer

    Public Property HelpID() As Integer
        Get
            HelpID = mHelpID
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Adds a new line, tab-indented, holding this routine's name to mStrRoutinePrec.
                mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodInfo.GetCurrentMethod.Name

                mHelpID = Value
                ' The value must be stored before the call, because CaricaPagina reads mHelpID;
                ' assigning the same value again reloads the page.
                CaricaPagina()
            Catch ex As Exception
                WriteLog(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Set

    End Property


    Public Sub CaricaPagina()

        ' The file name is concatenated directly onto strGuida, so strGuida must already end with
        ' whatever separator the path or URL needs, e.g. PagineGuida.Bilancio navigates to strP &
        ' "Bilancio.html".
        Dim strP As String = strGuida

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodInfo.GetCurrentMethod.Name

            'scelta pagina da caricare
            Select Case mHelpID
                ' A value that matches no case navigates nowhere and raises no error, so the
                ' browser keeps whatever page it was showing.
                Case PagineGuida.Bilancio
                    'pagina del bilancio
                    wbHelp.Navigate(strP & "Bilancio.html")
                Case PagineGuida.CambiaDatabase
                    'cambia database
                    wbHelp.Navigate(strP & "CambiaDatabase.html")
                Case PagineGuida.CercaAnomalie
                    'cerca anomalie
                    wbHelp.Navigate(strP & "CercaAnomalie.html")
                Case PagineGuida.CollegaConto
                    'collega conto
                    wbHelp.Navigate(strP & "CollegaConto.html")
                Case PagineGuida.ComeCreareDatabase
                    'come creare database
                    wbHelp.Navigate(strP & "ComeCreareDatabase.html")
                Case PagineGuida.ComeCreareRegistrazioni
                    'Come si inseriscono le registrazioni
                    wbHelp.Navigate(strP & "ComeCreareRegistrazioni.html")
                Case PagineGuida.ComeModPianoConti
                    'Come si inseriscono nuovi conti nel piano dei conti
                    wbHelp.Navigate(strP & "ComeModPianoConti.html")
                Case PagineGuida.ComeVisBilancio
                    'Come si visualizza e si stampa un nuovo bilancio
                    wbHelp.Navigate(strP & "ComeVisBilancio.html")
                Case PagineGuida.CreaRegApertura
                    'Crea registrazione apertura
                    wbHelp.Navigate(strP & "CreaRegApertura.html")
                Case PagineGuida.CreaRegChiusura
                    'crea registrazione chiusura
                    wbHelp.Navigate(strP & "CreaRegChiusura.html")
                Case PagineGuida.CreditiDebiti
                    'crediti debiti
                    wbHelp.Navigate(strP & "CreditiDebiti.html")
                Case PagineGuida.GestioneBilanci
                    'gestione bilanci
                    wbHelp.Navigate(strP & "GestioneBilanci.html")
                Case PagineGuida.Impostazioni
                    'le impostazioni
                    wbHelp.Navigate(strP & "Impostazioni.html")
                Case PagineGuida.ModConto
                    'modifica conto
                    wbHelp.Navigate(strP & "ModConto.html")
                Case PagineGuida.ModRegistrazione
                    'modifica registrazione
                    wbHelp.Navigate(strP & "ModRegistrazione.html")
                Case PagineGuida.PianoConti
                    'il pianoc conti
                    wbHelp.Navigate(strP & "PianoConti.html")
                Case PagineGuida.PrimaNota
                    'il prospetto prima nota
                    wbHelp.Navigate(strP & "PrimaNota.html")
                Case PagineGuida.ScegliConto
                    'scegli conto
                    wbHelp.Navigate(strP & "ScegliConto.html")
                Case PagineGuida.StampaAltro
                    'stampa altro
                    wbHelp.Navigate(strP & "StampaAltro.html")
                Case PagineGuida.StampaLibroGiornale
                    'stampa libro giornale
                    wbHelp.Navigate(strP & "StampaLibroGiornale.html")
                Case PagineGuida.StampaSchedaConto
                    'stampa scheda conto
                    wbHelp.Navigate(strP & "StampaSchedaConto.html")
                Case PagineGuida.StampaSituazioneContabile
                    'stampa situazione contabile
                    wbHelp.Navigate(strP & "StampaSituazioneContabile.html")
                Case PagineGuida.Tasti
                    wbHelp.Navigate(strP & "Tasti.html")
                    'tasti di scelta rapida
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this event is raised from the browser's PreviewKeyDown, i.e. on key down;
    ''' the key code and the Ctrl, Alt and Shift states arrive as separate arguments.
    ''' </summary>
    Public Event myKeyUp(ByVal k As Integer, ByVal PremutoCTRL As Boolean, ByVal PremutoALT As Boolean, ByVal PremutoSHIFT As Boolean)

    Private Sub wbHelp_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles wbHelp.PreviewKeyDown

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodInfo.GetCurrentMethod.Name

            ' e.KeyCode carries only the key without modifier bits and is widened to its Integer
            ' value for the event; the modifiers are sent in the three Boolean arguments.
            RaiseEvent myKeyUp(e.KeyCode, e.Control, e.Alt, e.Shift)

        Catch ex As Exception
            WriteLog(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub frmHelp_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodInfo.GetCurrentMethod.Name

            ' The guard avoids an index error on a form with no child controls; otherwise the
            ' control at index 0 of Controls receives focus.
            If Controls.Count > 0 Then
                Controls.Item(0).Select()
            End If

        Catch ex As Exception
            WriteLog(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        'CODICE PER INTERCETTARE IL TASTO F10
        'QUESTO CODICE è NECESSARIO DATO CHE FORM AL SUO INTERNO
        'CONTIENE UN CONTROLLO WEBBROWSER
        Try
            mStrRoutinePrec += vbCrLf & vbTab & Reflection.MethodInfo.GetCurrentMethod.Name

            ' Returning True marks F10 as handled, so it never reaches the base processing; every
            ' other key goes through MyBase.ProcessDialogKey unchanged.
            If keyData = Keys.F10 Then
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If


        Catch ex As Exception
            ' After logging, Exit Function returns the default False, so a key whose handling
            ' threw is reported as not processed.
            WriteLog(ex.Message, Reflection.MethodInfo.GetCurrentMethod.Name)
            Exit Function
        End Try

    End Function

End Class
