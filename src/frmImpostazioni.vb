' Edits the company details kept in the Impostazioni table. On load, CaricaDati opens a recordset
' over the whole table and copies the first row, or blanks, into six text boxes. Salva writes the
' boxes back into that same recordset inside a transaction, adding a row only when the table is
' empty, and FormClosing closes it. The recordset field rs is the state the three share, so
' CaricaDati must run before a save. Every method appends its own name to mStrRoutinePrec before
' working, and most send any exception to WriteLog instead of raising it.
Imports ADODB
Public Class frmImpostazioni

    ''' <summary>
    ''' CaricaDati opens this recordset and it stays open while the form lives, so btnSalva_Click
    ''' edits the row it is positioned on.
    ''' </summary>
    Private rs As Recordset

    Private Sub frmImpostazioni_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'NON-ERR-DEL-BLOCK
        On Error Resume Next

        ' The trail grows by a CRLF, a tab and the method name each time: after Load and
        ' CaricaDati it ends with those two entries, and closing adds frmImpostazioni_FormClosing
        ' as a third.
        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

        ' Any error here, such as a recordset that never opened, is skipped by Resume Next, so the
        ' form still closes.
        rs.Close()

        On Error GoTo 0
        'NON_ERR-DEL-BLOCK

    End Sub

    Private Sub frmImpostazioni_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Try
            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Only F1 is handled; any other key passes through with no effect.
            If e.KeyCode = Keys.F1 Then

                frmMDI.ApriGuida(PagineGuida.Impostazioni)

            End If

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub frmImpostazioni_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load

        Try
            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Clicking Annulla then closes the dialog with Cancel without touching rs, so nothing
            ' is written.
            btnAnnulla.DialogResult = Windows.Forms.DialogResult.Cancel
            ' Mono sizes an AutoSize form from its fields before scaling them to its font, and the
            ' buttons anchored Bottom land over the last field: the form keeps its own size.
            Me.AutoSize = False

            'Carica i dati dei codici (se ci sono). Se no, lo prepara ad aggiungere
            CaricaDati()

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnSalva.Click

        Dim sCampoGruppo() As String
        Dim sNomeCampoGruppo() As String
        Dim sNomeCampo() As String
        Dim sNomeTabella() As String

        ReDim sCampoGruppo(-1)
        ReDim sNomeCampoGruppo(-1)
        ReDim sNomeCampo(-1)
        ReDim sNomeTabella(-1)

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' The transaction spans AddNew through UpdateBatch, so a failed batch update can still
            ' be rolled back in the Catch.
            cn.BeginTrans()

            ' A new row is appended only when ContaRecord reports 0 for Impostazioni; otherwise
            ' the assignments below overwrite the row rs is on, so this form never adds a second
            ' row.
            If ContaRecord("Impostazioni", "") = 0 Then

                rs.AddNew()

            End If

            ' Values are stored as the typed text, CapitaleSociale included; no conversion or
            ' check happens here.
            rs.Fields("Societa").Value = txtSocieta.Text
            rs.Fields("SedeSociale").Value = txtSedeSociale.Text
            rs.Fields("CapitaleSociale").Value = txtCapitaleSociale.Text
            rs.Fields("PartitaIVA").Value = txtPartitaIVA.Text
            rs.Fields("IscrRegImprese").Value = txtIscrRegImprese.Text
            rs.Fields("REA").Value = txtREA.Text

            ' adAffectAll sends every pending change in the recordset to the database in one
            ' batch.
            rs.UpdateBatch(AffectEnum.adAffectAll)

            cn.CommitTrans()

        Catch ex As Exception

            ' sCampoGruppo, sNomeCampoGruppo, sNomeCampo and sNomeTabella are parallel arrays.
            ' Index i in each describes the same field, so all four must keep the same length and
            ' order (6 entries, 0 to 5).
            ReDim Preserve sCampoGruppo(5)

            sCampoGruppo(0) = "Societa"
            sCampoGruppo(1) = "SedeSociale"
            sCampoGruppo(2) = "CapitaleSociale"
            sCampoGruppo(3) = "PartitaIVA"
            sCampoGruppo(4) = "IscrRegImprese"
            sCampoGruppo(5) = "REA"

            ReDim Preserve sNomeCampoGruppo(5)

            ' Only index 0 differs from sCampoGruppo, by the accented letter in Società; the other
            ' five entries match the field names.
            sNomeCampoGruppo(0) = "Società"
            sNomeCampoGruppo(1) = "SedeSociale"
            sNomeCampoGruppo(2) = "CapitaleSociale"
            sNomeCampoGruppo(3) = "PartitaIVA"
            sNomeCampoGruppo(4) = "IscrRegImprese"
            sNomeCampoGruppo(5) = "REA"

            ReDim Preserve sNomeCampo(5)

            sNomeCampo(0) = "Societa"
            sNomeCampo(1) = "SedeSociale"
            sNomeCampo(2) = "CapitaleSociale"
            sNomeCampo(3) = "PartitaIVA"
            sNomeCampo(4) = "IscrRegImprese"
            sNomeCampo(5) = "REA"

            ReDim Preserve sNomeTabella(5)

            ' All six fields belong to the same table, so every entry is Impostazioni.
            For i As Integer = 0 To 5
                sNomeTabella(i) = "Impostazioni"
            Next

            ' A False result commits the transaction and a True result rolls it back; either way
            ' the dialog still closes with OK below.
            If Not GestioneErroriSalvataggio(ex, rs, sCampoGruppo, sNomeCampoGruppo, sNomeCampo, sNomeTabella) Then

                cn.CommitTrans()

            Else

                cn.RollbackTrans()

            End If

        End Try

        ' Salva closes the dialog with OK once the save has committed or rolled back (a button's
        ' own DialogResult would close it, and the recordset, before this handler runs on Mono).
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Each call builds a new Recordset in rs, replacing the one that a later save will write to.
    ''' </summary>
    Public Sub CaricaDati()

        Dim StrSql As String

        Try

            'ERR-DEL_BLOCK

            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            StrSql = "SELECT *"
            StrSql &= " FROM Impostazioni"

            rs = New Recordset

            ' When RiapriRecordset returns False the boxes are cleared, the same as for an empty
            ' table.
            If Not RiapriRecordset(cn, rs, StrSql) Then

                txtSocieta.Text = ""
                txtSedeSociale.Text = ""
                txtCapitaleSociale.Text = ""
                txtPartitaIVA.Text = ""
                txtIscrRegImprese.Text = ""
                txtREA.Text = ""

            Else

                If Not rs.EOF Then

                    ' Only the current row is read; if the table holds more rows, the rest are
                    ' ignored here.
                    txtSocieta.Text = NotNull(rs.Fields("Societa").Value)
                    txtSedeSociale.Text = NotNull(rs.Fields("SedeSociale").Value)
                    txtCapitaleSociale.Text = NotNull(rs.Fields("CapitaleSociale").Value)
                    txtPartitaIVA.Text = NotNull(rs.Fields("PartitaIVA").Value)
                    txtIscrRegImprese.Text = NotNull(rs.Fields("IscrRegImprese").Value)
                    txtREA.Text = NotNull(rs.Fields("REA").Value)

                Else

                    txtSocieta.Text = ""
                    txtSedeSociale.Text = ""
                    txtCapitaleSociale.Text = ""
                    txtPartitaIVA.Text = ""
                    txtIscrRegImprese.Text = ""
                    txtREA.Text = ""

                End If

            End If

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Each GotFocus handler below passes its own box to SelectText when the box is entered; they
    ''' differ only in which box.
    ''' </summary>
    Private Sub txtSocieta_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSocieta.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtSocieta)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as txtSocieta, for the share capital box.
    ''' </summary>
    Private Sub txtCapitaleSociale_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCapitaleSociale.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtCapitaleSociale)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub txtIscrRegImprese_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIscrRegImprese.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtIscrRegImprese)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub txtPartitaIVA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPartitaIVA.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtPartitaIVA)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub txtREA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtREA.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtREA)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Last of the six focus handlers; a new field added to the form needs its own such handler to
    ''' behave the same way.
    ''' </summary>
    Private Sub txtSedeSociale_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSedeSociale.GotFocus

        Try

            'ERR-DEL_BLOCK
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            SelectText(txtSedeSociale)

        Catch ex As Exception

            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try

    End Sub

End Class
