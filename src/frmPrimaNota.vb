''' <summary>
''' List of the entries of the journal, shown in frmMDI's upper right panel: one row an entry, with
''' Registrazione_ID in cell 0 and the entry's Dare and Avere totals.
''' </summary>
Public Class frmPrimaNota

    ''' <summary>
    ''' Raised on a double-click with the Registrazione_ID held in cell 0 of the row.
    ''' </summary>
    Public Event VisualizzaRegistrazione(ByVal ID As Integer)

    ''' <summary>
    ''' Query text for the list; its rows must carry the Registrazione_ID, Numero, Data and
    ''' Descrizione fields that CaricaGriglia reads.
    ''' </summary>
    Private mSQL As String

    ''' <summary>
    ''' The query of the entries to list. Setting it loads the grid.
    ''' </summary>
    Public Property SQL() As String
        Get
            Return mSQL
        End Get
        Set(ByVal value As String)
            Try
                mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
                ' Stored before the reload, since CaricaGriglia reads mSQL; assigning the same
                ' text again still reloads.
                mSQL = value
                CaricaGriglia()
            Catch ex As Exception
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property

    Public Sub CaricaGriglia()
        ' A fresh recordset that RiapriRecordset opens on cn with mSQL.
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim ID As Integer

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            With dgvPrimaNota
                .Rows.Clear()
                .Columns.Clear()
                ImpostaGriglia(dgvPrimaNota)

                .Columns.Add("ID", "ID")
                ' Hidden, but the double-click reads it as cell 0.
                .Columns("ID").Visible = False
                .Columns.Add("Numero", "Numero")
                .Columns.Add("Data", "Data")
                .Columns.Add("Descrizione", "Descrizione")
                .Columns("Descrizione").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns("Descrizione").MinimumWidth = 150
                For Each c As String In New String() {"Dare", "Avere"}
                    .Columns.Add(c, c)
                    .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(c).Width = 80
                Next
                .Columns("Numero").Width = 50
                .Columns("Data").Width = 75

                ' If the query cannot be opened, the grid is left with its columns and no rows.
                If Not RiapriRecordset(cn, rs, mSQL) Then Exit Sub

                ' One grid row per record of the query, in the query's own order.
                Do Until rs.EOF
                    ID = rs.Fields("Registrazione_ID").Value
                    i = .Rows.Add()
                    ' Stored as an Integer, which the event passes on as the entry's ID.
                    .Rows(i).Cells("ID").Value = ID
                    .Rows(i).Cells("Numero").Value = rs.Fields("Numero").Value
                    .Rows(i).Cells("Data").Value = rs.Fields("Data").Value
                    .Rows(i).Cells("Descrizione").Value = NotNull(rs.Fields("Descrizione").Value)
                    ' Two extra queries per entry give its Dare and Avere totals; the sum goes
                    ' through NotNull because SUM over no lines of that side yields Null.
                    .Rows(i).Cells("Dare").Value = Format(NotNull(EseguiComando("SELECT SUM(Importo) FROM Dettaglio WHERE Registrazione_ID = ? AND Tipo = 'D'", ID).Fields(0).Value, True), strFormatoEuro)
                    .Rows(i).Cells("Avere").Value = Format(NotNull(EseguiComando("SELECT SUM(Importo) FROM Dettaglio WHERE Registrazione_ID = ? AND Tipo = 'A'", ID).Fields(0).Value, True), strFormatoEuro)
                    rs.MoveNext()
                Loop
                rs.Close()
            End With

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub dgvPrimaNota_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPrimaNota.CellDoubleClick
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The header row (index -1) is skipped; cell 0 holds the entry's ID.
            If e.RowIndex >= 0 Then RaiseEvent VisualizzaRegistrazione(dgvPrimaNota.Rows(e.RowIndex).Cells(0).Value)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
