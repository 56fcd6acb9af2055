' Edits one account record in a dialog and closes with OK only when CtrlDati accepts the code and
' name. The row-number box and the Bilancio_ID box update each other through lookups in the
' Bilancio table, and the Bilancio_ID box also fills the description. The caller sets Modalita
' before showing the form, and that value decides whether saving checks for a duplicate code.
' Every handler appends its own name to mStrRoutinePrec and sends any exception to WriteLog
' instead of letting it escape.
Option Explicit On
Public Class frmModConto

#Region "Dichiarazioni"

    ''' <summary>
    ''' In this file only Insert changes behaviour: CtrlDati looks for an existing account with the
    ''' same code only in that mode.
    ''' </summary>
    Public Enum EditMode
        Read = 0
        Modify = 1
        Insert = 2
        Delete = 3
    End Enum

    Public Enum BilancioMode
        Schema = 0
        Bilancio = 1
    End Enum

    Public mIDSup As Integer
    ''' <summary>
    ''' Defaults to Read (0) when the caller never sets Modalita, so no duplicate check runs.
    ''' </summary>
    Dim mMod As EditMode
#End Region

#Region "Properties"
    Public Property IDSup() As Integer
        Get
            Return mIDSup
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Inside a property setter the current method name is the accessor name,
                ' set_IDSup, so that name is what goes on the trail.
                mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
                mIDSup = Value
            Catch ex As Exception
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property
    Public Property Modalita() As EditMode
        Get
            Return mMod
        End Get
        Set(ByVal Value As EditMode)
            Try
                mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
                mMod = Value
            Catch ex As Exception
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property
#End Region

#Region "Controlli"
    Private Sub txtNRiga_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNRiga.TextChanged
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The > "" comparison is true for any non-empty text. So "12" looks up its row, while
            ' "0", "-3", "" or "abc" all give "0".
            If txtNRiga.Text > "" And IsNumeric(txtNRiga.Text) Then
                If CInt(txtNRiga.Text) > 0 Then
                    txtBilancioID.Text = GetField("Bilancio", "Bilancio_ID", "CSTR(Codice_Riga)=" & inQuotes(txtNRiga.Text) & " AND (Tipo_Riga = 'I' OR Tipo_Riga = 'H')", "")
                Else
                    txtBilancioID.Text = "0"
                End If
            Else
                txtBilancioID.Text = "0"
            End If
            ' txtSalva is set to the text of True after every change, whether or not a row was
            ' found.
            txtSalva.Text = CStr(True)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub txtBilancioID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBilancioID.TextChanged
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' Nothing happens while the box shows its own control name.
            If txtBilancioID.Text <> txtBilancioID.Name Then
                If txtBilancioID.Text <> "" Then
                    ' The ID goes into the filter unquoted, so this relies on the box holding a
                    ' number such as the "0" written by the row-number handler.
                    txtDescrizione.Text = LTrim(GetField("Bilancio", "Descrizione", "Bilancio_ID=" & txtBilancioID.Text, ""))
                    Dim strRiga As String = LTrim(GetField("Bilancio", "Codice_Riga", "Bilancio_ID=" & txtBilancioID.Text, ""))
                    ' Setting txtNRiga fires its own handler, which writes the looked-up ID back
                    ' here. This comparison, plus TextChanged firing only on a real change, stops
                    ' the two boxes from updating each other forever.
                    If txtNRiga.Text <> strRiga Then
                        txtNRiga.Text = strRiga
                    End If
                Else
                    txtDescrizione.Text = ""
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' With the button's DialogResult cleared, a click no longer closes the form by itself.
            ' The form closes only through the explicit OK and Close below, after validation
            ' passes.
            btnSalva.DialogResult = Windows.Forms.DialogResult.None
            If CtrlDati() Then
                Me.DialogResult = DialogResult.OK
                Close()
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub btnCerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerca.Click
        Dim frmBil As New frmBilancio
        Dim ris As DialogResult
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The first cell of the row chosen in the Schema picker is taken as the Bilancio_ID.
            ' Writing it into the box triggers txtBilancioID_TextChanged, which fills the
            ' description and the row number.
            frmBil.Modalita = frmBilancio.WinMode.Schema
            ris = frmBil.ShowDialog()
            If ris = Windows.Forms.DialogResult.OK Then
                txtBilancioID.Text = frmBil.dgvBilancio.CurrentRow.Cells(0).Value
            End If
            frmBil.Dispose()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Mono sizes an AutoSize form from its fields before scaling them to its font, and the
        ' buttons anchored Bottom land over the last field: the form keeps its own size.
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Checks the code, then (in Insert mode only) that the code is not already used, then the
    ''' name. It shows the first failure and returns False. An exception also leaves the result
    ''' False.
    ''' </summary>
    Public Function CtrlDati() As Boolean
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            CtrlDati = False
            If txtCodice.Text = "" Then
                myMsg(TypeMsg.Errore, "Inserire il codice", "Salva conto")
                Exit Function
            End If
            If mMod = EditMode.Insert Then
                ' Single quotes are doubled before the count, so a code A'B becomes 'A''B' in the
                ' filter.
                If ContaRecord("Conti", "Codice='" & txtCodice.Text.Replace("'", "''") & "'") > 0 Then
                    myMsg(TypeMsg.Errore, "Il conto inserito già esiste.", "Salva conto")
                    Exit Function
                End If
            End If
            If txtNome.Text = "" Then
                myMsg(TypeMsg.Errore, "Inserire il nome", "Salva conto")
                Exit Function
            End If
            CtrlDati = True
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

#End Region

#Region "Eventi Tastiera"
    ''' <summary>
    ''' The type list is rebuilt on every change, so any earlier selection is lost. Any nature other
    ''' than Patrimoniale, an empty one included, gets Costi and Ricavi.
    ''' </summary>
    Private Sub cmbNatura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNatura.SelectedIndexChanged
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            cmbTipo.Items.Clear()
            If cmbNatura.Text = "Patrimoniale" Then
                cmbTipo.Items.Add("Attività")
                cmbTipo.Items.Add("Passività")
            Else
                cmbTipo.Items.Add("Costi")
                cmbTipo.Items.Add("Ricavi")
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub cmbLivelli_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbLivelli.KeyPress
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' The typed character is replaced by whatever character OnlyInteger returns for its
            ' key code.
            e.KeyChar = Chr(OnlyInteger(Asc(e.KeyChar)))
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub cmbLivelli_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLivelli.LostFocus
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' Leaving the box empty puts back the default number of levels.
            If cmbLivelli.Text = "" Then
                cmbLivelli.Text = CStr(gNumLivelliDefault)
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub frmModConto_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            ' F1 opens the help page for this form.
            If e.KeyCode = Keys.F1 Then frmMDI.ApriGuida(PagineGuida.ModConto)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

End Class
