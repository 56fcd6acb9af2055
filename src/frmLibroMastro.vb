''' <summary>
''' Ledger of an account in AnnoCorrente, shown in frmMDI's upper right panel: its movements in date
''' order with the running balance, and the totals. The account's NumLivelliVis says how many
''' levels of its sub-accounts it takes in: -1 all, 0 none, n that many.
''' </summary>
Public Class frmLibroMastro

    Public Event VisualizzaRegistrazione(ByVal RegID As Integer)

    Private mCodice As String

    ''' <summary>
    ''' The account's code ("0" is the root of the chart, which has no account). Setting it loads
    ''' the grid.
    ''' </summary>
    Public Property Codice() As String
        Get
            Return mCodice
        End Get
        Set(ByVal value As String)
            Try
                mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
                mCodice = value
                CaricaGriglia()
            Catch ex As Exception
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Conto_ID of the account and of its sub-accounts down to its NumLivelliVis levels; none
    ''' when the code has no account in AnnoCorrente.
    ''' </summary>
    Public Function ContiDelMastro() As List(Of Object)
        Dim rs As ADODB.Recordset
        Dim codici As New List(Of String)
        Dim livello As New List(Of String)
        Dim ids As New List(Of Object)
        Dim livelli As Integer

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            rs = EseguiComando("SELECT Conto_ID, NumLivelliVis FROM Conti WHERE Codice = ? AND Anno = ?", mCodice, AnnoCorrente)
            If rs.EOF Then Return ids
            ids.Add(CInt(rs.Fields("Conto_ID").Value))
            livelli = rs.Fields("NumLivelliVis").Value
            livello.Add(mCodice)

            ' One level of sub-accounts a pass, until none is left or the levels are used up.
            Do While livello.Count > 0 And livelli <> 0
                codici = livello
                livello = New List(Of String)
                For Each c As String In codici
                    rs = EseguiComando("SELECT Conto_ID, Codice FROM Conti WHERE Codice_Sup = ? AND Anno = ?", c, AnnoCorrente)
                    Do Until rs.EOF
                        ids.Add(CInt(rs.Fields("Conto_ID").Value))
                        livello.Add(rs.Fields("Codice").Value)
                        rs.MoveNext()
                    Loop
                Next
                livelli -= 1
            Loop
            Return ids

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return New List(Of Object)
        End Try
    End Function

    Public Sub CaricaGriglia()
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim ids As List(Of Object)
        Dim i As Integer
        Dim Dare, Avere, TotDare, TotAvere As Double

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            With dgvMastro
                .Rows.Clear()
                .Columns.Clear()
                ImpostaGriglia(dgvMastro)

                .Columns.Add("ID", "ID")
                .Columns("ID").Visible = False
                .Columns.Add("Data", "Data")
                .Columns.Add("Numero", "Numero")
                .Columns.Add("Descrizione", "Descrizione")
                .Columns("Descrizione").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns("Descrizione").MinimumWidth = 150
                For Each c As String In New String() {"Dare", "Avere", "Saldo"}
                    .Columns.Add(c, c)
                    .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(c).Width = 80
                Next
                .Columns("Data").Width = 75
                .Columns("Numero").Width = 50

                ' The root ("0") has no account, and its ledger is the Totali row alone.
                ids = ContiDelMastro()
                If ids.Count = 0 Then GoTo Totali

                ' One "?" an account, then the year.
                sql = "SELECT R.Registrazione_ID, R.Data, R.Numero, R.Descrizione, D.Tipo, D.Importo"
                sql &= " FROM Registrazioni R INNER JOIN Dettaglio D ON R.Registrazione_ID = D.Registrazione_ID"
                sql &= " WHERE D.Conto_ID IN (" & Mid(Replace(Space(ids.Count), " ", ", ?"), 3) & ") AND YEAR(R.Data) = ?"
                sql &= " ORDER BY CDATE(R.Data), R.Numero"
                ids.Add(AnnoCorrente)
                rs = EseguiComando(sql, ids.ToArray())

                Do Until rs.EOF
                    Dare = 0
                    Avere = 0
                    If rs.Fields("Tipo").Value = "D" Then Dare = rs.Fields("Importo").Value Else Avere = rs.Fields("Importo").Value
                    TotDare += Dare
                    TotAvere += Avere

                    ' The ID is text: frmMDI opens the entry of a row whose cell 0 is not "".
                    i = .Rows.Add()
                    .Rows(i).Cells("ID").Value = CStr(rs.Fields("Registrazione_ID").Value)
                    .Rows(i).Cells("Data").Value = rs.Fields("Data").Value
                    .Rows(i).Cells("Numero").Value = rs.Fields("Numero").Value
                    .Rows(i).Cells("Descrizione").Value = NotNull(rs.Fields("Descrizione").Value)
                    .Rows(i).Cells("Dare").Value = IIf(Dare = 0, "", Format(Dare, strFormatoEuro))
                    .Rows(i).Cells("Avere").Value = IIf(Avere = 0, "", Format(Avere, strFormatoEuro))
                    .Rows(i).Cells("Saldo").Value = Format(TotDare - TotAvere, strFormatoEuro)
                    rs.MoveNext()
                Loop
                rs.Close()
Totali:
                i = .Rows.Add()
                .Rows(i).Cells("ID").Value = ""
                .Rows(i).Cells("Descrizione").Value = "Totali"
                .Rows(i).Cells("Dare").Value = Format(TotDare, strFormatoEuro)
                .Rows(i).Cells("Avere").Value = Format(TotAvere, strFormatoEuro)
                .Rows(i).Cells("Saldo").Value = Format(TotDare - TotAvere, strFormatoEuro)
                .Rows(i).DefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)
            End With

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub dgvMastro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMastro.CellDoubleClick
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If e.RowIndex >= 0 Then
                If dgvMastro.Rows(e.RowIndex).Cells(0).Value > "" Then RaiseEvent VisualizzaRegistrazione(dgvMastro.Rows(e.RowIndex).Cells(0).Value)
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
