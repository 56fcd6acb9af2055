''' <summary>
''' Main window of a bookkeeping program with two tabs over the year held in AnnoCorrente: tab 0
''' shows the chart of accounts through the clsTvPiano wrapper, and tab 1 shows a tree of journal
''' entries grouped by date. Selecting a node closes whatever form sits in SplitContainer2.Panel1
''' and embeds a new non-top-level one there: an account ledger, a list of entries or a single
''' entry. Panel2 holds an embedded help page for the tab in view. Toolbar buttons, menus and
''' function keys lead to the same helpers, mostly through TastiSceltaRapida. Data goes over the
''' shared ADO connection cn as SQL built from strings, and multi-statement changes run inside its
''' transactions.
''' </summary>
Public Class frmMDI

#Region "Dichiarazioni"

    Public Enum EditMode
        Read = 0
        Modify = 1
        Insert = 2
        Delete = 3
    End Enum

    Public Enum BilancioMode
        Schema = 0
        Bilancio = 1
        Gestione = 2
    End Enum

    ''' <summary>
    ''' The three forms that take turns in SplitContainer2.Panel1 are held WithEvents so their
    ''' events reach this window (toolbar toggling, reload requests, jumps to an entry). Each Vis*
    ''' method assigns a new instance to the field, and VB moves the Handles wiring to that new
    ''' form, so only the latest instance raises events here.
    ''' </summary>
    Private WithEvents fPrimaNota As frmPrimaNota
    Private WithEvents fRegistrazione As frmRegistrazione
    Private WithEvents fLibroMastro As frmLibroMastro
    ''' <summary>
    ''' fHelp is the help page embedded in Panel2 and forwards its key presses through myKeyUp.
    ''' fGuida is the separate floating help window opened by ApriGuida, and no events are taken
    ''' from it.
    ''' </summary>
    Private WithEvents fHelp As frmHelp
    Private fGuida As frmHelp
    Private WithEvents fAnomalie As frmAnomalie
    ''' <summary>
    ''' Wraps the chart tree control. It is created in Load after the database is opened, and
    ''' VisTreeViewPianoConti binds it to tvPiano. Any chart action (search, edit, expand) goes
    ''' through it, so it must exist before the first tree build.
    ''' </summary>
    Private tvPiano1 As clsTvPiano

    ''' <summary>
    ''' Status-bar legends for tab 0 and tab 1. The keys they list are the ones TastiSceltaRapida
    ''' acts on, so changing a shortcut there means changing the matching text here.
    ''' </summary>
    Private tsslPianoConti As String = "F2=inserisci conto; F3=modifica conto; F4=elimina conto; F8=visualizza registrazione; F9=espandi i nodi; F10=riduci i nodi"
    Private tsslPrimaNota As String = "F2=inserisci registrazione; F3=modifica registrazione; F4=elimina registrazione; F9=espandi i nodi; F10=riduci i nodi"

    ''' <summary>
    ''' Guard for tsbAnno_SelectedIndexChanged. tsbAnno_DropDown sets it to False while it refills
    ''' the combo, so rebuilding the item list does not reload both trees; it is True at any other
    ''' time.
    ''' </summary>
    Dim AggiornaAnno As Boolean = True
    Private m_ChildFormNumber As Integer = 0
#End Region

#Region "Eventi"

    ''' <summary>
    ''' Close raises FormClosing, so the exit menu goes through the same confirmation and cleanup as
    ''' the window's close box.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            ' Each method starts by adding its own name, on a new indented line, to the shared
            ' text mStrRoutinePrec. This builds a running trail of the routines called.
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Me.Close()

        Catch ex As Exception
            ' Each method in this window catches every exception, passes the message and the
            ' method name to WriteLog and does not rethrow, so a caller carries on as if the call
            ' had succeeded.
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub frmMDI_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim f As Form

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' A Cancel result from the yes/no prompt sets e.Cancel, so the window stays open and
            ' nothing else is closed.
            If myMsg(TypeMsg.YesNo, "Sei sicuro di voler uscire?", "Esci") = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If

            ' Closes every other open form. Closing one removes it from OpenForms, so the next
            ' form shifts down into index i; decrementing i makes the loop read that same slot
            ' again. The loop stops once only this window is left, because the For bound was taken
            ' from the starting count and would otherwise run past the shrinking collection.
            For i = 0 To My.Application.OpenForms.Count - 1
                f = My.Application.OpenForms(i)
                If f.Name <> Me.Name Then
                    f.Close()
                    f = Nothing
                    i -= 1
                End If
                If My.Application.OpenForms.Count = 1 Then Exit For
            Next

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub frmMDI_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            'inibisce la funzione di selezione del MenuStrip
            'Se è possibile selezionare il MenuStrip con il tasto "F10"
            'Prova ad aprire il primo menu dando errore!!! 
            If e.KeyCode = Keys.F10 Then
                ' Marking F10 as handled keeps the menu strip from taking it. The call below still
                ' receives F10 and uses it to collapse the tree of the tab in view.
                e.Handled = True
            Else
                e.Handled = False
            End If

            ' Every key release goes to the shared shortcut handler first, with its modifier
            ' flags; F1 is only handled after that, here.
            Call TastiSceltaRapida(e.KeyCode, e.Control, e.Alt, e.Shift)

            ' F1 opens the separate help window on the chart's page or the journal's page.
            If e.KeyCode = Keys.F1 Then
                Select Case TabFinestre.SelectedIndex
                    Case 0
                        ApriGuida(PagineGuida.PianoConti)
                    Case 1
                        ApriGuida(PagineGuida.PrimaNota)
                End Select
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub frmMDI_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Load order matters: module setup first, then a fresh connection object, then
            ' ApriDatabase (which logs in and starts the lock timer), then the year check, the
            ' layout, the wrapper, the year list, the trees and finally the lock-date picker.
            Call modMain.Init()

            ' ApriDatabase closes cn only when it is already open, so a fresh connection object
            ' here is simply opened there.
            cn = New ADODB.ConnectionClass

            Call ApriDatabase()

            Call modMain.CtrlAnno()
            Call ImpostaSplitPanel()

            ToolStripStatusLabel.Text = tsslPianoConti

            ' Created only after ApriDatabase, so nothing reached from ApriDatabase, such as the
            ' settings dialog, may rely on tvPiano1.
            tvPiano1 = New clsTvPiano

            ' The calendar year is set before CaricaAnni, so its "AnnoCorrente = 0" fallback to
            ' the last year in Conti does not apply at start-up. The combo text then shows the
            ' current calendar year even if Conti has no accounts for it.
            AnnoCorrente = Year(Now)
            Call CaricaAnni()

            ' The tree is built only when it is empty. Building it selects the first node, which
            ' fires AfterSelect and embeds that account's ledger in Panel1.
            If tvPiano.Nodes.Count = 0 Then VisTreeViewPianoConti()

            ' The lock-date picker is added last, after the toolbar and its tsbBlocca button
            ' exist, because the picker is placed relative to that button.
            AddBloccoReg()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub OptionsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OptionsToolStripMenuItem.Click

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Call ApriImpostazioni()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Public Sub ApriImpostazioni()
        Dim f As frmImpostazioni = New frmImpostazioni
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' ShowDialog blocks until the settings dialog is closed. The following Close and the
            ' release of the reference only run afterwards.
            Call f.ShowDialog()
            Call f.Close()
            f = Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
        
    End Sub

    Private Sub CambiaDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiaDatabaseToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' On tab 1 an entry node selected with its form open is moved to its date parent
            ' (AfterSelect then shows the list). Otherwise the detail for the current node is
            ' reloaded. Either way Panel1 holds the list or ledger, not an open entry, when the
            ' database changes.
            Select Case TabFinestre.SelectedIndex
                Case 0
                Case 1
                    If tvPrimaNota.SelectedNode.Name <> "Root" And tvPrimaNota.SelectedNode.Name <> "Data" Then
                        tvPrimaNota.SelectedNode = tvPrimaNota.SelectedNode.Parent
                    Else
                        CaricaDettaglioPrimaNota()
                    End If
            End Select

            ' Only when SetDbName reports a new database is the connection reopened and both trees
            ' rebuilt; otherwise the current data stays as it is.
            If SetDbName(False) = True Then
                ApriDatabase()
                VisTreeViewPianoConti()
                VisTreeviewPrimaNota()
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub ImpostaSplitPanel()

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Sets the width, in pixels, of the left pane that holds the tab trees.
            SplitContainer1.SplitterDistance = 250

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Public Sub VisTreeviewPrimaNota()
        Dim Data As String
        Dim SQL As String
        Dim Rs As New ADODB.Recordset
        Dim tn As New TreeNode
        Dim tn2 As New TreeNode

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Cursor.Current = Cursors.WaitCursor

            ' The tree is cleared before the query, so if loading fails the user sees an empty
            ' tree rather than the previous year's entries.
            tvPrimaNota.Nodes.Clear()

            Data = ""

            ' Reads all entries of AnnoCorrente sorted by the converted date and then by number,
            ' so rows with the same day arrive next to each other, ready for the grouping below.
            SQL = "SELECT *"
            SQL &= " FROM Registrazioni"
            SQL &= " WHERE YEAR(Data) = " & AnnoCorrente
            SQL &= " ORDER BY cDate(Data), Numero"

            ' RiapriRecordset returns True when the query opened. On False only the error message
            ' is shown, and the tree stays empty.
            If RiapriRecordset(cn, Rs, SQL) = True Then

                ' The root is named "Root", each date node "Data" and each entry node its
                ' Registrazione_ID. CaricaDettaglioPrimaNota and the edit and delete helpers rely
                ' on these names.
                tn = tvPrimaNota.Nodes.Add("Prima nota")
                tn.Name = "Root"
                tn.Expand()

                Do Until Rs.EOF

                    ' Opens a new date node whenever the Data text differs from the previous
                    ' row's. Data starts as "", so the first row always opens one. Rows dated A,
                    ' A, B give a node A with two entries and a node B with one.
                    If Not Data = Rs.Fields("Data").Value Then
                        tn = tvPrimaNota.Nodes(0)
                        tn = tn.Nodes.Add(Rs.Fields("Data").Value)
                        tn.Name = "Data"
                        Data = Rs.Fields("Data").Value

                    End If

                    ' The entry node shows "number - description", and its Name carries the ID
                    ' that VisRegistrazione later receives.
                    tn2 = tn.Nodes.Add((Rs.Fields("Numero").Value & " - " & Rs.Fields("Descrizione").Value))
                    tn2.Name = Rs.Fields("Registrazione_ID").Value

                    Rs.MoveNext()
                Loop

                ' RecordCount is reliable here because ApriDatabase sets a client-side cursor.
                ' Selecting the first date node, or the root when the year is empty, fires
                ' AfterSelect, which fills Panel1.
                If Rs.RecordCount > 0 Then
                    tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0).Nodes(0)
                Else
                    tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0)
                End If

                Call Rs.Close()
                Rs = Nothing

            Else
                myMsg(TypeMsg.Errore, "Sono stati rilevati dei problemi nel caricamento dei dati." & vbNewLine & "Ritentare o contattare la S.I.E.M. S.r.l.", "Carica prima nota")

            End If

            ' The help pane is rebuilt for the tab in view after every reload of the entries tree.
            Call VisHelp()

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    ''' <summary>
    ''' Timer per controllare se il piano dei conti è bloccato.
    ''' Il piano dei conti è bloccato quando è in fase di modifica da un utente e quindi non rende possibile l'utilizzo del programma.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        'Controlla se il piano dei conti è bloccato
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Polls the "Speciale" table every 5 seconds (started in ApriDatabase). A
            ' PianoContiBloccato value above 0 means another user is editing the chart.
            If GetField("Speciale", "PianoContiBloccato", "", "") > 0 Then
                ' The timer is stopped first, so further ticks cannot stack more messages while
                ' this one is open.
                Timer1.Enabled = False
                ' After the message is closed, End stops the process at once. FormClosing does not
                ' run, so there is no exit confirmation, and unsaved edits are discarded, as the
                ' message warns.
                myMsg(TypeMsg.Info, "Piano dei conti bloccato da un altro utente." & vbNewLine &
                                        "Non sarà possibile utilizzare il programma finchè non finirà la gestione del piano dei conti." & vbNewLine & vbNewLine &
                                        "ATTENZIONE: I dati non salvati finora verranno irrimediabilmente persi.", "Avviso")
                End
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the registration form when editing ends. It re-enables the tree and edit buttons
    ''' and restores the tab 1 legend.
    ''' </summary>
    Private Sub fRegistrazione_AbilitaToolbar() Handles fRegistrazione.AbilitaToolbar
        Try

            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            tsbEspandi.Enabled = True
            tsbRiduci.Enabled = True

            tsbNuovo.Enabled = True
            tsbModifica.Enabled = True
            tsbElimina.Enabled = True

            ToolStripStatusLabel.Text = tsslPrimaNota

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub fRegistrazione_ChiudiFinestra() Handles fRegistrazione.ChiudiFinestra

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Closing the registration form restores the view for the selected node. Root shows
            ' the whole year, a date node shows that day, and an entry node hands selection to its
            ' date, whose AfterSelect rebuilds the list.
            Select Case tvPrimaNota.SelectedNode.Name
                Case "Root"
                    VisElencoRegistrazioni()
                Case "Data"
                    VisElencoRegistrazioni(tvPrimaNota.SelectedNode.Text)
                Case Else
                    tvPrimaNota.SelectedNode = tvPrimaNota.SelectedNode.Parent

            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try


    End Sub

    ''' <summary>
    ''' Raised when the registration form starts editing. The tree and edit buttons are disabled so
    ''' the tree cannot replace the form mid-edit, and the legend lists the keys TastiSceltaRapida
    ''' handles on tab 1 while that form is visible.
    ''' </summary>
    Private Sub fRegistrazione_InabilitaToolbar() Handles fRegistrazione.InabilitaToolbar

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            tsbEspandi.Enabled = False
            tsbRiduci.Enabled = False

            tsbNuovo.Enabled = False
            tsbModifica.Enabled = False
            tsbElimina.Enabled = False

            ToolStripStatusLabel.Text = "F5=salva; F6=annulla; F7=chiudi; F8=scegli codice dal piano dei conti"

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub fRegistrazione_RicaricaDettaglioPrimaNota() Handles fRegistrazione.RicaricaDettaglioPrimaNota
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The reload follows whatever node is selected, so an entry node reopens that entry
            ' and a date or root node shows the list.
            CaricaDettaglioPrimaNota()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub VisElencoRegistrazioni(Optional ByVal data As String = "")
        Dim f As Form
        Dim SQL As String

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Empties Panel1 before embedding the list. The loop depends on Close taking each form
            ' out of the panel's Controls; a form that stayed would be picked again.
            While SplitContainer2.Panel1.Controls.Count > 0
                f = SplitContainer2.Panel1.Controls(0)
                f.Close()
                f = Nothing
            End While


            ' A new non-top-level form docked to fill Panel1 behaves as a child control of the
            ' panel. Its Tag carries its form name.
            fPrimaNota = New frmPrimaNota

            fPrimaNota.TopLevel = False
            fPrimaNota.Parent = SplitContainer2.Panel1
            fPrimaNota.Dock = DockStyle.Fill
            fPrimaNota.Tag = fPrimaNota.Name


            ' Three shapes of query. With no argument, the whole year is read. A text that IsDate
            ' accepts (a date node's caption) selects that day within AnnoCorrente. Any other
            ' text, such as a year node's caption, is compared with YEAR(Data). Single quotes are
            ' doubled before quoting.
            If data = "" Then
                SQL = "SELECT *"
                SQL &= " FROM Registrazioni"
                SQL &= " WHERE YEAR(Data) = " & AnnoCorrente
                SQL &= " ORDER BY CDATE(Data), Numero"

            Else
                If IsDate(data) Then
                    SQL = "SELECT *"
                    SQL &= " FROM Registrazioni"
                    SQL &= " WHERE Data = '" & Replace(data, "'", "''") & "'"
                    SQL &= " AND YEAR(Data) = " & AnnoCorrente
                    SQL &= " ORDER BY CDATE(Data), Numero"
                Else
                    SQL = "SELECT *"
                    SQL &= " FROM Registrazioni"
                    SQL &= " WHERE YEAR(Data) = '" & Replace(data, "'", "''") & "'"
                    SQL &= " ORDER BY CDATE(Data), Numero"
                End If
            End If

            ' The query is handed over before Show, so it is already set when the list form is
            ' displayed.
            fPrimaNota.SQL = SQL

            fPrimaNota.Show()


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try


    End Sub

    Public Sub VisRegistrazione(ByVal ID As Integer)
        Dim f As Form

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            While SplitContainer2.Panel1.Controls.Count > 0
                f = SplitContainer2.Panel1.Controls(0)
                f.Close()
                f = Nothing
            End While


            ' The single-entry form replaces whatever is in Panel1, and the WithEvents field now
            ' points to this instance for the toolbar and reload events.
            fRegistrazione = New frmRegistrazione
            fRegistrazione.TopLevel = False
            fRegistrazione.Parent = SplitContainer2.Panel1
            fRegistrazione.Dock = DockStyle.Fill
            fRegistrazione.Tag = fRegistrazione.Name
            ' The ID comes from an entry node's Name, from the list grid, or is 0 when
            ' NuovaRegistrazione calls.
            fRegistrazione.RegID = ID

            fRegistrazione.Show()


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Public Sub CaricaDettaglioPrimaNota()

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' Only the first four letters of the node name are compared, so "Root", "Data" and any
            ' name starting with "Anno" choose a list. Any other name is taken as a
            ' Registrazione_ID and converted to Integer by VisRegistrazione.
            Select Case Mid(tvPrimaNota.SelectedNode.Name, 1, 4)
                Case "Root"
                    VisElencoRegistrazioni()
                Case "Data"
                    VisElencoRegistrazioni(tvPrimaNota.SelectedNode.Text)
                Case "Anno"
                    VisElencoRegistrazioni(tvPrimaNota.SelectedNode.Text)
                Case Else
                    VisRegistrazione(tvPrimaNota.SelectedNode.Name)

            End Select


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub tsbNuovo_Click(sender As Object, e As EventArgs) Handles tsbNuovo.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Tab 0 passes the action to the chart wrapper and tab 1 to the entry helpers. The
            ' F2/F3/F4 branches in TastiSceltaRapida follow the same split.
            Select Case TabFinestre.SelectedIndex
                Case 0

                    tvPiano1.EditConto(clsTvPiano.EditMode.Insert)

                Case 1

                    NuovaRegistrazione()

            End Select
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub NuovaRegistrazione()

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' A row in Archivio for AnnoCorrente blocks new entries for that year.
            If ContaRecord("Archivio", "Anno = " & AnnoCorrente) > 0 Then
                myMsg(TypeMsg.Errore, "Non è possibile inserire una registrazione poichè il bilancio dell'anno corrente è stato archiviato.", "Crea registrazione")
                Exit Sub
            End If

            ' While an entry form is visible, the request is ignored, so an edit in progress is
            ' not replaced.
            If Not fRegistrazione Is Nothing Then
                If fRegistrazione.Visible = True Then Exit Sub
            End If

            ' ID 0 is the value passed for a new entry.
            VisRegistrazione(0)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbModifica_Click(sender As Object, e As EventArgs) Handles tsbModifica.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0

                    tvPiano1.EditConto(clsTvPiano.EditMode.Modify)

                Case 1

                    ModificaRegistrazione()

            End Select
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub tsbElimina_Click(sender As Object, e As EventArgs) Handles tsbElimina.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0

                    tvPiano1.EliminaConto()

                Case 1

                    EliminaReg()

            End Select
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub EliminaRegistrazione(ByVal ID As Integer)
        Dim SQL As String
        Dim NumReg As Integer
        Dim DataReg As String

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' Number and date are read first so the confirmation can name the entry. DataReg is
            ' also compared below with the lock date.
            NumReg = GetField("Registrazioni", "Numero", "Registrazione_ID = " & ID, "")
            DataReg = GetField("Registrazioni", "Data", "Registrazione_ID = " & ID, "")

            If myMsg(TypeMsg.YesNo, "Eliminare la registrazione " & NumReg & " del " & DataReg & "?", "Elimina registrazione") = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' The archive check comes after the confirmation, so the user answers the question
            ' before learning that the year is archived.
            If ContaRecord("Archivio", "Anno = " & AnnoCorrente) > 0 Then
                myMsg(TypeMsg.Errore, "Non è possibile eliminare le registrazioni poichè il bilancio dell'anno corrente è stato archiviato.", "Elimina registrazione")
                Exit Sub
            End If
            
            ' An empty dtBlocco means no lock is set. Otherwise an entry dated strictly before the
            ' lock date cannot be deleted, while one dated on the lock day itself still can.
            If dtBlocco <> "" Then
                If CDate(DataReg) < CDate(dtBlocco) Then
                    myMsg(TypeMsg.Errore, "La data della registrazione è minore della data di blocco." & vbNewLine & "Per eliminare la registrazione togliere il blocco", "Elimina registrazione")
                    Exit Sub
                End If
            End If

            ' Detail lines are deleted before their header in one transaction, so a failure
            ' between the two statements leaves neither half removed.
            cn.BeginTrans()

            SQL = "DELETE FROM Dettaglio"
            SQL &= " WHERE Registrazione_ID = " & ID
            cn.Execute(SQL)

            SQL = "DELETE FROM Registrazioni"
            SQL &= " WHERE Registrazione_ID = " & ID
            cn.Execute(SQL)

            cn.CommitTrans()

            ' The tree is rebuilt so the deleted node disappears. The rebuild reselects the first
            ' date node, which refreshes Panel1.
            Call VisTreeviewPrimaNota()

            myMsg(TypeMsg.Info, "Registrazione eliminata con successo!", "Elimina registrazione")


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            ' Any exception, from the checks or the deletes, ends here with a rollback of the
            ' connection.
            cn.RollbackTrans()

        End Try

    End Sub

    Public Sub VisTreeViewPianoConti()

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' The wrapper is bound to the form's tree on every build, so CaricaPiano below fills
            ' tvPiano.
            tvPiano1.TreeView1 = tvPiano

            Call CaricaPiano()

            ' Selecting the first node fires tvPiano_AfterSelect, which embeds that account's
            ' ledger in Panel1.
            tvPiano.SelectedNode = tvPiano.Nodes(0)
            Call VisHelp()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub txtCerca_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCerca.TextChanged
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0
                    ' Each keystroke in the search box searches the tree of the tab in view.
                    tvPiano1.CercaTesto(txtCerca.Text)
                Case 1
                    CercaTestoInTreeview(tvPrimaNota, txtCerca.Text)
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub btnAvanti_Click(sender As System.Object, e As System.EventArgs) Handles btnAvanti.Click
        Dim tn As TreeNode

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0
                    ' With nothing selected, the search starts from the first node. FindNodeNext
                    ' returns Nothing when no further node matches, and then the selection stays
                    ' where it is.
                    If tvPiano1.SelectedNode Is Nothing Then tvPiano1.SelectedNode = tvPiano1(0)
                    tn = tvPiano1.FindNodeNext(tvPiano1.SelectedNode, txtCerca.Text)
                    If Not tn Is Nothing Then
                        ' EnsureVisible expands the parents and scrolls, so a match deep in the
                        ' tree is shown before it is selected.
                        tn.EnsureVisible()
                        tvPiano1.SelectedNode = tn
                    End If
                Case 1
                    ' Same stepping as the chart case, using the standalone FindNodeNext on the
                    ' entries tree, starting from its root when nothing is selected.
                    If tvPrimaNota.SelectedNode Is Nothing Then tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0)
                    tn = FindNodeNext(tvPrimaNota.SelectedNode, txtCerca.Text)
                    If Not tn Is Nothing Then
                        tn.EnsureVisible()
                        tvPrimaNota.SelectedNode = tn
                    End If
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub btnIndietro_Click(sender As System.Object, e As System.EventArgs) Handles btnIndietro.Click
        Dim tn As TreeNode

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0
                    If tvPiano1.SelectedNode Is Nothing Then tvPiano1.SelectedNode = tvPiano1(0)
                    ' Mirror of btnAvanti_Click, stepping backwards through the matches with
                    ' FindNodePrev.
                    tn = tvPiano1.FindNodePrev(tvPiano1.SelectedNode, txtCerca.Text)
                    If Not tn Is Nothing Then
                        tn.EnsureVisible()
                        tvPiano1.SelectedNode = tn
                    End If
                Case 1
                    If tvPrimaNota.SelectedNode Is Nothing Then tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0)
                    tn = FindNodePrev(tvPrimaNota.SelectedNode, txtCerca.Text)
                    If Not tn Is Nothing Then
                        tn.EnsureVisible()
                        tvPrimaNota.SelectedNode = tn
                    End If
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub VisLibroMastro(ByVal Codice As String)
        Dim f As Form
        ' The focused control is noted before Panel1 is emptied, so it can be focused again after
        ' the new ledger form is shown.
        Dim focale As Control = If(txtCerca.Focused, txtCerca, If(tvPiano.Focused, tvPiano, Nothing))

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            While SplitContainer2.Panel1.Controls.Count > 0
                f = SplitContainer2.Panel1.Controls(0)
                f.Close()
                f = Nothing
            End While

            ' Replaces Panel1 with a new ledger form docked to fill it.
            fLibroMastro = New frmLibroMastro
            fLibroMastro.TopLevel = False
            fLibroMastro.Parent = SplitContainer2.Panel1
            fLibroMastro.Dock = DockStyle.Fill
            fLibroMastro.Tag = fLibroMastro.Name

            fLibroMastro.Show()

            ' Codice is assigned after the first Show, and Show is called again once it is set.
            fLibroMastro.Codice = Codice
            fLibroMastro.Show()
            ' Under Mono the form shown takes the focus: it goes back to the search box or the tree.
            If focale IsNot Nothing Then focale.Focus()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub fLibroMastro_VisualizzaRegistrazione(RegID As Integer) Handles fLibroMastro.VisualizzaRegistrazione
        Dim tn As TreeNode

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' Switching to tab 1 fires TabFinestre_SelectedIndexChanged, which builds the entries
            ' tree if it is still empty, so the search below has nodes to scan.
            TabFinestre.SelectedIndex = 1
            ' Only the date level under the root is scanned, and the first entry node whose Name
            ' equals the ID is selected, which opens it through AfterSelect. An ID absent from
            ' this year's tree selects nothing.
            For i As Integer = 0 To tvPrimaNota.Nodes(0).Nodes.Count - 1
                For Each tn In tvPrimaNota.Nodes(0).Nodes(i).Nodes
                    If tn.Name = CStr(RegID) Then
                        tvPrimaNota.SelectedNode = tn
                        Exit Sub
                    End If
                Next
            Next

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Public Sub ModificaRegistrazione()
        Dim f As frmPrimaNota
        Dim i As Integer

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' While an entry form is visible, nothing happens, so F3 or the button does not open a
            ' second entry over the one being edited.
            If Not fRegistrazione Is Nothing Then
                If fRegistrazione.Visible = True Then Exit Sub
            End If

            If tvPrimaNota.SelectedNode.Nodes.Count > 0 Then

                ' A node with children is the root or a date. A list form in Panel1 supplies the
                ' ID from its current grid row's first cell; without one, the first child node of
                ' the selection is used.
                f = Nothing
                'Per ogni controllo selezionato
                For i = 0 To SplitContainer2.Panel1.Controls.Count - 1
                    'Se il controllo è di tipo frmPrimaNota
                    If SplitContainer2.Panel1.Controls(i).Name = "frmPrimaNota" Then
                        f = SplitContainer2.Panel1.Controls(i)
                        VisRegistrazione(f.dgvPrimaNota.CurrentRow.Cells(0).Value)
                        Exit For
                    End If
                Next

                If f Is Nothing Then VisRegistrazione(tvPrimaNota.SelectedNode.Nodes(0).Name)

            Else
                ' An entry node carries its own ID in Name.
                VisRegistrazione(tvPrimaNota.SelectedNode.Name)

            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Public Sub EliminaReg()
        Dim f As frmPrimaNota
        Dim i As Integer

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            If Not fRegistrazione Is Nothing Then
                If fRegistrazione.Visible = True Then Exit Sub
            End If

            ' Chooses the entry to delete by the same rules as ModificaRegistrazione: the list's
            ' current row, the first child node, or the selected entry node itself.
            If tvPrimaNota.SelectedNode.Nodes.Count > 0 Then

                f = Nothing
                'Per ogni controllo selezionato
                For i = 0 To SplitContainer2.Panel1.Controls.Count - 1
                    'Se il controllo è di tipo frmPrimaNota
                    If SplitContainer2.Panel1.Controls(i).Name = "frmPrimaNota" Then
                        f = SplitContainer2.Panel1.Controls(i)
                        EliminaRegistrazione(f.dgvPrimaNota.CurrentRow.Cells(0).Value)
                        Exit For
                    End If
                Next

                If f Is Nothing Then EliminaRegistrazione(tvPrimaNota.SelectedNode.Nodes(0).Name)

            Else
                EliminaRegistrazione(tvPrimaNota.SelectedNode.Name)

            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbEspandi_Click(sender As System.Object, e As System.EventArgs) Handles tsbEspandi.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Call EspandiNodi()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub tsbRiduci_Click(sender As System.Object, e As System.EventArgs) Handles tsbRiduci.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Call RiduciNodi()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub RiduciNodi()
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' On tab 1 the collapse is skipped while an entry form is visible. After collapsing,
            ' the root is selected, so AfterSelect shows the list of all entries of the year.
            Select Case TabFinestre.SelectedIndex
                Case 0
                    tvPiano1.CollapseAll()
                    tvPiano1.SelectedNode = tvPiano1(0)

                Case 1
                    If Not fRegistrazione Is Nothing Then
                        If fRegistrazione.Visible = True Then Exit Sub
                    End If

                    tvPrimaNota.CollapseAll()
                    tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0)

            End Select
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try


    End Sub

    Public Sub EspandiNodi()
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Select Case TabFinestre.SelectedIndex
                Case 0
                    ' On tab 1 the expansion is skipped while an entry form is visible, and the
                    ' selection is left unchanged.
                    tvPiano1.ExpandAll()
                Case 1
                    If Not fRegistrazione Is Nothing Then
                        If fRegistrazione.Visible = True Then Exit Sub
                    End If

                    tvPrimaNota.ExpandAll()
            End Select
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try
    End Sub

    Public Sub VisHelp()
        Dim f As Form

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Closes the forms in Panel2 before embedding a new help page there.
            For i = 0 To SplitContainer2.Panel2.Controls.Count - 1
                f = SplitContainer2.Panel2.Controls(i)
                f.Close()
            Next

            f = Nothing

            fHelp = New frmHelp

            fHelp.TopLevel = False
            fHelp.Parent = SplitContainer2.Panel2
            ' The page follows the tab: tab 0 gets the chart page and any other tab the journal
            ' page.
            fHelp.HelpID = IIf(TabFinestre.SelectedIndex = 0, PagineGuida.PianoConti, PagineGuida.PrimaNota)
            fHelp.Dock = DockStyle.Fill
            fHelp.Tag = fHelp.Name

            fHelp.Show()


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    Public Sub TastiSceltaRapida(ByVal k As Integer, Optional ByVal PremutoCTRL As Boolean = False, Optional ByVal PremutoALT As Boolean = False, Optional ByVal PremutoSHIFT As Boolean = False)
        'Premuto CTRL
        '1) Seleziona TreeView del piano dei conti
        '2) Seleziona Panel1 SplitContainer2
        '3) Seleziona Panel2 SplitContainer2

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' Ctrl+1 focuses the tree of the tab in view, Ctrl+2 the form in Panel1 and Ctrl+3 the
            ' help in Panel2. An empty panel is focused itself. D1 to D3 are the top-row digit
            ' keys.
            If PremutoCTRL And k = Keys.D1 Then
                Select Case TabFinestre.SelectedIndex
                    Case 0
                        tvPiano.Select()
                    Case 1
                        tvPrimaNota.Select()

                End Select
            End If

            If PremutoCTRL And k = Keys.D2 Then
                If SplitContainer2.Panel1.Controls.Count > 0 Then
                    SplitContainer2.Panel1.Controls(0).Select()
                Else
                    SplitContainer2.Panel1.Select()
                End If
            End If

            If PremutoCTRL And k = Keys.D3 Then
                If SplitContainer2.Panel2.Controls.Count > 0 Then
                    SplitContainer2.Panel2.Controls(0).Select()
                Else
                    SplitContainer2.Panel2.Select()
                End If
            End If

            ' Function keys act on the tab in view. On tab 1, F5 to F8 reach the entry form only
            ' while it is visible.
            Select Case TabFinestre.SelectedIndex
                Case 0
                    Select Case k
                        Case Keys.F2
                            tvPiano1.EditConto(clsTvPiano.EditMode.Insert)
                        Case Keys.F3
                            tvPiano1.EditConto(clsTvPiano.EditMode.Modify)
                        Case Keys.F4
                            tvPiano1.EliminaConto()
                        Case Keys.F8
                            If Not fLibroMastro Is Nothing Then
                                If fLibroMastro.Visible = True Then
                                    ' Only a non-empty first cell in the ledger's current row is
                                    ' used as the entry ID, so F8 on an empty row does nothing.
                                    If fLibroMastro.dgvMastro.CurrentRow.Cells(0).Value > "" Then
                                        fLibroMastro_VisualizzaRegistrazione(fLibroMastro.dgvMastro.CurrentRow.Cells(0).Value)
                                    End If
                                End If
                            End If
                        Case Keys.F9
                            tvPiano1.ExpandAll()
                        Case Keys.F10
                            tvPiano1.CollapseAll()
                            tvPiano1.SelectedNode = tvPiano1(0)
                    End Select
                Case 1
                    Select Case k
                        Case Keys.F2
                            Call NuovaRegistrazione()
                        Case Keys.F3
                            Call ModificaRegistrazione()
                        Case Keys.F4
                            Call EliminaReg()
                        Case Keys.F5
                            If Not fRegistrazione Is Nothing Then
                                If fRegistrazione.Visible = True Then
                                    ' F5 saves the entry, F6 reloads its data, dropping unsaved
                                    ' edits, and F7 closes it through the same path as the form's
                                    ' ChiudiFinestra event.
                                    fRegistrazione.Salva()
                                End If
                            End If
                        Case Keys.F6
                            If Not fRegistrazione Is Nothing Then
                                If fRegistrazione.Visible = True Then
                                    fRegistrazione.CaricaDati()
                                End If
                            End If
                        Case Keys.F7
                            If Not fRegistrazione Is Nothing Then
                                If fRegistrazione.Visible = True Then
                                    fRegistrazione_ChiudiFinestra()
                                End If
                            End If
                        Case Keys.F8
                            If Not fRegistrazione Is Nothing Then
                                If fRegistrazione.Visible = True Then
                                    ' F8 on tab 1 opens the account chooser of the entry form; on
                                    ' tab 0 F8 jumps to the entry in the ledger's current row.
                                    fRegistrazione.SelezionaContoDaPopup()
                                End If
                            End If
                        Case Keys.F9
                            Call EspandiNodi()
                        Case Keys.F10
                            Call RiduciNodi()
                    End Select
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub


    Private Sub fHelp_myKeyUp(k As Integer, PremutoCTRL As Boolean, PremutoALT As Boolean, PremutoSHIFT As Boolean) Handles fHelp.myKeyUp
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Keys pressed while the focus is in the embedded help reach the same shortcut
            ' handling as keys pressed in the main window.
            Call TastiSceltaRapida(k, PremutoCTRL, PremutoALT, PremutoSHIFT)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub ApriDatabase()

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' An already open connection is closed first, so this method also serves to switch
            ' database.
            If cn.State = ADODB.ObjectStateEnum.adStateOpen Then cn.Close()

            ' The connection string is strConnection followed by strDatabase and a semicolon.
            cn.Open(strConnection & strDatabase & ";")
            ' The client-side cursor lets recordsets report RecordCount and lets SpostaNumerazione
            ' write changes back with UpdateBatch.
            cn.CursorLocation = ADODB.CursorLocationEnum.adUseClient


            ' A failed login ends the process at once. On success the user name, if any, is added
            ' to the window title.
            If Login() = False Then
                End
            Else
                If strUser > "" Then
                    Me.Text &= " - User: " & strUser
                End If
            End If

            ' When mDbCreato is set, the settings dialog opens right after login.
            If mDbCreato = True Then
                ApriImpostazioni()
            End If

            ' The chart-lock check (Timer1_Tick) starts once the database is open, every 5 seconds.
            Timer1.Interval = 5000
            ' The timer is started only once the database is open, because its tick reads from the
            ' database.
            Timer1.Enabled = True

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try


    End Sub

    Private Sub fPrimaNota_VisualizzaRegistrazione(ID As Integer) Handles fPrimaNota.VisualizzaRegistrazione

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' A row chosen in the list replaces the list with that entry's form.
            Call VisRegistrazione(ID)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub fRegistrazione_RicaricaPrimaNota(ID As Integer) Handles fRegistrazione.RicaricaPrimaNota
        Dim tn As TreeNode

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' After saving, the entries tree is rebuilt and the saved entry's date node is
            ' selected. Its AfterSelect shows the list for that day in place of the form.
            Call VisTreeviewPrimaNota()
            tn = FindNodeKey(tvPrimaNota.Nodes(0), ID)
            tvPrimaNota.SelectedNode = tn.Parent

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub LibroGiornaleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LibroGiornaleToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Each print menu opens the same dialog on a different tab.
            VisualizzaStampe(TipoStampa.LibroGiornale)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub VisualizzaStampe(tipo As TipoStampa)
        Dim f As frmStampe = New frmStampe

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The TipoStampa value is used directly as the tab index, so the enum's values must
            ' follow the order of the dialog's tabs.
            f.tabStampe.SelectedIndex = tipo
            ' On OK, printing uses the tab the user ended on, which may differ from the preset
            ' one, along with the option structures the dialog filled.
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then Stampa(f.tabStampe.SelectedIndex, f.structLibroGiornale, f.structSchedaConto, f.structSituazione, f.structAltro)
            f.Close()
            f = Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub SchedaContoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchedaContoToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            VisualizzaStampe(TipoStampa.SchedaConto)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub AltroToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AltroToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            VisualizzaStampe(TipoStampa.Altro)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Sub CaricaPiano(Optional ByVal ordinamento As String = "Codice")

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Reloads the chart through the wrapper, sorted by Codice unless another column, such
            ' as "Nome", is passed.
            tvPiano1.CaricaPiano(ordinamento)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try
    End Sub

    Private Sub SituazioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SituazioneToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            VisualizzaStampe(TipoStampa.Situazione)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub CaricaAnni()
        Dim SQL As String
        Dim Rs As New ADODB.Recordset

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            tsbAnno.Items.Clear()

            ' The year list comes from the distinct Anno values of Conti, in ascending order.
            SQL = "SELECT DISTINCT Anno"
            SQL &= " FROM Conti"
            SQL &= " ORDER BY Anno"

            Call RiapriRecordset(cn, Rs, SQL)

            Do Until Rs.EOF
                tsbAnno.Items.Add(Rs.Fields("Anno").Value)
                Rs.MoveNext()
            Loop
            Rs.Close()

            ' With no year set, the last (highest) year is taken. If Conti is empty, Items(-1)
            ' throws and the exception is only logged.
            If AnnoCorrente = 0 Then AnnoCorrente = tsbAnno.Items(tsbAnno.Items.Count - 1).ToString

            ' The combo text is updated only when it differs from AnnoCorrente.
            If CStr(AnnoCorrente) <> tsbAnno.Text Then tsbAnno.Text = AnnoCorrente


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbAnno_DropDown(sender As Object, e As EventArgs) Handles tsbAnno.DropDown

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The guard is off while the list refills, so changes to the items do not set the year
            ' and reload both trees.
            AggiornaAnno = False
            CaricaAnni()
            AggiornaAnno = True

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbAnno_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tsbAnno.SelectedIndexChanged
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Picking a year stores it in AnnoCorrente and rebuilds both trees for it. The tab 1
            ' tree selects a node last, so it sets what Panel1 shows.
            If AggiornaAnno Then
                AnnoCorrente = tsbAnno.Text

                VisTreeViewPianoConti()
                VisTreeviewPrimaNota()
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub BilancioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BilancioToolStripMenuItem.Click
        Dim f As frmBilancio = New frmBilancio
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The same balance form opens in two modes: Bilancio here, and Gestione from the
            ' manual-management menu. It is modal and disposed when closed.
            f.Modalita = frmBilancio.WinMode.Bilancio
            f.ShowDialog()
            f.Dispose()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub CercaAnomalieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CercaAnomalieToolStripMenuItem.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The anomalies window is non-modal. Its VisualizzaConto event is handled below, so a
            ' new instance replaces the handling of any earlier one.
            fAnomalie = New frmAnomalie
            fAnomalie.Show()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub fAnomalie_VisualizzaConto(conto As String) Handles fAnomalie.VisualizzaConto
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' A reported account is shown by switching to the chart tab and running the search
            ' with the account's text.
            If TabFinestre.SelectedIndex <> 0 Then TabFinestre.SelectedIndex = 0

            tvPiano1.CercaTesto(conto)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub CreaRegistrazioneDiAperturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreaRegistrazioneDiAperturaToolStripMenuItem.Click
        Dim ID As Integer
        Dim Rs As New ADODB.Recordset
        Dim SQL As String
        Dim Saldo As Double
        Dim sErrore As String

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            sErrore = "Impossibile creare la registrazione di apertura: non esistono registrazioni dell'anno precedente."

            ' With an opening entry (Tipo 'A') already in the year, the user must confirm the
            ' replacement and its ID is kept, so its detail lines can be deleted.
            If ContaRecord("Registrazioni", "Tipo = 'A' AND YEAR(Data) = " & AnnoCorrente) > 0 Then

                If myMsg(TypeMsg.YesNo, "Esiste già una registrazione di apertura." & vbNewLine &
                       "Continuando la vecchia registrazione verrà sostituita da quella corrente e non sarà più possibile recuperarla." & vbNewLine & vbNewLine &
                       "Continuare?", "Crea registrazione di apertura") = Windows.Forms.DialogResult.Cancel Then Exit Sub

                ID = GetField("Registrazioni", "Registrazione_ID", "Tipo = 'A' AND YEAR(Data) = " & AnnoCorrente, "")

            Else
                ' With no opening entry yet, the previous year must have entries. ID 0 then makes
                ' the detail delete below a no-op.
                If ContaRecord("Registrazioni", "YEAR(Data) = " & AnnoCorrente - 1) > 0 Then
                    ID = 0
                Else
                    myMsg(TypeMsg.Errore, sErrore, "Crea registrazione di apertura")
                    Exit Sub

                End If
            End If

            ' Everything from deleting the old opening entry to inserting the new lines happens in
            ' one transaction. Each early exit below rolls it back.
            cn.BeginTrans()

            '****************
            'Elimino le vecchie registrazioni di apertura
            '****************
            SQL = "DELETE FROM Registrazioni"
            SQL &= " WHERE Tipo = 'A'"
            SQL &= " AND YEAR(Data) = " & AnnoCorrente
            cn.Execute(SQL)

            '****************
            'Elimino il dettaglio della vecchia registrazione di apertura
            '****************
            SQL = "DELETE FROM Dettaglio"
            ' The old entry's detail lines are removed by the ID taken before its header was
            ' deleted.
            SQL &= " WHERE Registrazione_ID = " & ID
            cn.Execute(SQL)

            '****************
            'Sposto tutta la numerazione delle registrazioni di un posto verso il basso
            '****************
            ' Only when number 1 of the year is still taken once the old opening entry is deleted.
            If EseguiComando("SELECT COUNT(*) FROM Registrazioni WHERE Numero = ? AND YEAR(Data) = ?", 1, AnnoCorrente).Fields(0).Value > 0 AndAlso SpostaNumerazione(1, GetField("Registrazioni", "Numero", "", "Numero DESC"), AnnoCorrente) = False Then
                ' When number 1 is still taken, SpostaNumerazione shifts the run of numbers from 1
                ' up by one. It is given the highest Numero of the whole table as the upper bound,
                ' since that GetField has no year filter. A False result ends up here, and the
                ' transaction is rolled back.
                myMsg(TypeMsg.Errore, "Sono stati rilevati dei problemi nella creazione della registrazione di apertura." & vbNewLine &
                                       "Registrazione di apertura non creata.", "Crea registrazione di apertura")
                cn.RollbackTrans()
                Exit Sub
            End If

            '****************
            'Famo la nova registrazione di apertura
            '****************
            SQL = "INSERT INTO Registrazioni"
            SQL &= " (Numero, Data, Descrizione, Tipo)"
            SQL &= " VALUES("
            ' Number 1 is free at this point: it was free once the old opening entry was deleted,
            ' or SpostaNumerazione above moved the run of numbers starting at 1 up by one. The
            ' opening entry therefore comes first in the year.
            SQL &= 1
            ' The opening entry is dated on the first day of AnnoCorrente, written as
            ' day/month/year text.
            SQL &= ", '01/01/" & AnnoCorrente & "'"
            SQL &= ", 'Bilancio di apertura'"
            SQL &= ", 'A'"
            SQL &= ")"

            cn.Execute(SQL)

            ' The new header's ID is read back by its type and year, because the INSERT does not
            ' return it.
            ID = GetField("Registrazioni", "Registrazione_ID", "Tipo = 'A' AND YEAR(Data) = " & AnnoCorrente, "")

            '****************
            'Ciclo tra tutti i conti dell'anno scorso (tranne la registrazione di chiusura)
            '****************
            SQL = "SELECT DISTINCT C.*"
            ' Lists each account row of the previous year that has a line in any of that year's
            ' entries other than the closing one. DISTINCT keeps each account once.
            SQL &= " FROM Conti C"
            SQL &= " INNER JOIN (Registrazioni R"
            SQL &= " INNER JOIN Dettaglio D"
            SQL &= " ON R.Registrazione_ID = D.Registrazione_ID)"
            SQL &= " ON C.Conto_ID = D.Conto_ID"
            SQL &= " WHERE YEAR(Data) = " & AnnoCorrente - 1
            SQL &= " AND NOT R.Tipo = 'C'"


            RiapriRecordset(cn, Rs, SQL)

            ' With no such accounts, nothing is kept: the transaction is rolled back, including
            ' the deletion of the old opening entry.
            If Rs.RecordCount = 0 Then

                myMsg(TypeMsg.Errore, "Non sono stati trovati conti nell'anno precedente." & _
                      "Impossibile creare la registrazione di apertura.", "Crea registrazione di apertura")

                cn.RollbackTrans()

                Exit Sub
            End If

            Do Until Rs.EOF

                '****************
                'Calcolo il saldo dell'anno scorso
                '****************
                Saldo = CalcolaSaldo(Rs.Fields("Conto_ID").Value)

                ' Accounts whose balance is exactly zero get no line in the opening entry.
                If Not Saldo = 0 Then
                    '****************
                    'Aggiungo al nuovo bilancio di apertura, partendo da quello dell'anno scorso (esclusa la registrazione di chiusura)
                    '****************
                    SQL = "INSERT INTO Dettaglio"
                    SQL &= " (Registrazione_ID, Tipo, Conto_ID, Importo)"
                    SQL &= " VALUES("
                    SQL &= ID
                    ' A positive balance (debit exceeds credit) opens as "D", a negative one as
                    ' "A". For example, a previous-year balance of -150.5 gives an "A" line of
                    ' 150.5.
                    SQL &= ", " & IIf(Saldo > 0, inQuotes("D"), inQuotes("A"))
                    ' The line is booked on the current year's account row with the same Codice,
                    ' looked up through Conti's Codice and Anno.
                    SQL &= ", " & GetField("Conti", "Conto_ID", "Codice = " & inQuotes(Rs.Fields("Codice").Value) & " AND Anno = " & AnnoCorrente, "")
                    ' The absolute value is written with any comma turned into a dot, so a culture
                    ' that formats 150.5 as "150,5" still produces a valid SQL number.
                    SQL &= ", " & Replace(Math.Abs(Saldo), ",", ".")
                    SQL &= ")"
                    cn.Execute(SQL)

                End If

                Rs.MoveNext()

            Loop


            cn.CommitTrans()

            '****************
            'Visualizzo il risultato...
            '****************
            If TabFinestre.SelectedIndex = 0 Then
                ' Each rebuild selects a node, and its AfterSelect replaces Panel1. The tree of
                ' the tab in view is therefore rebuilt last, so its content is what remains shown.
                Call VisTreeviewPrimaNota()
                Call VisTreeViewPianoConti()
            Else
                Call VisTreeViewPianoConti()
                Call VisTreeviewPrimaNota()
            End If

            myMsg(TypeMsg.Info, "Registrazione di apertura creata con successo", "Crea registrazione di apertura")

            ' The recordset is closed only if still open, since the loop leaves it open at EOF.
            If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Call Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            cn.RollbackTrans()

        End Try

    End Sub

    ''' <summary>
    ''' Returns debit minus credit over all detail lines of one account row, leaving out lines of
    ''' the previous year's closing entry. For example, lines D 100, A 30 and D 20 give 90. On an
    ''' exception it returns 0, and both callers then skip the account.
    ''' </summary>
    Public Function CalcolaSaldo(ContoID As Integer) As Double
        'Questa funzione calcola il saldo di un conto escludendo la registrazione di chiusura dell'anno scorso
        Dim Rs As New ADODB.Recordset
        Dim SQL As String
        Dim Saldo As Double

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Saldo = 0

            ' The subquery excludes the entries of type 'C' dated in the year before AnnoCorrente.
            ' Lines of other entries are all summed.
            SQL = "SELECT Tipo, Importo"
            SQL &= " FROM Dettaglio"
            SQL &= " WHERE Conto_ID = " & ContoID
            SQL &= " AND NOT Registrazione_ID IN("
            SQL &= "SELECT Registrazione_ID"
            SQL &= " FROM Registrazioni "
            SQL &= " WHERE YEAR(Data) = " & AnnoCorrente - 1
            SQL &= " AND Tipo = 'C'"
            SQL &= ")"

            RiapriRecordset(cn, Rs, SQL)

            Do Until Rs.EOF

                ' Only "D" adds. Any other Tipo value, such as "A", subtracts.
                If Rs.Fields("Tipo").Value = "D" Then
                    Saldo += CDbl(Rs.Fields("Importo").Value)
                Else
                    Saldo -= CDbl(Rs.Fields("Importo").Value)
                End If

                Rs.MoveNext()

            Loop

            If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Call Rs.Close()
            Rs = Nothing

            CalcolaSaldo = Saldo


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try


    End Function

    ''' <summary>
    ''' Adds one to a run of consecutive entry numbers starting at the first number at or above min,
    ''' stopping at the first gap. For example, numbers 1, 2, 3 and 5 become 2, 3, 4 and 5, so the
    ''' gap absorbs the shift and no number repeats. It returns False when the query cannot be
    ''' opened or an exception occurs.
    ''' </summary>
    Public Function SpostaNumerazione(min As Integer, max As Integer, anno As String) As Boolean
        Dim Rs As New ADODB.Recordset
        Dim SQL As String
        Dim ultimo As Integer

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ultimo = 0

            '****************
            'Sposto tutta la numerazione delle registrazioni di un posto verso il basso
            '****************
            SQL = "SELECT Registrazione_ID, Numero"
            SQL &= " FROM Registrazioni"
            ' Selects the numbers from min to max inclusive within the given year, in ascending
            ' order.
            SQL &= " WHERE Numero >= " & min
            SQL &= " AND Numero < " & max + 1
            SQL &= " AND Year(Data) = " & anno
            SQL &= " ORDER BY Numero"

            If RiapriRecordset(cn, Rs, SQL) = True Then

                Do Until Rs.EOF
                    ' The first row is always taken. After that, a row is taken only if its number
                    ' directly follows the previous original number, so the loop ends at the first
                    ' gap.
                    If ultimo = 0 Or Rs.Fields("Numero").Value = ultimo + 1 Then
                        ultimo = Rs.Fields("Numero").Value
                        Rs.Fields("Numero").Value += 1
                        ' Each changed row is written back as soon as it is updated, through the
                        ' client-side cursor set in ApriDatabase.
                        Rs.UpdateBatch()
                    Else
                        Exit Do
                    End If

                    Rs.MoveNext()
                Loop

                Rs.Close()
                Rs = Nothing

                ' True is also returned when no row matched, since then there was nothing to
                ' shift.
                Return True
            Else
                myMsg(TypeMsg.Errore, "Si sono verificati errori nello spostamento della numerazione." & vbNewLine &
                      "Impossibile salvare la registrazione.", "Salva registrazione")
                Return False
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return False
        End Try

    End Function

    Private Sub CreaRegistrazioneDiChiusuraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreaRegistrazioneDiChiusuraToolStripMenuItem.Click
        Dim ID As Integer
        Dim Rs As New ADODB.Recordset
        Dim SQL As String
        Dim Saldo As Double
        Dim sErrore As String

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            sErrore = "Impossibile creare la registrazione di chiusura: non esistono registrazioni nell'anno corrente."

            ' Same flow as the opening entry, for type 'C'. An existing closing entry of the year
            ' is replaced after confirmation, otherwise the year must already contain entries.
            If ContaRecord("Registrazioni", "Tipo = 'C' AND YEAR(Data) = " & AnnoCorrente) > 0 Then

                If myMsg(TypeMsg.YesNo, "Esiste già una registrazione di chiusura." & vbNewLine &
                       "Continuando la vecchia registrazione verrà sostituita da quella corrente e non sarà più possibile recuperarla." & vbNewLine & vbNewLine &
                       "Continuare?", "Crea registrazione di chiusura") = Windows.Forms.DialogResult.Cancel Then Exit Sub

                ID = GetField("Registrazioni", "Registrazione_ID", "Tipo = 'C' AND YEAR(Data) = " & AnnoCorrente, "")

            Else
                If ContaRecord("Registrazioni", "YEAR(Data) = " & AnnoCorrente) > 0 Then
                    ID = 0
                Else
                    myMsg(TypeMsg.Errore, sErrore, "Crea registrazione di chiusura")
                    Exit Sub

                End If
            End If

            cn.BeginTrans()

            '****************
            'Elimino le vecchie registrazioni di chiusura
            '****************
            SQL = "DELETE FROM Registrazioni"
            SQL &= " WHERE Tipo = 'C'"
            SQL &= " AND YEAR(Data) = " & AnnoCorrente
            cn.Execute(SQL)

            '****************
            'Elimino il dettaglio della vecchia registrazione di chiusura
            '****************
            SQL = "DELETE FROM Dettaglio"
            ' With no previous closing entry, ID is 0 and this delete is a no-op.
            SQL &= " WHERE Registrazione_ID = " & ID
            cn.Execute(SQL)

            '****************
            'Famo la nova registrazione di chiusura
            '****************
            SQL = "INSERT INTO Registrazioni"
            SQL &= " (Numero, Data, Descrizione, Tipo)"
            SQL &= " VALUES("

            ' The old closing entry is deleted first, so its number is freed. The new one gets the
            ' highest remaining number of the year plus one and comes last.
            SQL &= GetField("Registrazioni", "Numero", "YEAR(Data) = " & AnnoCorrente, "Numero DESC") + 1
            ' Dated on the last day of AnnoCorrente, written as day/month/year text.
            SQL &= ", '31/12/" & AnnoCorrente & "'"
            SQL &= ", 'Bilancio di chiusura'"
            SQL &= ", 'C'"
            SQL &= ")"

            cn.Execute(SQL)

            ID = GetField("Registrazioni", "Registrazione_ID", "Tipo = 'C' AND YEAR(Data) = " & AnnoCorrente, "")

            '****************
            'Ciclo tra tutti i conti dell'anno corrente 
            '****************
            SQL = "SELECT DISTINCT C.*"
            SQL &= " FROM Conti C"
            SQL &= " INNER JOIN (Registrazioni R"
            SQL &= " INNER JOIN Dettaglio D"
            SQL &= " ON R.Registrazione_ID = D.Registrazione_ID)"
            SQL &= " ON C.Conto_ID = D.Conto_ID"
            ' Here all of the year's entries count, including the opening entry; the old closing
            ' entry is already deleted inside the transaction.
            SQL &= " WHERE YEAR(Data) = " & AnnoCorrente

            RiapriRecordset(cn, Rs, SQL)

            If Rs.RecordCount = 0 Then

                myMsg(TypeMsg.Errore, "Non sono stati trovati conti nell'anno corrente." & _
                      "Impossibile creare la registrazione di chiusura.", "Crea registrazione di chiusura")

                cn.RollbackTrans()

                Exit Sub
            End If

            Do Until Rs.EOF

                '****************
                'Calcolo il saldo dell'anno corrente
                '****************
                Saldo = CalcolaSaldo(Rs.Fields("Conto_ID").Value)

                If Not Saldo = 0 Then
                    '****************
                    'Aggiungo al nuovo bilancio di chiusura
                    '****************
                    SQL = "INSERT INTO Dettaglio"
                    SQL &= " (Registrazione_ID, Tipo, Conto_ID, Importo)"
                    SQL &= " VALUES("
                    SQL &= ID
                    ' The sign is the reverse of the opening entry, so each line zeroes its
                    ' account. A balance of 90 gets an "A" line of 90, and -40 gets a "D" line of
                    ' 40.
                    SQL &= ", " & IIf(Saldo > 0, inQuotes("A"), inQuotes("D"))
                    SQL &= ", " & GetField("Conti", "Conto_ID", "Codice = " & inQuotes(Rs.Fields("Codice").Value) & " AND Anno = " & AnnoCorrente, "")
                    SQL &= ", " & Replace(Math.Abs(Saldo), ",", ".")
                    SQL &= ")"
                    cn.Execute(SQL)

                End If

                Rs.MoveNext()

            Loop

            cn.CommitTrans()

            '****************
            'Visualizzo il risultato...
            '****************
            If TabFinestre.SelectedIndex = 0 Then
                ' As with the opening entry, the tree of the tab in view is rebuilt last, so its
                ' selection decides what Panel1 shows.
                Call VisTreeviewPrimaNota()
                Call VisTreeViewPianoConti()
            Else
                Call VisTreeViewPianoConti()
                Call VisTreeviewPrimaNota()
            End If

            myMsg(TypeMsg.Info, "Registrazione di chiusura creata con successo", "Crea registrazione di chiusura")

            If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Call Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            cn.RollbackTrans()

        End Try
    End Sub

    Private Sub GuidaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GuidaToolStripMenuItem.Click

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The help menu opens the floating help window on the page about creating a database.
            Call ApriGuida(PagineGuida.ComeCreareDatabase)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub ApriGuida(pag As Integer)

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Only one floating help window is kept: an earlier one is disposed before the new one
            ' is created.
            If Not IsNothing(fGuida) Then fGuida.Dispose()

            fGuida = New frmHelp
            ' Unlike the embedded fHelp, this instance shows a control box and opens where Windows
            ' places it, as a separate window.
            fGuida.ControlBox = True
            fGuida.HelpID = pag
            fGuida.StartPosition = FormStartPosition.WindowsDefaultLocation
            fGuida.Select()

            If fGuida.WindowState = FormWindowState.Minimized Then
                fGuida.WindowState = FormWindowState.Normal
            End If

            ' Show is non-modal, so the help stays open beside the main window.
            fGuida.Show()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub frmMDI_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Runs after the window is first displayed, once Load has finished.
            CaricaIntestazioneMDI(Me)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub InformazioniSulProgrammaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformazioniSulProgrammaToolStripMenuItem.Click

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The default form instance is closed and disposed after its modal use, so the next
            ' call through the same name gets a fresh instance.
            frmInfoProgramma.ShowDialog()
            frmInfoProgramma.Close()
            frmInfoProgramma.Dispose()


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub GARRAREXSrlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GARRAREXSrlToolStripMenuItem.Click

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Same modal show, close and dispose sequence as the program-information dialog.
            frmInfoGARRAREX.ShowDialog()
            frmInfoGARRAREX.Close()
            frmInfoGARRAREX.Dispose()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Questa funzione aggiunge alla ToolStrip dei bottoni l'intestazione della data di blocco delle registrazioni
    ''' </summary>
    Public Sub AddBloccoReg()
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' After this call dateTimePickerHost holds the picker hosted in the toolbar;
            ' everything below depends on it.
            Call AddDateTimePickerToToolStrip(dateTimePickerHost, ToolStrip)
            
            With dateTimePickerHost.Control                                     'Tramite With/End With
                .Width = 100                                                    'lavoro meglio l'oggetto
                ' Places the picker right after the tsbBlocca button.
                .Left = tsbBlocca.Bounds.Left + tsbBlocca.Bounds.Width
                ' The picker stays disabled until tsbBlocca is checked.
                .Enabled = False
            End With
            ' Mono's ToolStripControlHost passes on no change of the picker, and its picker raises
            ' no TextChanged: its ValueChanged is handled.
            AddHandler CType(dateTimePickerHost.Control, DateTimePicker).ValueChanged, AddressOf dateTimePickerHost_TextChanged


        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub

    ''' <summary>
    ''' Held WithEvents so dateTimePickerHost_TextChanged can handle its TextChanged; AddBloccoReg
    ''' also points the picker's ValueChanged at the same handler.
    ''' </summary>
    Private WithEvents dateTimePickerHost As System.Windows.Forms.ToolStripControlHost

    Private Sub tsbBlocca_CheckedChanged(sender As Object, e As EventArgs) Handles tsbBlocca.CheckedChanged
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Checking the button enables the picker and turns its text into the lock date.
            ' Unchecking sets dtBlocco to "", which EliminaRegistrazione reads as no lock. The
            ' icon swaps accordingly.
            If tsbBlocca.Checked Then
                tsbBlocca.Image = My.Resources.Immagini.del
                dateTimePickerHost.Control.Enabled = True

                dtBlocco = dateTimePickerHost.Control.Text
            Else
                tsbBlocca.Image = My.Resources.Immagini.edit
                dateTimePickerHost.Control.Enabled = False

                dtBlocco = ""

            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dateTimePickerHost_TextChanged(sender As Object, e As EventArgs) Handles dateTimePickerHost.TextChanged
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' A new picker value updates dtBlocco only while the lock is on. Otherwise dtBlocco
            ' stays "".
            If tsbBlocca.Checked Then
                dtBlocco = dateTimePickerHost.Control.Text
            Else
                dtBlocco = ""
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbOrdinaCodice_Click(sender As Object, e As EventArgs) Handles tsbOrdinaCodice.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Both sort buttons reload the chart through CaricaPiano.
            ' TabFinestre_SelectedIndexChanged enables them only on tab 0.
            Call CaricaPiano("Codice")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tsbOrdinaNome_Click(sender As Object, e As EventArgs) Handles tsbOrdinaNome.Click
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            Call CaricaPiano("Nome")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub GestioneManualeBilanciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GestioneManualeBilanciToolStripMenuItem.Click
        Dim f As frmBilancio = New frmBilancio
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Opens the balance form in manual-management mode, modal and disposed afterwards.
            f.Modalita = frmBilancio.WinMode.Gestione
            f.ShowDialog()
            f.Dispose()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub TabFinestre_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabFinestre.SelectedIndexChanged
        Dim f As Form

        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name


            ' The embedded forms in both panels are closed, whatever type they are, before the new
            ' tab fills them again.
            For i = 0 To SplitContainer2.Panel1.Controls.Count - 1
                f = SplitContainer2.Panel1.Controls(i)
                f.Close()
            Next

            For i = 0 To SplitContainer2.Panel2.Controls.Count - 1
                f = SplitContainer2.Panel2.Controls(i)
                f.Close()
            Next

            f = Nothing


            Select Case TabFinestre.SelectedIndex
                Case 0
                    ToolStripStatusLabel.Text = tsslPianoConti

                    ' On the chart tab an empty tree is built, and the first node selected there
                    ' shows its ledger. Otherwise the ledger for the current node, or for the
                    ' first node when none is selected, is shown again.
                    If tvPiano.Nodes.Count = 0 Then
                        VisTreeViewPianoConti()
                    Else
                        If IsNothing(tvPiano.SelectedNode) Then tvPiano.SelectedNode = tvPiano.Nodes(0)
                        VisLibroMastro(tvPiano.SelectedNode.Name)
                    End If

                    ' The two sort buttons only apply to the chart, so they are disabled on tab 1.
                    tsbOrdinaCodice.Enabled = True
                    tsbOrdinaNome.Enabled = True

                Case 1
                    ToolStripStatusLabel.Text = tsslPrimaNota
                    If tvPrimaNota.Nodes.Count = 0 Then
                        Call VisTreeviewPrimaNota()
                    Else
                        ' On the entries tab an empty tree is built. Otherwise the current node,
                        ' or the root when none is selected, refills Panel1.
                        If IsNothing(tvPrimaNota.SelectedNode) Then tvPrimaNota.SelectedNode = tvPrimaNota.Nodes(0)
                        CaricaDettaglioPrimaNota()
                    End If
                    tsbOrdinaCodice.Enabled = False
                    tsbOrdinaNome.Enabled = False


            End Select

            ' Panel2 always gets a new help page for the tab now in view.
            Call VisHelp()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub tvPiano_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvPiano.AfterSelect
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' The selected account node's Name is passed as the ledger's Codice.
            VisLibroMastro(tvPiano.SelectedNode.Name)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub tvPrimaNota_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvPrimaNota.AfterSelect
        Try
            Dim currentMethod = System.Reflection.MethodInfo.GetCurrentMethod()
            mStrRoutinePrec &= vbNewLine & vbTab & currentMethod.Name

            ' Any change of selection in the entries tree, by the user or by code, refills Panel1
            ' through CaricaDettaglioPrimaNota.
            Call CaricaDettaglioPrimaNota()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try


    End Sub


#End Region

End Class
