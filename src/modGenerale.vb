' Shared helpers for a Windows Forms program that works on a Jet database through ADO. They cover
' INI access through the kernel32 profile-string functions, a self-built message box, an error
' log, SQL helpers that run queries on the connection cn, a resolver for edits that clash with
' other users, tree search, and a wait window. Nearly every routine first appends its own name to
' mStrRoutinePrec and sends any caught exception to WriteLog, which appends it to a log file and
' then shows it through myMsg. On a failed save, GestioneErroriSalvataggio copies each conflicting
' field into a disconnected recordset and passes it to ValutaValoriMultiutenza, which lets the
' user pick a value per field and then commits or cancels the batch. CreaWinAttesa and
' ChiudiWinAttesa must be called as a pair, since they disable and re-enable the other open forms
' through MakeModalForm and its saved list.
Imports ADODB
Imports System.Runtime.InteropServices

Module modGenerale
    ''' <summary>
    ''' Trail of entered routines: each call to nearly every routine here adds a new line, a tab and
    ''' the routine's name, and nothing in this module ever shortens it, so it keeps growing for the
    ''' life of the process.
    ''' </summary>
    Public mStrRoutinePrec As String
    ''' <summary>
    ''' The key is declared as Integer so a caller can pass 0, a null pointer, for which the Windows
    ''' API fills the buffer with every key name of the section, each ended by a null character.
    ''' </summary>
    Public Declare Function GetPrivateProfileStringKeys Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpszKey As Integer, ByVal lpszDefault As String, ByVal lpszReturnBuffer As String, ByVal cchReturnBuffer As Integer, ByVal lpszFile As String) As Integer
    ''' <summary>
    ''' Both section and key are declared as Integer; passing 0 for both makes the API return the
    ''' names of every section in the file, separated by null characters.
    ''' </summary>
    Public Declare Function GetPrivateProfileStringSections Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As Integer, ByVal lpszKey As Integer, ByVal lpszDefault As String, ByVal lpszReturnBuffer As String, ByVal cchReturnBuffer As Integer, ByVal lpszFile As String) As Integer
    ''' <summary>
    ''' The value is declared as Integer so that 0, a null pointer, can be passed: the API then
    ''' removes the key instead of writing it.
    ''' </summary>
    Public Declare Function WritePrivateProfileStringToDeleteKey Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As Integer, ByVal lplFileName As String) As Integer
    ''' <summary>
    ''' With both key and value passed as 0, the API removes the whole section with all its keys.
    ''' </summary>
    Public Declare Function WritePrivateProfileStringToDeleteSection Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lplFileName As String) As Integer
    ''' <summary>
    ''' Amount format with thousands grouping and two decimals; the separators actually shown follow
    ''' the current culture.
    ''' </summary>
    Public Const strFormatoEuro As String = "##,##0.00"
    ''' <summary>
    ''' Day first, then month and four-digit year; AddDateTimePickerToToolStrip uses it for the
    ''' picker's initial text.
    ''' </summary>
    Public Const strFormatoDataShort As String = "dd/MM/yyyy"
    ''' <summary>
    ''' Jet OLE DB prefix: the database file path and a closing semicolon are appended to it, as
    ''' CtrlAperturaDB does.
    ''' </summary>
    Public Const strConnection As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source="
    ''' <summary>
    ''' Buffer length in characters for VBGetPrivateProfileString; a longer INI value comes back cut
    ''' to fit the buffer.
    ''' </summary>
    Public Const MAX_LENGTH_STRING As Short = 1024
    ''' <summary>
    ''' Selects, in myMsg, the icon, the buttons placed and the default title: Errore and Info show
    ''' OK only, YesNo shows OK and Annulla.
    ''' </summary>
    Public Enum TypeMsg
        Errore
        Info
        YesNo
    End Enum

    ''' <summary>
    ''' Reports whether Dir finds a match for f; any non-empty name counts as existing. Because Dir
    ''' takes a pattern, a path with * or ? is True when any matching file is found. On an exception
    ''' the result keeps its default False.
    ''' </summary>
    Public Function EsisteFile(ByVal f As String) As Boolean
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name
            If Dir(f, FileAttribute.Normal) > "" Then
                EsisteFile = True
            Else
                EsisteFile = False
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Edit an .INI file key.
    Public Sub PutNewValueToINIFile(ByRef Section As String, ByRef key As String, ByRef Value As String, ByRef IniFileName As String)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim TM As String
            Dim i As Short

            ' An empty section or key ends the routine silently, with nothing written and no
            ' message shown.
            If Len(Section) = 0 Or Len(key) = 0 Then Exit Sub
            i = WritePrivateProfileStringByKeyName(Section, key, Value, IniFileName)
            ' A result of 0 is the only one treated as failure; it is reported in an error box
            ' titled with the routine name, not written to the log.
            If i = 0 Then
                TM = "Edit failed - this is typically caused by a write protected INI file"
                TM = TM & vbLf & "Try copying the file and project to your hard disk."
                myMsg(TypeMsg.Errore, TM, "PutNewValueToINIFile")
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Given an .INI file, Section, and Key, remove the key from the .INI file.
    Public Sub DeleteKeyFromINIFile(ByRef Section As String, ByRef key As String, ByRef IniFileName As String)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim i As Short
            Dim TM As String

            ' Same guard as in PutNewValueToINIFile: an empty section or key returns silently.
            If Len(Section) = 0 Or Len(key) = 0 Then Exit Sub
            ' The 0 goes through the Integer declaration of the value, so the key is removed
            ' rather than set.
            i = WritePrivateProfileStringToDeleteKey(Section, key, 0, IniFileName)
            If i = 0 Then
                TM = "Delete failed - this is typically caused by a write protected INI file"
                TM = TM & vbLf & "Try copying the file and project to your hard disk."
                myMsg(TypeMsg.Errore, TM, "DeleteKeyFromINIFile")
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Returns the value of a key of the .INI file
    Public Function VBGetPrivateProfileString(ByRef Section As String, ByRef key As String, ByRef File As String) As String
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim i As Integer

            Dim szTemp As String
            ' The buffer is filled with null characters first, so all MAX_LENGTH_STRING characters
            ' are available to the call.
            szTemp = New String(Chr(0), MAX_LENGTH_STRING)
            i = GetPrivateProfileStringByKeyName(Section, key, "", szTemp, MAX_LENGTH_STRING, File)
            ' The count i is taken as the number of characters written; below 1 the value is empty
            ' or missing and "" is returned. Example: for a stored value abc, i is 3 and Left
            ' keeps abc, dropping the trailing nulls.
            If i < 1 Then
                szTemp = ""
            Else
                szTemp = Left(szTemp, i)
            End If
            VBGetPrivateProfileString = szTemp
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            VBGetPrivateProfileString = ""
        End Try
    End Function

    'The my new Msg function
    Public Function myMsg(ByVal Tipo As TypeMsg, ByVal strMsg As String, Optional ByVal strTitolo As String = "") As System.Windows.Forms.DialogResult
        ' Builds a new dialog on every call and returns the button pressed: OK from the OK button,
        ' Cancel from Annulla. The picture sits at the left, the label to its right, and the
        ' buttons below whichever of the two ends lower. On an exception it logs and returns the
        ' default DialogResult, None.
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim nForm As New Form, btnOk As Button, btnNo As Button, lblMsg As Label
            Dim res As System.Windows.Forms.DialogResult
            Dim pic As System.Windows.Forms.PictureBox

            With nForm
                ' The outer width is fixed at 400; the height is set only at the end, from the
                ' button position.
                .Width = 400
                .StartPosition = FormStartPosition.CenterParent
                .SizeGripStyle = SizeGripStyle.Hide
                .MinimizeBox = False
                .MaximizeBox = False
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .TopMost = True
                .Icon = gIcon
                .BackColor = colorChiaro
            End With

            pic = New PictureBox
            pic.Parent = nForm
            pic.Left = 0
            pic.Top = 10
            ' AutoSize makes the box take the size of the image set in the Select below.
            pic.SizeMode = PictureBoxSizeMode.AutoSize

            lblMsg = New Label
            lblMsg.Parent = nForm
            lblMsg.Top = 10
            lblMsg.Text = strMsg

            btnOk = New Button
            btnOk.Image = My.Resources.Immagini.Ok
            btnOk.TextImageRelation = TextImageRelation.ImageBeforeText
            ' With DialogResult set on the button, ShowDialog closes the form and returns OK when
            ' it is clicked, with no handler needed.
            btnOk.DialogResult = DialogResult.OK
            ' OK is centred on the outer width.
            btnOk.Left = (nForm.Width) / 2 - btnOk.Width / 2
            btnOk.BackColor = colorScuro

            btnNo = New Button
            btnNo.Image = My.Resources.Immagini.Annulla
            btnNo.TextImageRelation = TextImageRelation.ImageBeforeText
            btnNo.DialogResult = DialogResult.Cancel
            btnNo.BackColor = colorScuro

            ' Only the YesNo case gives btnNo a parent; in the other cases it is created but never
            ' shown.
            Select Case Tipo
                Case TypeMsg.Errore
                    pic.Image = My.Resources.Immagini.errore
                    btnOk.Parent = nForm
                    btnOk.Text = "OK"
                    If strTitolo = "" Then strTitolo = "Errore"

                Case TypeMsg.Info
                    pic.Image = My.Resources.Immagini.informazione
                    btnOk.Parent = nForm
                    btnOk.Text = "OK"
                    If strTitolo = "" Then strTitolo = "Informazione"

                Case TypeMsg.YesNo
                    pic.Image = My.Resources.Immagini.domanda
                    btnOk.Parent = nForm
                    btnOk.Text = "OK"
                    btnNo.Parent = nForm
                    btnNo.Text = "Annulla"
                    ' OK and Annulla with a 10 px gap are centred as a pair.
                    btnOk.Left = (nForm.Width / 2) - ((btnOk.Width + btnNo.Width + 10) / 2)
                    ' Example with the default 75 px button width: btnOk.Left is 400 / 2 - (75 +
                    ' 75 + 10) / 2 = 120, and btnNo.Left is 75 + 120 + 10 = 205.
                    btnNo.Left = btnOk.Width + btnOk.Left + 10
                    If strTitolo = "" Then strTitolo = "Richiesta di informazioni"
            End Select
            ' Every case of the Select sets pic.Image, which this line and the sizing below read;
            ' the label starts 10 px right of the image.
            lblMsg.Left = pic.Left + pic.Image.Width + 10
            lblMsg.AutoSize = True
            ' The width left after the image and 20 px of margin; a height of 0 sets no height
            ' limit, so a long text wraps onto as many lines as it needs.
            lblMsg.MaximumSize = New System.Drawing.Size(nForm.Width - pic.Image.Width - 20, 0)
            ' Mono does not wrap an AutoSize label at its MaximumSize: its height is the wrapped one.
            lblMsg.MinimumSize = New System.Drawing.Size(0, lblMsg.GetPreferredSize(lblMsg.MaximumSize).Height)
            ' Both sides add the same 10 px, so the test compares bottom edges. Example: a label
            ' 60 px high ends at 70 and an image 48 px high at 58, so the buttons go at 70 + 10 =
            ' 80.
            If lblMsg.Top + lblMsg.Height + 10 > pic.Top + pic.Image.Height + 10 Then
                'Se l'etichetta è più alta dell'immagine
                btnOk.Top = lblMsg.Top + lblMsg.Height + 10
            Else
                btnOk.Top = pic.Top + pic.Image.Height + 10
            End If
            btnNo.Top = btnOk.Top
            ' The client height ends 5 px below the buttons; with the example above and 23 px
            ' buttons it is 80 + 23 + 5 = 108.
            nForm.ClientSize = New System.Drawing.Size(nForm.Width, btnOk.Top + btnOk.Height + 5)
            ' Esc presses btnNo, so a YesNo box closed with Esc returns Cancel.
            nForm.CancelButton = btnNo
            nForm.Text = strTitolo
            nForm.ShowDialog()
            ' The result is read before Dispose, which releases the form and all its controls.
            res = nForm.DialogResult
            nForm.Dispose()
            Return res
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Crea una cartella
    Public Function CreaDir(ByVal PathDir As String) As Boolean
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Returns True when MkDir succeeds; on any exception the error is logged and shown,
            ' and the result keeps its default False.
            MkDir(PathDir)
            Return True
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Va a verificare se il db passato esiste e può essere aperto.
    'E' utile per verificare se il db è aperto da qualcun altro
    Public Function CtrlAperturaDB(ByRef pNomeDB As String) As Boolean
        ' Opens and then closes a Jet connection to the file to test that it can be opened; it
        ' uses On Error rather than Try, so any error jumps to L0.
        Dim mDB As New Connection

        On Error GoTo L0

        mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' A success sets True and then falls through L0 with no error set, so the test there does
        ' nothing.
        mDB.Open(strConnection & pNomeDB & ";", "", "", -1)
        mDB.Close()
        CtrlAperturaDB = True
L0:
        ' Only the error number tested here sets False and resumes after the failing statement;
        ' any other error leaves the function with its default False.
        If Err.Number = 2147467259 Then
            CtrlAperturaDB = False
            Resume Next
        End If
    End Function

    'Svuota il recordset e lo riapre con l'SQL di nuovo
    Public Function RiapriRecordset(ByVal cn As Connection, ByVal rs As Recordset, ByVal sql As String) As Boolean
        ' Closes rs if it is open, reopens it with the new SQL on cn and returns True; any error
        ' in Open or Requery jumps to L0 and returns False.
        On Error GoTo L0

        mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' Close raises an error when rs is already closed; Resume Next ignores it, and the next
        ' line restores the jump to L0.
        On Error Resume Next
        rs.Close()
        On Error GoTo L0
        ' Static cursor with batch optimistic locking: edits stay pending in the recordset until
        ' UpdateBatch or CancelBatch.
        rs.Open(sql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockBatchOptimistic)
        rs.Requery()
        RiapriRecordset = True
        Exit Function
L0:
        RiapriRecordset = False
    End Function

    'Scrive sul file di log
    Public Sub WriteLog(ByVal msg As String, ByVal dove As String)
        ' The log lives in the program folder and is only ever appended to. Unlike the other
        ' routines, WriteLog has no Try and does not add itself to mStrRoutinePrec.
        Dim log As String = My.Application.Info.DirectoryPath & "\Zenverel.log"

        ' Spaces are trimmed from both ends of the message and the location before they are
        ' written and shown.
        msg = LTrim(msg)
        msg = RTrim(msg)
        dove = LTrim(dove)
        dove = RTrim(dove)

        ' The file is created empty on first use; every entry after that is appended.
        If Not EsisteFile(log) Then
            My.Computer.FileSystem.WriteAllText(log, String.Empty, False)
        End If

        Dim body As String = vbNewLine
        body = body & "===========================================================================================" & vbNewLine
        ' Now is turned into text with the current culture's date and time format.
        body = body & "Data e ora: " & Now & vbNewLine
        body = body & "Messaggio: " & msg & vbNewLine
        body = body & "Dove: " & dove & vbNewLine
        body = body & "===========================================================================================" & vbNewLine
        My.Computer.FileSystem.WriteAllText(log, body, True)

        Dim msgUtente As String = "Si è verificato un errore non previsto." & vbNewLine & vbNewLine
        msgUtente = msgUtente & "Si prega di contattare la Contoso Informatica e comunicare i seguenti dati:" & vbNewLine
        msgUtente = msgUtente & "Messaggio: " & msg & vbNewLine
        msgUtente = msgUtente & "Dove: " & dove & vbNewLine

        ' The same message and location are then shown to the user in an error box with a fixed
        ' title, so every logged error also interrupts the user.
        myMsg(TypeMsg.Errore, msgUtente, "Generato errore non previsto")
    End Sub

    'Conta il numero di record della tabella menzionata
    Public Function ContaRecord(ByVal tabella As String, Optional ByVal where As String = "") As Integer
        Dim rs As Recordset
        Dim sql As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The table name and the where text go into the SQL as given. Example:
            ' ContaRecord("Ordini", "Stato=1") runs SELECT COUNT(*) AS Conta FROM Ordini WHERE
            ' Stato=1.
            sql = "SELECT COUNT(*) AS Conta"
            sql = sql & " FROM " & tabella
            ' The string comparison is true for any non-empty where; an empty or Nothing where
            ' leaves the query without a WHERE clause.
            If where > "" Then
                sql = sql & " WHERE " & where
            End If

            rs = New Recordset
            rs.Open(sql, cn)
            If Not rs.EOF Then
                ' The count comes from the first row; if no row is returned, or on an error, the
                ' result keeps its default 0.
                ContaRecord = rs.Fields("Conta").Value
            End If
            rs.Close()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Restituisce il campo richiesto
    'tabella -> nome della tabella dalla quale si vuole estrarre il campo
    'campo -> il nome del campo
    'where -> condizione sulla quale costruire la query
    'order -> l'ordinamento da imporre ai dati estratti
    Public Function GetField(ByVal tabella As String, ByVal campo As String, Optional ByVal where As String = "", Optional ByVal order As String = "")
        Dim rs As Recordset
        Dim sql As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Starts as "" so that a query with no rows returns an empty string.
            GetField = ""

            ' Example: GetField("Clienti", "Nome", "Id=3", "Nome") runs SELECT Nome FROM Clienti
            ' WHERE Id=3 ORDER BY Nome. Only the first row is read, so the order decides which
            ' value wins when several rows match.
            sql = "SELECT " & campo
            sql = sql & " FROM " & tabella
            If where > "" Then
                sql = sql & " WHERE " & where
            End If
            If order > "" Then
                sql = sql & " ORDER BY " & order
            End If

            rs = New Recordset
            rs.Open(sql, cn)
            If Not rs.EOF Then
                ' The field is looked up by the same text that was selected, so campo must be a
                ' column name as it appears in the result. The value keeps its own type, since the
                ' function returns Object.
                GetField = rs.Fields(campo).Value
            End If

            ' A database Null gives an empty string from ToString, so Null fields also come back
            ' as "".
            If String.IsNullOrEmpty(GetField.ToString) Then
                GetField = ""
            End If

            rs.Close()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

    'Aggiunge gli apici ad una stringa
    Public Function inQuotes(ByVal str As String) As String
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Example: inQuotes("Roma") returns 'Roma', ready to be placed as a text literal in a
            ' WHERE clause.
            Return "'" & str & "'"
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

    'Quando si verifica una modifica contemporanea dello stesso record da parte di più utenti si verifica un errore
    'In base all'errore si mostra, da questa funzione, una riquadro che permetta di scegliere quali valori salvare veramente.
    Public Sub ValutaValoriMultiutenza(ByVal rs As Recordset, ByVal rsValori As Recordset)
        ' Shows the user each conflicting field with three values and commits the chosen ones. rs
        ' must be the recordset whose batch failed, filtered to its conflicting records. rsValori
        ' holds one row per field of each of those records, with NomeDb, Campi, CampoVis, Tabella,
        ' Original, Underline and Value, as GestioneErroriSalvataggio builds it. Conferma writes
        ' the choices and calls UpdateBatch; Annulla cancels every pending change.
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The user is warned first; the resolver opens only after this box is closed.
            myMsg(TypeMsg.Errore, "C'è stato un conflitto causato dalla modifica contemporanea di più utenti su degli stessi dati." & vbNewLine & "Verrà ora visualizzata una finestra che permetterà di scegliere quali dati salvare realmente nel database.", "Conflitto di multiutenza")

            Dim frmRisolvi As New Form
            With frmRisolvi
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .SizeGripStyle = SizeGripStyle.Hide
                .StartPosition = FormStartPosition.CenterParent
                ' With no control box, Conferma and Annulla (or Esc) are the only ways to close
                ' the window.
                .ControlBox = False
                .Text = "Risolvi conflitto di multiutenza"
                .Icon = gIcon
            End With

            Dim labelTop As New Label
            With labelTop
                .Parent = frmRisolvi
                .Text = "Scegliere, facendo doppio click nell'ultima colonna, il valore da inserire nel campo a cui si riferisce la riga."
                .AutoSize = True
            End With

            'Creo la griglia
            Dim col As New DataGridViewComboBoxColumn
            ' These three texts must match the Case labels in the commit loop below, which turn
            ' the chosen text into a value.
            col.HeaderText = "Scegli:"
            col.Items.Add("Valore letto")
            col.Items.Add("Valore attuale")
            col.Items.Add("Modifica in corso")

            Dim dg As New DataGridView
            With dg
                .Parent = frmRisolvi
                .AutoSize = True
                .RowHeadersVisible = False
                .Top = 20
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Cells are addressed by index from here on: 0 label, 1 value read, 2 current
                ' database value, 3 pending edit, 4 state icon, 5 choice.
                .Columns.Add("campi", "Campo")
                .Columns.Add("original", "Valore letto")
                .Columns.Add("underline", "Valore attuale")
                .Columns.Add("value", "Modifica in corso")
                Dim img As New DataGridViewImageColumn
                .Columns.Add(img)
                .Columns.Add(col)
                ' Only the choice column, index 5, stays editable.
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(4).ReadOnly = True

                .Columns.Item(4).Width = 30
                .Columns.Item(4).Resizable = DataGridViewTriState.False

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
            End With

            'Popolo la griglia...
            rsValori.MoveFirst()
            Dim r As Integer = 0
            For i As Integer = 0 To rsValori.RecordCount - 1
                ' A record with an empty field label gets no grid row; the commit loop then finds
                ' no row for it and leaves that field untouched.
                If Not String.IsNullOrEmpty(rsValori.Fields.Item("Campi").Value) Then
                    dg.Rows.Add()
                    ' The fixed-length adChar fields come back padded with spaces, which is why
                    ' every value read from rsValori goes through LTrim and RTrim.
                    dg.Rows(r).Cells(0).Value = LTrim(RTrim(rsValori.Fields.Item("Campi").Value))
                    ' Each raw value is shown through a lookup: CampoVis is read from Tabella on
                    ' the row whose NomeDB column, as text, equals the value, with quotes doubled.
                    ' Example: Tabella Citta, CampoVis Nome, NomeDB IdCitta and value 7 give
                    ' SELECT Nome FROM Citta WHERE cstr(IdCitta)='7' AND NOT ISNULL(IdCitta). With
                    ' no match the cell is "".
                    dg.Rows(r).Cells(1).Value = GetField(LTrim(RTrim(rsValori.Fields.Item("Tabella").Value)), LTrim(RTrim(rsValori.Fields.Item("CampoVis").Value)), "cstr(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")='" & LTrim(RTrim(rsValori.Fields.Item("Original").Value)).Replace("'", "''") & "' AND NOT ISNULL(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")")
                    dg.Rows(r).Cells(2).Value = GetField(LTrim(RTrim(rsValori.Fields.Item("Tabella").Value)), LTrim(RTrim(rsValori.Fields.Item("CampoVis").Value)), "cstr(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")='" & LTrim(RTrim(rsValori.Fields.Item("Underline").Value)).Replace("'", "''") & "' AND NOT ISNULL(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")")
                    dg.Rows(r).Cells(3).Value = GetField(LTrim(RTrim(rsValori.Fields.Item("Tabella").Value)), LTrim(RTrim(rsValori.Fields.Item("CampoVis").Value)), "cstr(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")='" & LTrim(RTrim(rsValori.Fields.Item("Value").Value)).Replace("'", "''") & "' AND NOT ISNULL(" & LTrim(RTrim(rsValori.Fields.Item("NomeDB").Value)) & ")")
                    ' The proposed choice keeps the pending edit only when this user changed the
                    ' field and nobody else did; otherwise it proposes the database's current
                    ' value. Example: read 5, current 5 and edit 8 propose Modifica in corso; read
                    ' 5, current 6 and edit 8 propose Valore attuale. The test uses raw values,
                    ' not the displayed texts.
                    If rsValori.Fields.Item("Original").Value <> rsValori.Fields.Item("Value").Value And rsValori.Fields.Item("Original").Value = rsValori.Fields.Item("Underline").Value Then
                        dg.Rows(r).Cells(5).Value = "Modifica in corso"
                    Else
                        dg.Rows(r).Cells(5).Value = "Valore attuale"
                    End If
                    r = r + 1
                End If
                rsValori.MoveNext()
            Next
            ' The icon compares displayed texts: red when the database value differs from the one
            ' read, else green when only the pending edit differs, else none. The legend below
            ' explains red and green.
            For i As Integer = 0 To dg.Rows.Count - 1
                If dg.Rows(i).Cells(1).Value <> dg.Rows(i).Cells(2).Value Then
                    dg.Rows(i).Cells(4).Value = My.Resources.Immagini.Rosso
                ElseIf dg.Rows(i).Cells(1).Value <> dg.Rows(i).Cells(3).Value Then
                    dg.Rows(i).Cells(4).Value = My.Resources.Immagini.Verde
                Else
                    dg.Rows(i).Cells(4).Value = My.Resources.Immagini.None
                End If
            Next

            'Creo la legenda
            Dim gbLegenda As New GroupBox
            With gbLegenda
                .Parent = frmRisolvi
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                ' The legend sits 10 px below the grid.
                .Top = dg.Top + dg.Height + 10
                .Text = "Legenda:"
            End With

            Dim labelLC As New Label
            With labelLC
                .Parent = gbLegenda
                .AutoSize = True
                .Top = 20
            End With
            Dim labelLA As New Label
            With labelLA
                .Parent = gbLegenda
                .AutoSize = True
                .Top = labelLC.Top + labelLC.Height + 10
            End With
            labelLC.Text = " il valore attuale è cambiato rispetto a quello letto"
            labelLA.Text = " modifica in corso"
            Dim picROSSO As New PictureBox
            With picROSSO
                .Parent = gbLegenda
                .Image = My.Resources.Immagini.Rosso
                .Height = .Image.Height
                .Width = .Image.Width
                .Top = labelLC.Top
                .Left = 5
            End With
            Dim picVERDE As New PictureBox
            With picVERDE
                .Parent = gbLegenda
                .Image = My.Resources.Immagini.Verde
                .Height = .Image.Height
                .Width = .Image.Width
                ' Top is read from the new box, still 0, so the green image goes 25 px below its
                ' own height: a 16 px image gives a Top of 41.
                .Top = .Top + .Height + 25
                .Left = picROSSO.Left
            End With
            ' Each image starts at Left 5, so a label placed at image width + 5 begins right at
            ' the image's right edge: a 16 px image gives 21.
            labelLC.Left = picROSSO.Width + 5
            labelLA.Left = picVERDE.Width + 5
            ' Mono does not grow an AutoSize GroupBox when its labels move: it takes their size.
            gbLegenda.Size = gbLegenda.GetPreferredSize(Size.Empty)

            'Creo bottone Annulla e Ok
            Dim btnCANCEL As New Button
            With btnCANCEL
                .Parent = frmRisolvi
                ' Both buttons are aligned with the bottom of the legend; Annulla's right edge
                ' meets the grid's right edge and Conferma sits 10 px to its left.
                .Top = gbLegenda.Top + gbLegenda.Height - .Height
                .Left = dg.Right - .Width
                .DialogResult = System.Windows.Forms.DialogResult.Cancel
                .Text = "Annulla"
            End With

            Dim btnOK As New Button
            With btnOK
                .Parent = frmRisolvi
                .Top = gbLegenda.Top + gbLegenda.Height - .Height
                .Left = btnCANCEL.Left - .Width - 10
                .DialogResult = System.Windows.Forms.DialogResult.OK
                .Text = "Conferma"
            End With
            ' Mono sizes an AutoSize grid only when it paints it: the buttons follow its right edge.
            AddHandler dg.SizeChanged, Sub()
                                           btnCANCEL.Left = dg.Right - btnCANCEL.Width
                                           btnOK.Left = btnCANCEL.Left - btnOK.Width - 10
                                       End Sub
            ' Esc presses Annulla, giving a Cancel result.
            frmRisolvi.CancelButton = btnCANCEL

            ' ShowDialog blocks until one of the two buttons is pressed.
            frmRisolvi.ShowDialog()

            If frmRisolvi.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Dim fld As String
                ' rsValori holds the same fields for each conflicting record, in the order of rs,
                ' and the grid keeps that order: every nCampi rows, rs moves to its next record.
                Dim nCampi As Integer = rsValori.RecordCount \ rs.RecordCount
                ' k counts the rsValori rows handled and drives the moves of rs; idxDa is where
                ' the next grid search starts.
                Dim k As Integer = 0
                Dim idxDa As Integer = 0
                rs.MoveFirst()
                rsValori.MoveFirst()
                Do Until rsValori.EOF
                    ' Example: 3 records with 4 fields each give 12 rows and nCampi = 12 \ 3 = 4,
                    ' so rs moves to its next record when k is 4 and again when k is 8.
                    If k > 0 And k Mod nCampi = 0 Then rs.MoveNext()
                    k = k + 1
                    fld = LTrim(RTrim(rsValori.Fields("Campi").Value))
                    Dim idx As Integer
                    ' The label is searched from the row after the last match. When no row
                    ' matches, the For loop leaves idx equal to Rows.Count, which the next test
                    ' uses to skip the field.
                    For idx = idxDa To dg.Rows.Count - 1
                        ' Because the same label repeats once per record, starting at idxDa pairs
                        ' each rsValori row with its own grid row, in order.
                        If dg.Rows(idx).Cells(0).Value = fld Then
                            Exit For
                        End If
                    Next
                    If idx <> dg.Rows.Count Then
                        idxDa = idx + 1
                        ' From here on, fld holds the column name in rs rather than the grid
                        ' label.
                        fld = LTrim(RTrim(rsValori.Fields("NomeDb").Value))
                        ' Each choice writes into the current record of rs: OriginalValue restores
                        ' what was read, UnderlyingValue takes the database's current value, and
                        ' Modifica in corso writes back its own pending Value. Any other choice,
                        ' such as an empty cell, takes the database's current value.
                        Select Case dg.Rows(idx).Cells(5).Value
                            Case "Valore letto"
                                rs.Fields(fld).Value = rs.Fields(fld).OriginalValue
                            Case "Valore attuale"
                                rs.Fields(fld).Value = rs.Fields(fld).UnderlyingValue
                            Case "Modifica in corso"
                                rs.Fields(fld).Value = rs.Fields(fld).Value
                            Case Else
                                rs.Fields(fld).Value = rs.Fields(fld).UnderlyingValue
                        End Select
                    End If
                    rsValori.MoveNext()
                Loop
                ' UpdateBatch sends the pending changes of all records; a further conflict raises
                ' an error that the Catch below handles.
                rs.UpdateBatch(AffectEnum.adAffectAll)
            Else
                rs.MoveFirst()
                ' CancelBatch drops the pending changes of all records, so nothing of this edit
                ' reaches the database.
                rs.CancelBatch(AffectEnum.adAffectAll)
            End If
            frmRisolvi.Dispose()
        Catch ex As Exception
            ' Only this error number, the one GestioneErroriSalvataggio treats as a concurrent
            ' edit, reopens the resolver with the same rs and rsValori. This repeats until the
            ' batch goes through, the user cancels or another error occurs. Other errors are
            ' logged.
            If Err.Number = -2147217864 Then
                ValutaValoriMultiutenza(rs, rsValori)
            Else
                WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End If
        End Try
    End Sub

    'Serve a seleziona tutto il testo
    Public Sub SelectText(ByVal txt As TextBox)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            txt.SelectAll()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ' Estrae la stringa compresa tra cp (carattere di partenza) e ca (carattere di arrivo) presente nella stringa s (stringa) e la restituisce
    Public Function EstraiStringa(ByRef s As String, ByRef CP As String, ByRef Ca As String) As String
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim p1 As Integer, p2 As Integer

            EstraiStringa = ""
            ' An empty s returns "" before any search.
            If s = "" Then Exit Function

            ' p1 is the position of the last character of the first CP, and p2 that of the first
            ' Ca after it. Example: s a[bc]d with CP [ and Ca ] gives p1 = 2 and p2 = 5, so Mid(s,
            ' 3, 2) returns bc.
            p1 = InStr(1, s, CP) + CP.Length - 1
            p2 = InStr(p1 + 1, s, Ca)

            ' The separate InStr test is needed because, with no CP in s, p1 would be CP.Length -
            ' 1 rather than 0 and the search for Ca could still succeed.
            If InStr(1, s, CP) = 0 Or p2 = 0 Then
                EstraiStringa = ""
            Else
                EstraiStringa = Mid(s, p1 + 1, p2 - (p1 + 1))
            End If
        Catch ex As Exception
            EstraiStringa = ""
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Elimina la stringa strip dalla stringa s
    Public Function StripString(ByRef s As String, ByVal strip As String) As String
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' s is ByRef, so the caller's variable also loses every occurrence of strip, not only
            ' the returned value. Example: s a-b-c with strip - becomes abc in both.
            s = s.Replace(strip, "")
            StripString = s
        Catch ex As Exception
            StripString = ""
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Se la schermata esiste la porta in primo piano altrimenti ritorna false
    Public Function AttivaForm(ByVal mdi As Object, ByVal tag As String) As Boolean
        Dim trovato As Boolean = False

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim i As Integer
            ' Scans the MDI children from last to first and brings forward the first visible one
            ' whose Tag equals tag, restoring it when it is minimized. Hidden children with a
            ' matching Tag are passed over, and False is returned when no visible child matches.
            ' mdi is late bound, so it only needs an MdiChildren member.
            For i = mdi.MdiChildren.Length - 1 To 0 Step -1
                If mdi.MdiChildren(i).Tag = tag Then
                    If mdi.MdiChildren(i).Visible Then
                        mdi.MdiChildren(i).Focus()
                        If mdi.MdiChildren(i).WindowState = FormWindowState.Minimized Then mdi.MdiChildren(i).WindowState = FormWindowState.Normal
                        trovato = True
                        Exit For
                    End If
                End If
            Next
            Return trovato
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Restituisce una stringa vuota se il campo è nullo
    Public Function NotNull(ByVal s As Object, Optional ByVal Numeric As Boolean = False) As Object
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' DBNull, Nothing and "" all become 0 when Numeric is set and "" otherwise; any other
            ' value is returned unchanged. Example: NotNull(DBNull.Value, True) gives 0, and
            ' NotNull("x") gives x.
            If Not IsDBNull(s) Then
                ' s is converted to String only for this test, so a non-empty number or date
                ' passes through as itself.
                If String.IsNullOrEmpty(s) Then
                    If Numeric Then
                        NotNull = 0
                    Else
                        NotNull = ""
                    End If
                Else
                    NotNull = s
                End If
            Else
                If Numeric Then
                    NotNull = 0
                Else
                    NotNull = ""
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

    'Restituisce la somma del campo richiesto
    '   tabella -> nome della tabella dalla quale si vuole estrarre il campo
    '   campo -> il nome del campo
    '   where -> condizione sulla quale costruire la query
    Public Function GetSumField(ByVal tabella As String, ByVal campo As String, ByVal where As String) As Double
        Dim rs As Recordset
        Dim sql As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            GetSumField = 0
            ' Example: GetSumField("Righe", "Importo", "IdOrdine=3") runs SELECT SUM(Importo) AS
            ' Somma FROM Righe WHERE IdOrdine=3.
            sql = "SELECT SUM(" & campo & ") AS Somma"
            sql = sql & " FROM " & tabella
            If where > "" Then
                sql = sql & " WHERE " & where
            End If
            rs = New Recordset
            rs.Open(sql, cn)
            If Not rs.EOF Then
                ' With no matching rows SUM gives Null, which NotNull turns into 0; the result is
                ' converted to Double on assignment.
                GetSumField = NotNull(rs.Fields("Somma").Value, True)
            End If

            If String.IsNullOrEmpty(GetSumField.ToString) Then
                GetSumField = 0
            End If

            rs.Close()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return 0
        End Try
    End Function

    'In caso di errori gestisce la maggior parte delle casistiche aventi a che fare con modifiche dei dati
    Public Function GestioneErroriSalvataggio(ByVal ex As Exception, ByVal rs As Recordset, ByVal NomiDB As String(), ByVal NomiGrid As String(), ByVal CampiVis As String(), ByVal Tabella As String()) As Boolean
        ' Reads Err.Number, as set by the Catch that caught ex, rather than ex itself. The four
        ' arrays run in parallel, indexed together by field: column name in rs, label shown to the
        ' user, display column and lookup table. It returns False only when the conflict branch
        ' ends without an exception, and True after an error was logged or reported.
        mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim ok As Boolean = False

        If Err.Number = -2147217864 Then
            'Errore di modifica concorrente
            '               CHIEDO COSA SALVARE NEL DB

            Try
                Dim rsValori As New Recordset

                Dim i As Integer
                Dim fld As Field
                Dim cur

                ' The current position is saved here and restored after the filter is removed.
                cur = rs.Bookmark

                'Ciclo sui record modificati che darano erroe dovuto a concorrenza
                rs.Filter = FilterGroupEnum.adFilterConflictingRecords
                If rs.RecordCount <> 0 Then
                    ' Resync with underlying values refreshes each field's UnderlyingValue from
                    ' the database while leaving Value and the pending edits in place.
                    rs.Resync(AffectEnum.adAffectGroup, ResyncEnum.adResyncUnderlyingValues)
                    'Creo l'oggetto che conterrà il valore letto, il valore dello underline e il valore attuale
                    With rsValori
                        ' Every column is fixed text of 255 characters, so values are stored as
                        ' padded text, which ValutaValoriMultiutenza trims back.
                        .Fields.Append("NomeDb", DataTypeEnum.adChar, 255)
                        .Fields.Append("Campi", DataTypeEnum.adChar, 255)
                        .Fields.Append("CampoVis", DataTypeEnum.adChar, 255)
                        .Fields.Append("Tabella", DataTypeEnum.adChar, 255)

                        .Fields.Append("Original", DataTypeEnum.adChar, 255)
                        .Fields.Append("Underline", DataTypeEnum.adChar, 255)
                        .Fields.Append("Value", DataTypeEnum.adChar, 255)

                        .Open()
                    End With
                    Do Until rs.EOF
                        ' Rows are added record by record, and within each record in NomiDB order;
                        ' ValutaValoriMultiutenza relies on this layout to move rs every nCampi
                        ' rows.
                        For i = 0 To NomiDB.Length - 1
                            With rsValori
                                .AddNew()

                                ' Campi is set only when rs has a column named NomiDB(i).
                                For Each f As Field In rs.Fields
                                    If f.Name = NomiDB(i) Then
                                        .Fields("Campi").Value = NomiGrid(i)
                                        Exit For
                                    End If
                                Next
                                ' A name missing from rs raises an error here, which ends the
                                ' whole branch in the Catch below.
                                fld = rs.Fields(NomiDB(i))
                                .Fields("NomeDb").Value = fld.Name
                                .Fields("CampoVis").Value = CampiVis(i)
                                .Fields("Tabella").Value = Tabella(i)
                                .Fields("Original").Value = fld.OriginalValue
                                .Fields("Underline").Value = fld.UnderlyingValue
                                .Fields("Value").Value = fld.Value
                                .Update()
                            End With
                        Next
                        rs.MoveNext()
                    Loop
                    ' rs is still filtered to the conflicting records while the resolver runs.
                    ValutaValoriMultiutenza(rs, rsValori)
                    rsValori.Close()
                    rsValori = Nothing
                End If
                rs.Filter = FilterGroupEnum.adFilterNone
                rs.Bookmark = cur
            Catch mex As Exception
                ' One other error number gets a message saying another user deleted the data; any
                ' other error is logged. Both cases set ok to True.
                If Err.Number = -2147217885 Then
                    myMsg(TypeMsg.Errore, "I dati che si desidera salvare sono stati eliminati da un altro utente.", "Dati eliminati")
                Else
                    WriteLog(mex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
                End If
                ok = True
            End Try
        Else
            ' Errors other than the conflict are only logged.
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            ok = True
        End If
        Return ok
    End Function

    Public Function OnlyInteger(ByVal key As Integer) As Integer
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            OnlyInteger = key
            ' Keeps a key code only if it is 48 to 57, the ASCII digits, or 8, backspace; any
            ' other code becomes 0. And binds tighter than Or, so the test reads (48 to 57) Or 8.
            ' Example: 53 stays 53, 65 becomes 0.
            If Not (key >= 48 And key < 58 Or key = 8) Then
                OnlyInteger = 0
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    'Fa la ricerca di un testo qualsiasi nella treeview 
    Public Sub CercaTestoInTreeview(ByVal tv As TreeView, ByVal txt As String)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim t As TreeNode
            ' Selects the first node, in top-down order, whose text contains txt ignoring case,
            ' and scrolls it into view; with no match the selection is left as it was.
            t = FindTreeNodeText(tv, txt)
            If Not t Is Nothing Then
                t.EnsureVisible()
                tv.SelectedNode = t
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Public Function FindTreeNodeText(ByVal tv As TreeView, ByVal pVal As String) As TreeNode
        Dim rnode2 As TreeNode
        Dim anode As TreeNode

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Roots are tried in order, each one's whole subtree before the next root.
            For Each rnode2 In tv.Nodes
                anode = FindTreeNodeText2(tv, rnode2, pVal)
                If Not anode Is Nothing Then
                    Return anode
                End If
            Next
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function
    Public Function FindTreeNodeText2(ByVal tv As TreeView, ByVal pNode As TreeNode, ByVal pVal As String) As TreeNode
        Dim rnode2 As TreeNode
        Dim anode As TreeNode

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Case-insensitive substring match; the node itself is tested before its children, so
            ' a parent wins over its descendants.
            If InStr(pNode.Text.ToLower, pVal.ToLower) > 0 Then
                Return pNode
            End If
            For Each rnode2 In pNode.Nodes
                anode = FindTreeNodeText2(tv, rnode2, pVal)
                If Not anode Is Nothing Then
                    Return anode
                End If
            Next

            Return Nothing
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function
    Public Function FindNodeNext(ByVal pNodeStart As TreeNode, ByVal pText As String) As TreeNode
        Dim Node As TreeNode
        Dim NewNode As TreeNode

        ' Returns the first node after pNodeStart, in top-down tree order, whose text contains
        ' pText ignoring case, or Nothing. Each step also searches the whole subtree of the node
        ' reached, and the next step enters that same subtree, so some nodes are tested more than
        ' once, but the first match found is still the nearest one in that order.
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' pNodeStart itself is not tested. Each step moves to the first child, or else the
            ' next sibling, or else the next sibling of the nearest ancestor that has one. When
            ' none exist, the search ends with Nothing.
            Node = pNodeStart
            Do While True
                If Node.FirstNode Is Nothing Then
                    If Node.NextNode Is Nothing Then
                        If Node.Parent Is Nothing Then
                            'Siamo alla fine dell'albero
                            Exit Do
                        ElseIf Node.Parent.NextNode Is Nothing Then
                            If Node.Parent.Parent Is Nothing Then
                                'Siamo alla fine dell'albero
                                Exit Do
                            Else
                                ' Climbs from the grandparent to the nearest ancestor that has a
                                ' next sibling; a root without one ends the search.
                                Node = Node.Parent.Parent
                                Do While Node.NextNode Is Nothing And Node.Parent IsNot Nothing
                                    Node = Node.Parent
                                Loop
                                If Node.NextNode Is Nothing Then
                                    'Siamo alla fine dell'albero
                                    Exit Do
                                End If
                                Node = Node.NextNode
                            End If
                        Else
                            Node = Node.Parent.NextNode
                        End If
                    Else
                        Node = Node.NextNode
                    End If
                Else
                    Node = Node.FirstNode
                End If
                NewNode = FindTreeNodeText2(Node.TreeView, Node, pText)
                If Not NewNode Is Nothing Then
                    Return NewNode
                End If
            Loop
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function
    Public Function FindNodePrev(ByVal pNodeStart As TreeNode, ByVal pText As String) As TreeNode
        Dim Node As TreeNode

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Walks the tree in reverse top-down order: each step goes to the previous sibling's
            ' deepest last descendant, to the previous sibling when it has no children, or else to
            ' the parent. pNodeStart itself is not tested. The first node whose text contains
            ' pText ignoring case is returned, and Nothing once a root with no previous sibling is
            ' reached.
            Node = pNodeStart
            Do While True
                If Node.PrevNode Is Nothing Then
                    If Node.Parent Is Nothing Then
                        'Siamo alla fine dell'albero
                        Return Nothing
                    Else
                        Node = Node.Parent
                    End If
                Else
                    If Node.PrevNode.LastNode Is Nothing Then
                        Node = Node.PrevNode
                    Else
                        Node = Node.PrevNode.LastNode
                        If Node.Nodes.Count > 0 Then
                            ' Descends through last children down to a leaf, which is the node
                            ' just before the previous position in top-down order.
                            Do While Node.Nodes.Count > 0
                                Node = Node.LastNode
                            Loop
                        End If

                    End If
                End If
                If Not Node Is Nothing Then
                    If InStr(Node.Text.ToLower, pText.ToLower) > 0 Then
                        Return Node
                    End If
                End If
            Loop
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function
    Public Function FindNodeKey(ByVal tn As TreeNode, ByVal key As String) As TreeNode
        Dim n As TreeNode = Nothing
        Dim node As TreeNode
        Dim retnode As TreeNode
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Searches by Name, starting with tn itself and then each child and its subtree in
            ' top-down order; the first match is returned, and Nothing when none is found.
            If tn.Name = key Then
                Return tn
            Else
                For Each node In tn.Nodes
                    If node.Name = key Then
                        Return node
                    Else
                        If node.Nodes.Count > 0 Then
                            retnode = FindNodeKey(node, key)
                            If Not retnode Is Nothing Then
                                Return retnode
                            End If
                        End If
                    End If
                Next
            End If
            Return n
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    'Dato un importo di tipo stringa lo rende compatibile con la formattazione asp.net
    Public Function FormatImporto(ByVal str As String) As String
        Dim appoI As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Checks first that, with dots turned into commas and then all commas dropped, the
            ' rest is numeric, so an empty string or one with letters gives "".
            appoI = str.Replace(".", ",")
            appoI = appoI.Replace(",", "")
            If Not IsNumeric(appoI) Then
                FormatImporto = ""
                Exit Function
            End If


            str = str.Replace(".", ",")
            ' The last comma, which after the replace may have been a dot, is kept as the decimal
            ' separator and all earlier ones are dropped. Example: 1.234,56 becomes 1,234,56, then
            ' 1234 and 56 are joined as 1234,56; 1234.5 becomes 1234,5; 1234 stays as given.
            If InStrRev(str, ",") > 0 Then
                appoI = str.Substring(0, InStrRev(str, ",") - 1)
                appoI = appoI.Replace(",", "")
                FormatImporto = appoI & "," & str.Substring(InStrRev(str, ","))
            Else
                FormatImporto = str
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

    'Fa aprire un file tramite il programma associato al sistema per quel percorso
    Public Sub ApriFile(ByVal strFile As String, ByVal WinStyle As AppWinStyle)
        Dim Percorso As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' rundll32 with url.dll FileProtocolHandler passes the path to Windows, which opens it
            ' with the program associated with its type; WinStyle sets the window state handed to
            ' Shell.
            Percorso = "rundll32.exe url.dll,FileProtocolHandler " & strFile
            Shell(Percorso, WinStyle)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Conta le occorrenze di un carattere in una stringa
    Public Function ContaString(ByRef s As String, ByRef c As String) As Integer
        Dim cont As Integer
        Dim Appo As Integer

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            cont = 0
            Appo = 0
            ' Counts matches ignoring case, restarting one character after the start of each
            ' match, so overlapping matches count: s aaa with c aa gives 2. An empty s gives 0.
            If s > "" Then
                Do
                    Appo = InStr(Appo + 1, s, c, CompareMethod.Text)
                    If Appo > 0 Then cont = cont + 1
                Loop While Appo > 0
            End If
            Return cont
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return 0
        End Try
    End Function

    'Va a fermare l'applicazione per il tempo specificato
    Public Sub Pausa(ByRef t As Integer)
        Dim i As Integer

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' No timer is used: the wait is t passes of DoEvents, so its length depends on the
            ' pending messages, and a t of 0 or less does nothing. Each pass also lets queued UI
            ' events run.
            For i = 1 To t
                Application.DoEvents()
            Next
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    'Centra il controllo passato in orizzontale se l'attributo è passato a true e/o in verticale
    Public Sub CentraControllo(ByVal c As Control, Optional ByVal Orizzontal As Boolean = False, Optional ByVal Vertical As Boolean = False)
        Dim y1 As Single, x1 As Single
        Dim y2 As Single, x2 As Single
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If IsNothing(c.Parent) Then
                Exit Sub
            End If
            ' Example: a parent 300 wide and a control 75 wide give 150 - 37.5 = 112.5, which the
            ' Integer Left rounds to even, giving 112. With neither flag set nothing moves.
            y2 = c.Parent.Height
            x2 = c.Parent.Width
            y1 = c.Height
            x1 = c.Width
            ' Uses the parent's outer size.
            If Orizzontal Then c.Left = (x2 / 2) - (x1 / 2)
            If Vertical Then c.Top = (y2 / 2) - (y1 / 2)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Crea una finestra tipo "attendere prego", in FormAttesa devi passare il nome che vuoi assegnare alla schermata, in ProgressAttesa devi passare il nome che vuoi dare alla barra di progresso
    Public Sub CreaWinAttesa(ByRef FormAttesa As Form, ByRef ProgressAttesa As ProgressBar, ByRef ButtonAttesa As Button)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Creates a new wait window and returns it, with its progress bar and button, through
            ' the ByRef parameters; it then shows it, disables every other open form and processes
            ' pending messages so it can paint. The caller must close it with ChiudiWinAttesa,
            ' which re-enables those forms. The button gets no handler here.
            FormAttesa = New Form
            With FormAttesa
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .SizeGripStyle = SizeGripStyle.Hide
                .StartPosition = FormStartPosition.CenterScreen
                .ControlBox = False
                .Text = "Attendere prego"
                .Icon = gIcon
            End With

            Dim etichetta As Label
            Dim pic As New PictureBox
            pic.Parent = FormAttesa
            pic.Left = 0
            pic.Top = 10
            pic.SizeMode = PictureBoxSizeMode.AutoSize
            pic.Image = My.Resources.Immagini.informazione

            etichetta = New Label
            etichetta.Parent = FormAttesa
            etichetta.AutoSize = True
            etichetta.Text = "L'operazione potrebbe richiedere qualche minuto." & vbNewLine & "Attendere prego..."

            etichetta.Margin = New Padding(10)
            etichetta.Left = pic.Left + pic.Width + 10

            ProgressAttesa = New ProgressBar()
            ProgressAttesa.Parent = FormAttesa
            ' Raising Minimum to 1 also raises the bar's Value to 1; Maximum keeps its default of
            ' 100.
            ProgressAttesa.Minimum = 1
            ProgressAttesa.Height = 25
            ' The label is AutoSize with its text already set, so its width is measured from that
            ' text and the bar takes the same width.
            ProgressAttesa.Width = etichetta.Width
            ProgressAttesa.Top = etichetta.Top + 35
            ProgressAttesa.Left = etichetta.Left
            ProgressAttesa.Margin = New Padding(10)

            ButtonAttesa = New Button
            ButtonAttesa.Parent = FormAttesa
            ButtonAttesa.Text = "Annulla"
            ButtonAttesa.Top = ProgressAttesa.Top + 50
            ' Centred on the form's current outer width.
            CentraControllo(ButtonAttesa, True)

            FormAttesa.Show()
            ' The wait form is passed as the one to leave enabled; every other form open and
            ' enabled at this moment is disabled.
            MakeModalForm(FormAttesa, True)
            ' Ten DoEvents passes let the window paint before the caller starts its work.
            Pausa(10)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Chiude la finestra di attesa creata da CreaWinAttesa
    Public Sub ChiudiWinAttesa(ByRef FormAttesa As Form)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The form is closed and disposed first; the forms disabled by CreaWinAttesa are
            ' re-enabled afterwards from the saved list.
            FormAttesa.Close()
            FormAttesa.Dispose()
            MakeModalForm(FormAttesa, False)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Disabilita i form
    Private mFormDisabilitati As Collection
    ''' <summary>
    ''' Works with mFormDisabilitati: with State True it disables every open, enabled form except
    ''' frm and records them; with False it re-enables only the recorded ones and clears the list.
    ''' Forms that were already disabled are not recorded, so they stay disabled. A second True
    ''' before a False replaces the list, and False with no list does nothing.
    ''' </summary>
    Public Sub MakeModalForm(ByRef frm As Form, ByVal State As Boolean)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If State Then
                mFormDisabilitati = New Collection
                Dim f As Form

                For Each f In My.Application.OpenForms
                    If f IsNot frm And f.Enabled Then
                        mFormDisabilitati.Add(f)
                        f.Enabled = False
                    End If
                Next f
            Else
                If Not mFormDisabilitati Is Nothing Then
                    Dim f As Form
                    For Each f In mFormDisabilitati
                        f.Enabled = True
                    Next
                    mFormDisabilitati = Nothing
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Mi fa aprire un sito internet o uno site internet all'indirizzo specificato
    Public Sub ApriWeb(ByRef pPage As String)
        Dim BrowserWeb As String

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If pPage = "" Then
                BrowserWeb = "about:blank"
            Else
                BrowserWeb = pPage
            End If
            If InStr(1, BrowserWeb, "http://", vbTextCompare) = 0 And InStr(1, BrowserWeb, "https://", vbTextCompare) = 0 And BrowserWeb <> "about:blank" Then BrowserWeb = "http://" & BrowserWeb
            System.Diagnostics.Process.Start(BrowserWeb)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Fa aprire il client di posta elettronica per inviare una mail al corrispondente
    Public Sub InviaMail(ByRef pMail As String)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The address is put after mailto: as given, so the system's mail handler opens a new
            ' message to it.
            System.Diagnostics.Process.Start("mailto:" & pMail)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub ExecuteLink(ByVal sLinkTo As String)
        Dim nErr As Integer = 1

        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub AddDateTimePickerToToolStrip(ByRef dtp As ToolStripControlHost, ByRef t As ToolStrip)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' A new DateTimePicker is hosted in the toolbar and returned through dtp; it is
            ' appended after the existing items, in short format, with today's date as its text in
            ' dd/MM/yyyy.
            dtp = New ToolStripControlHost(New DateTimePicker)
            dtp.Width = 100
            dtp.DisplayStyle = ToolStripItemDisplayStyle.Text
            CType(dtp.Control, DateTimePicker).Format = DateTimePickerFormat.Short
            dtp.Text = Format(Now, strFormatoDataShort)
            t.Items.Add(dtp)
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    'Esegue un comando SQL i cui valori, nell'ordine dei "?", sono passati come parametri.
    'Gli errori passano al chiamante, che annulla la sua transazione.
    Public Function EseguiComando(ByVal sql As String, ByVal ParamArray valori() As Object) As Recordset
        Dim cmd As New Command
        Dim tipo As DataTypeEnum

        mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        cmd.ActiveConnection = cn
        cmd.CommandType = CommandTypeEnum.adCmdText
        cmd.CommandText = sql
        ' Each value becomes one unnamed input parameter, in the order given, matched to the ?
        ' marks by position. Strings are sent as adVarWChar, Doubles as adDouble, and every other
        ' type as adInteger.
        For Each v As Object In valori
            If TypeOf v Is String Then
                tipo = DataTypeEnum.adVarWChar
            ElseIf TypeOf v Is Double Then
                tipo = DataTypeEnum.adDouble
            Else
                tipo = DataTypeEnum.adInteger
            End If
            ' The size is Len(v) but at least 1, so an empty string still gets a valid size.
            ' Example: EseguiComando("UPDATE T SET A=? WHERE B=?", "abc", 5) appends an adVarWChar
            ' of size 3 holding abc, then an adInteger holding 5.
            cmd.Parameters.Append(cmd.CreateParameter("", tipo, ParameterDirectionEnum.adParamInput, Math.Max(Len(v), 1), v))
        Next
        ' Execute runs on cn, so the command takes part in any transaction the caller has opened
        ' on that connection.
        Return cmd.Execute()
    End Function

    'Imposta l'aspetto comune delle griglie
    Public Sub ImpostaGriglia(ByVal dgv As DataGridView)
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Only appearance is set here; the grid's data, columns and editing options are left
            ' to the caller.
            With dgv
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowsDefaultCellStyle.SelectionBackColor = colorSelection
                .RowsDefaultCellStyle.SelectionForeColor = colorForeSelection
                .AlternatingRowsDefaultCellStyle.BackColor = colorRighe
                .BackgroundColor = colorBackground
                .GridColor = colorGrid
                .ColumnHeadersDefaultCellStyle.BackColor = colorHeader
            End With
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Module
