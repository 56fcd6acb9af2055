''' <summary>
''' Lets the user pick one of two account anomalies from a grid and then lists the accounts of the
''' current year that show it. The form runs in two modes held in mWinMode. Load starts in choice
''' mode. btnAction_Click switches to view mode and assigns AnomaliaScelta, whose setter calls
''' CaricaModalita; that sets the buttons and rebuilds the grid through CaricaGriglia. In view mode
''' btnAction raises VisualizzaConto with the selected account's name, and btnIndietro returns to
''' choice mode. Every routine appends its name to mStrRoutinePrec and sends any exception message
''' to WriteLog instead of rethrowing it.
''' </summary>
Public Class frmAnomalie
    ''' <summary>
    ''' Raised from view mode with the text of the current row's Conto column, which is either the
    ''' account's Nome or the placeholder message.
    ''' </summary>
    Public Event VisualizzaConto(ByVal conto As String)
    ''' <summary>
    ''' Current mode, read by CaricaModalita and CaricaGriglia, so it must be set before either of
    ''' them runs.
    ''' </summary>
    Private mWinMode As Modalita
    ''' <summary>
    ''' Anomaly that CaricaGriglia lists when the form is in view mode.
    ''' </summary>
    Private mAnom As Anomalia

    ''' <summary>
    ''' Values 0 and 1 also serve as column indexes in choice mode and equal the hidden code stored
    ''' in each choice row, so that cell converts straight back to this enum.
    ''' </summary>
    Public Enum Anomalia
        ContiConReg
        ContiSenzaReg
    End Enum
    Public Enum Modalita
        ScegliAnomalia
        VisualizzaAnomalia
    End Enum
    ''' <summary>
    ''' Setting the value immediately reloads the form through CaricaModalita, using whatever mode
    ''' mWinMode holds at that moment.
    ''' </summary>
    Public Property AnomaliaScelta() As Anomalia
        Get
            Return mAnom
        End Get
        Set(ByVal value As Anomalia)
            Try
                ' Appends this routine's name on a new tabbed line to the shared trail in
                ' mStrRoutinePrec; every routine here starts the same way.
                mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
                mAnom = value
                CaricaModalita()
            Catch ex As Exception
                ' The error is only logged, so mAnom may already hold the new value even if the
                ' reload failed.
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property

    Private Sub frmAnomalie_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' F1 calls frmMDI.ApriGuida with the CercaAnomalie page; other keys are ignored.
            If e.KeyCode = Keys.F1 Then
                frmMDI.ApriGuida(PagineGuida.CercaAnomalie)
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmAnomalie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' Starts in choice mode, so the grid first shows the two anomaly types.
            mWinMode = Modalita.ScegliAnomalia
            CaricaModalita()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub CaricaModalita()
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Only the buttons' text, image, visibility and position differ per mode here; the
            ' grid is rebuilt below in both cases.
            Select Case mWinMode
                Case Modalita.ScegliAnomalia
                    btnIndietro.Visible = False
                    btnAction.Text = "Cerca"
                    btnAction.Image = My.Resources.Immagini.Cerca
                Case Modalita.VisualizzaAnomalia
                    btnIndietro.Visible = True
                    btnAction.Text = "Visualizza"
                    btnAction.Image = My.Resources.Immagini.right
                    ' Each call in view mode moves Close and Back 20 pixels left, and
                    ' btnIndietro_Click moves them back once. Their positions stay put only while
                    ' every entry into view mode is matched by one Back.
                    btnChiudi.Left -= 20
                    btnIndietro.Left -= 20
            End Select

            CaricaGriglia()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub CaricaGriglia()
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            Dim strSQL As String
            Dim rsTemp As New ADODB.Recordset
            Dim i As Integer

            ' Rows and columns are cleared first because each mode builds a different column set
            ' in the same grid.
            With dgvAnomalie
                .Rows.Clear()
                .Columns.Clear()

                .ShowCellToolTips = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowsDefaultCellStyle.SelectionBackColor = colorSelection
                .RowsDefaultCellStyle.SelectionForeColor = colorForeSelection
                .AlternatingRowsDefaultCellStyle.BackColor = colorRighe
                .BackgroundColor = colorBackground
                .GridColor = colorGrid
                .ColumnHeadersDefaultCellStyle.BackColor = colorHeader

                Select Case mWinMode
                    Case Modalita.ScegliAnomalia
                        ' The enum values act as column indexes here: column 0 holds the hidden
                        ' numeric code and column 1 the description.
                        .Columns.Add(Anomalia.ContiConReg, "Codice")
                        .Columns.Item(Anomalia.ContiConReg).Width = 50
                        .Columns.Item(Anomalia.ContiConReg).Visible = False

                        .Columns.Add(Anomalia.ContiSenzaReg, "Anomalia")
                        .Columns.Item(Anomalia.ContiSenzaReg).Width = 340

                        ' Codes 0 and 1 match Anomalia.ContiConReg and Anomalia.ContiSenzaReg,
                        ' which btnAction_Click relies on when it reads cell 0 of the current row.
                        i = .Rows.Add()
                        .Rows.Item(i).Cells(Anomalia.ContiConReg).Value = 0
                        .Rows.Item(i).Cells(Anomalia.ContiSenzaReg).Value = "Conti non collegati al bilancio con registrazioni"

                        i = .Rows.Add()
                        .Rows.Item(i).Cells(Anomalia.ContiConReg).Value = 1
                        .Rows.Item(i).Cells(Anomalia.ContiSenzaReg).Value = "Conti non collegati al bilancio senza registrazioni"
                    Case Modalita.VisualizzaAnomalia
                        Select Case mAnom
                            Case Anomalia.ContiConReg
                                ' Column 0 keeps the hidden Conto_ID, column 1 the code, and
                                ' column 2 the name that VisualizzaConto sends.
                                .Columns.Add(0, "ID")
                                .Columns.Item(0).Width = 50
                                .Columns.Item(0).Visible = False

                                .Columns.Add(1, "Codice")
                                .Columns.Item(1).Width = 50

                                .Columns.Add(2, "Conto")
                                .Columns.Item(2).Width = 290

                                ' The inner join yields one row per matching detail line, and
                                ' DISTINCT lists each account once.
                                strSQL = "SELECT DISTINCT C.*"
                                strSQL &= " FROM Conti C"
                                strSQL &= " INNER JOIN (Registrazioni R"
                                strSQL &= " INNER JOIN Dettaglio D"
                                strSQL &= " ON R.Registrazione_ID = D.Registrazione_ID)"
                                strSQL &= " ON C.Conto_ID = D.Conto_ID"
                                ' Registrations are kept only when the calendar year of Data
                                ' equals AnnoCorrente, and accounts only when Codice_Riga is 0.
                                strSQL &= " WHERE YEAR(Data) = " & AnnoCorrente
                                strSQL &= " AND Codice_Riga = 0"

                                RiapriRecordset(cn, rsTemp, strSQL)
                                ' When nothing matches, a single placeholder row with ID 0 and the
                                ' message in the name column keeps the grid from being empty; the
                                ' loop below then adds nothing because the recordset is at EOF.
                                If rsTemp.RecordCount = 0 Then
                                    i = .Rows.Add()
                                    .Rows.Item(i).Cells(0).Value = 0
                                    .Rows.Item(i).Cells(1).Value = ""
                                    .Rows.Item(i).Cells(2).Value = "Nessun conto trovato"
                                End If
                                ' Copies each record into a new row, in the order the recordset
                                ' returns them.
                                Do Until rsTemp.EOF
                                    i = .Rows.Add()
                                    .Rows.Item(i).Cells(0).Value = rsTemp.Fields.Item("Conto_ID").Value
                                    .Rows.Item(i).Cells(1).Value = rsTemp.Fields.Item("Codice").Value
                                    .Rows.Item(i).Cells(2).Value = rsTemp.Fields.Item("Nome").Value

                                    rsTemp.MoveNext()
                                Loop
                            Case Anomalia.ContiSenzaReg
                                .Columns.Add(0, "ID")
                                .Columns.Item(0).Width = 50
                                .Columns.Item(0).Visible = False

                                .Columns.Add(1, "Codice")
                                .Columns.Item(1).Width = 50

                                .Columns.Add(2, "Conto")
                                .Columns.Item(2).Width = 290

                                ' Unlike the first query, this one selects accounts by their own
                                ' Anno column rather than by registration dates, and joins no
                                ' other table.
                                strSQL = "SELECT C.Conto_ID, C.Codice, C.Nome"
                                strSQL &= " FROM Conti C"
                                strSQL &= " WHERE Anno = " & AnnoCorrente
                                strSQL &= " AND Codice_Riga = 0"
                                ' Keeps only accounts that have no child account, i.e. no Conti
                                ' row of the year whose Codice_Sup equals their code.
                                strSQL &= " AND NOT EXISTS("
                                strSQL &= "SELECT Codice"
                                strSQL &= " FROM Conti C2"
                                strSQL &= " WHERE C2.Codice_Sup = C.Codice AND C2.Anno = " & AnnoCorrente
                                strSQL &= ")"

                                RiapriRecordset(cn, rsTemp, strSQL)
                                If rsTemp.RecordCount = 0 Then
                                    i = .Rows.Add()
                                    .Rows.Item(i).Cells(0).Value = 0
                                    .Rows.Item(i).Cells(1).Value = ""
                                    .Rows.Item(i).Cells(2).Value = "Nessun conto trovato"
                                End If
                                Do Until rsTemp.EOF
                                    i = .Rows.Add()
                                    .Rows.Item(i).Cells(0).Value = rsTemp.Fields.Item("Conto_ID").Value
                                    .Rows.Item(i).Cells(1).Value = rsTemp.Fields.Item("Codice").Value
                                    .Rows.Item(i).Cells(2).Value = rsTemp.Fields.Item("Nome").Value

                                    rsTemp.MoveNext()
                                Loop
                        End Select
                End Select
            End With
            ' In choice mode no query runs and the recordset is never opened, so it is closed only
            ' when it is actually open.
            If rsTemp.State = ADODB.ObjectStateEnum.adStateOpen Then rsTemp.Close()
            rsTemp = Nothing
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The form is closed and then disposed, so it cannot be shown again after this.
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAction.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' In choice mode the click moves on to view mode; in view mode it reports the selected
            ' account.
            If mWinMode = Modalita.ScegliAnomalia Then
                ' The mode must change before AnomaliaScelta is assigned, because the setter
                ' reloads the form and would otherwise rebuild the choice list again.
                mWinMode = Modalita.VisualizzaAnomalia
                ' Cell 0 holds the hidden code 0 or 1, which converts to the matching Anomalia
                ' value; for example, picking the second row stores 1 and gives ContiSenzaReg.
                AnomaliaScelta = dgvAnomalie.CurrentRow.Cells(0).Value
            Else
                ' Cell 2 holds the account name; on the placeholder row it holds the no-accounts
                ' message instead.
                RaiseEvent VisualizzaConto(dgvAnomalie.CurrentRow.Cells(2).Value)
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndietro.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The click does nothing in choice mode, where this button is hidden anyway.
            If mWinMode = Modalita.VisualizzaAnomalia Then
                mWinMode = Modalita.ScegliAnomalia
                CaricaModalita()

                ' Undoes the 20-pixel left shift that CaricaModalita applied on entering view
                ' mode; the reload just above in choice mode does not shift the buttons.
                btnChiudi.Left += 20
                btnIndietro.Left += 20
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
