Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Module-level state here is shared with the rest of the program: Init and Init2 set the globals
''' strDatabase and gTrial, Login sets strUser and gLivelloUtente, and every routine appends its own
''' name to mStrRoutinePrec before doing anything else.
''' </summary>
Module modMain

    ''' <summary>
    ''' Set to True by CreaDb once the template copy exists at the destination; nothing in this
    ''' module resets it.
    ''' </summary>
    Public mDbCreato As Boolean

    Public Declare Function GetLogicalDriveStrings Lib "kernel32" Alias "GetLogicalDriveStringsA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Sub Init()

        Try
            ' Each call adds a new tab-indented line with this routine's name, so mStrRoutinePrec
            ' grows into a trace of the calls made so far.
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The licence and trial check runs first and can end the program before any database
            ' lookup happens.
            Call Init2()

            ' Startup continues silently only when the ini file exists, names a database and that
            ' file exists; any missing link falls through to the database chooser.
            If EsisteFile(strIni) Then
                If LeggeNomeDb() Then
                    If EsisteFile(strDatabase) Then
                        Exit Sub
                    End If
                End If
            End If

            ' A False from SetDbName (the user cancelled, or a drive or creation check failed)
            ' terminates the program, so no later code runs without a database.
            If Not SetDbName() Then
                End
            End If

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Public Function LeggeNomeDb() As Boolean

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Writes the shared strDatabase directly, so callers read the path from the global and
            ' use the return value only to learn whether it was set.
            strDatabase = VBGetPrivateProfileString("Database", "pathdb", strIni)

            ' An empty value means the key or the file is missing. An exception leaves the
            ' function result at its default of False.
            If strDatabase = "" Then
                LeggeNomeDb = False

            Else
                LeggeNomeDb = True
            End If

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Function

    ''' <summary>
    ''' PrimaInstallazione only changes the cancel message: an error that stops the program, or a
    ''' notice that the current database is kept.
    ''' </summary>
    Public Function SetDbName(Optional ByVal PrimaInstallazione As Boolean = True) As Boolean

        Dim Database As String
        Dim win As New frmDatabase
        Dim MsgTitolo As String = "Scegli il database da utilizzare"
        Dim Drive As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

' Control comes back here after an empty path, after the user declines to create a missing file,
' and after any open or validation check fails. The same dialog instance is shown again each time.
L1:
            Call win.ShowDialog()

            If win.DialogResult = Windows.Forms.DialogResult.OK Then
                Database = win.txtPath.Text
            Else
                ' The word "annulla" serves as a cancel marker, so every dialog result other than
                ' OK takes the cancel branch below.
                Database = "annulla"
            End If

            If Database = vbNullString Then
                Call myMsg(TypeMsg.Errore, "Inserire un database prima di proseguire.", MsgTitolo)
                Database = ""

            ElseIf Database = "annulla" Then
                If PrimaInstallazione Then
                    Call myMsg(TypeMsg.Errore, "Database non inserito." & vbCrLf & _
                        "Impossibile proseguire l'esecuzione del programma.", MsgTitolo)
                Else
                    Call myMsg(TypeMsg.Info, "Database non modificato", MsgTitolo)
                End If
                SetDbName = False
                Exit Function

            Else
                ' Drive types 3, 4 and 6 keep the path. Removable (2), CD-ROM (5) and any other
                ' code blank it. A blank path skips the existence check and ends at the fine
                ' label, returning False with no retry.
                Drive = GetDrive(Database)
                Select Case GetDriveType(Drive)
                    Case 2
                        Database = ""
                        Call myMsg(TypeMsg.Errore, "L'unità disco inserita è rimovibile", MsgTitolo)
                        Exit Select

                    Case 3, 4

                    Case 5
                        Database = ""
                        Call myMsg(TypeMsg.Errore, "L'unità disco inserita è un CD-ROM", MsgTitolo)

                    Case 6

                    Case Else
                        Database = ""
                        Call myMsg(TypeMsg.Errore, "L'unità disco inserita è sconosciuta", MsgTitolo)

                End Select

                If Database > "" AndAlso Not EsisteFile(Database) Then
                    ' The YesNo prompt is compared with OK here. When the user declines, the path
                    ' is blanked and the dialog is shown again.
                    If myMsg(TypeMsg.YesNo, "Il database " & Database & " non esiste. Vuoi crearlo?", MsgTitolo) = Windows.Forms.DialogResult.OK Then
                        ' If creation fails, the path is blanked, so the flow below reaches the
                        ' fine label and the function returns False.
                        If Not CreaDb(Database) Then
                            Database = ""
                            Call myMsg(TypeMsg.Errore, "Database non creato.", MsgTitolo)
                        End If

                    Else
                        Database = ""
                        GoTo L1
                    End If
                End If

                ' Under Mono a path typed with "/" is compared with strStruttura, built with "\".
                If Replace(Database, "\", "/") = Replace(strStruttura, "\", "/") Then
                    ' strStruttura is the template that CreaDb copies, so opening it as a working
                    ' database is refused and the dialog is shown again.
                    Call myMsg(TypeMsg.Errore, "Il file permette di creare dei database vuoti. Impossibile aprirlo.", MsgTitolo)
                    Database = ""

                ElseIf Database > "" Then
                    ' The checks run in order: the file must open, then pass dbValido, then
                    ' dbAggiornato. The first failure blanks the path and drops through to the
                    ' loop back to L1.
                    If Not CtrlAperturaDB(Database) Then
                        Call myMsg(TypeMsg.Errore, "Impossibile aprire il file. Database non modificato.", MsgTitolo)
                        Database = ""

                    ElseIf Not dbValido(Database) Then
                        Call myMsg(TypeMsg.Errore, "Il file inserito non è un database valido. Database non modificato.", MsgTitolo)
                        Database = ""

                    ElseIf Not dbAggiornato(Database) Then
                        Call myMsg(TypeMsg.Errore, "Il file inserito non è un database aggiornato. Database non modificato.", MsgTitolo)
                        Database = ""

                    Else : GoTo Conferma
                    End If

                Else : GoTo fine
                End If
            End If

            ' Reached only after an empty entry or a failed check, so the user is asked again.
            GoTo L1

Conferma:
            ' The global database path and the ini key change only after every check has passed,
            ' so a cancelled or failed choice leaves the previous configuration untouched.
            strDatabase = Database
            If strDatabase > "" Then
                Call PutNewValueToINIFile("Database", "pathdb", strDatabase, strIni)
                SetDbName = True
            End If

            ' Refreshes the main window title so it shows the newly active path.
            Call CaricaIntestazioneMDI(frmMDI)

fine:
            ' Reached both after confirmation and directly from the fine label. In the second case
            ' the result stays at its default of False.
            win.Close()
            win = Nothing

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Function

    ''' <summary>
    ''' Returns everything before the first colon plus ":\". For example "D:\dati\a.mdb" gives
    ''' "D:\". A path with no colon, such as a network share, gives "".
    ''' </summary>
    Public Function GetDrive(ByVal Path As String) As String

        Dim tempPath As String
        Dim Drive As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Drive = ""
            ' Each pass takes a prefix one character longer and stops at the first prefix that
            ' ends in a colon.
            For i As Integer = 1 To Len(Path)
                tempPath = Left(Path, i)
                If Right(tempPath, 1) = ":" Then
                    ' Drops the colon itself, which is then added back together with a backslash.
                    tempPath = Left(tempPath, i - 1)
                    Drive = tempPath & ":\"
                    Exit For
                End If
            Next

            GetDrive = Drive

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            GetDrive = ""
        End Try

    End Function

    Public Function CreaDb(ByVal DestinationFile As String) As Boolean

        ' Uses VB error handling so the handler below can inspect Err.Number and retry the copy
        ' with Resume.
        On Error GoTo ErrorHandler

        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' A new database is a plain file copy of the template at strStruttura.
        FileCopy(strStruttura, DestinationFile)

        ' Success is judged by whether the destination file exists after the copy, not by the copy
        ' call alone.
        If EsisteFile(DestinationFile) Then
            CreaDb = True
            mDbCreato = True

        Else
            CreaDb = False
            Call myMsg(TypeMsg.Errore, "La creazione del database non è riuscita. " & _
                "Controllare che il database non sia attualmente aperto da qualcun altro " & _
                "prima di ritentare l'operazione.", "Crea il database")

        End If

        On Error GoTo 0

        'in caso di errori:
ErrorHandler:
        ' Error 53 (file not found) refers to the template file, so the message points at the
        ' installation folder.
        If Err.Number = 53 Then
            Call myMsg(TypeMsg.Errore, "Controllare che esista il file dbstruttura nella cartella di installazione", "Crea il database")

        End If
        ' Under Mono a missing folder gives 55 and the path may use "/".
        If Err.Number = 76 Or Err.Number = 55 Then
            '                          (il percorso specificato non ha trovato)
            Dim i = InStrRev(Replace(DestinationFile, "\", "/"), "/", , vbTextCompare)
            ' Keeps the destination up to and including the last separator. For example
            ' "C:\a\b\x.mdb" gives "C:\a\b\". That folder is then created.
            Dim Path As String = Left(DestinationFile, i)
            If CreaDir(Path) Then
                ' Resume re-runs the FileCopy that failed, now that the folder exists.
                Resume
            Else
                CreaDb = False
            End If

        End If

        ' Error 70 (permission denied) skips the statement that failed and continues with the next
        ' one.
        If Err.Number = 70 Then
            Resume Next

        End If

    End Function

    ''' <summary>
    ''' Starts as valid and is cleared by any failed check, so every condition must hold for a True
    ''' result. An exception leaves the function result at its default of False.
    ''' </summary>
    Public Function dbValido(ByVal db As String) As Boolean

        Dim sqlCmd As String
        Dim Cn As New ADODB.Connection
        Dim Rs As New ADODB.Recordset
        Dim Versione As String
        Dim Valido As Boolean

        Valido = True

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Only the first row of the Garrarex table is examined.
            sqlCmd = "SELECT * FROM Garrarex"
            Cn.Open(strConnection & db & ";")
            ' If RiapriRecordset reports a failure, the database counts as invalid without reading
            ' any field.
            If Not RiapriRecordset(Cn, Rs, sqlCmd) Then
                Valido = False

            Else
                ' The marker field must hold the literal GARRAREX, and PROGRAMMA must match this
                ' assembly's name.
                If Not Rs.Fields("GARRAREX").Value = "GARRAREX" Then Valido = False
                If Not Rs.Fields("PROGRAMMA").Value = My.Application.Info.AssemblyName Then Valido = False
                ' The version string joins Major, MajorRevision, Minor and MinorRevision with no
                ' separators. For example 1, 0, 2 and 0 give "1020", which must equal VERSIONE
                ' exactly.
                Versione = My.Application.Info.Version.Major
                Versione &= My.Application.Info.Version.MajorRevision
                Versione &= My.Application.Info.Version.Minor
                Versione &= My.Application.Info.Version.MinorRevision
                If Not Rs.Fields("VERSIONE").Value = Versione Then Valido = False

            End If

            If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Rs.Close()
            Cn.Close()

            dbValido = Valido

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            If Cn.State = ADODB.ObjectStateEnum.adStateOpen Then Cn.Close()
        End Try

    End Function

    Public Function dbAggiornato(ByVal db As String) As Boolean

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Performs no real check, so the third validation step in SetDbName always passes.
            dbAggiornato = True

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Function

    Public Function Login() As Boolean

        Const MsgTitolo = "Autenticazione utente"
        Dim win As New frmLogin

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' With no rows in UTENTI, login is skipped and the function returns True without
            ' showing the form.
            If ContaRecord("UTENTI", "") > 0 Then
L1:
                Call win.ShowDialog()

                Select Case win.DialogResult
                    ' Wrong credentials show an error and reshow the same form. Only a match sets
                    ' the global user name and level.
                    Case Windows.Forms.DialogResult.OK
                        Dim LivelloUtente As String = ""
                        If Not CercaUtente(win.txtUser.Text, win.txtPassword.Text, LivelloUtente) Then
                            Call myMsg(TypeMsg.Errore, "L'utente indicato non esiste. Controllare User e Password e ritentare.", MsgTitolo)
                            GoTo L1
                        Else
                            strUser = win.txtUser.Text
                            gLivelloUtente = LivelloUtente
                            Login = True
                        End If

                    ' Ignore lets the user switch databases from the login form. A failed or
                    ' cancelled switch goes back to the form.
                    Case Windows.Forms.DialogResult.Ignore
                        If Not SetDbName(False) Then GoTo L1
                        ' The program goes on with the chosen database.
                        cn.Close()
                        ' Reopens the shared connection cn on the newly chosen path, then runs a
                        ' fresh login against that database's user table.
                        cn.Open(strConnection & strDatabase & ";")
                        Login = Login()

                    Case Windows.Forms.DialogResult.Cancel
                        End

                    Case Else
                        End
                End Select

                win.Close()
                win = Nothing
            Else
                Login = True

            End If

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Function

    ''' <summary>
    ''' Opens its own connection on strDatabase. The Open call sits outside the Try, so a failure
    ''' there propagates to Login's handler.
    ''' </summary>
    Private Function CercaUtente(ByVal User As String, ByVal Password As String, ByRef Livello As String) As Boolean

        Dim CnUtenti As New ADODB.Connection
        Dim Cmd As New ADODB.Command
        Dim RsUtenti As ADODB.Recordset
        Dim Trovato As Boolean = False

        CnUtenti.Open(strConnection & strDatabase & ";")
        Try
            Cmd.ActiveConnection = CnUtenti
            Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' The user and password are bound as parameters in the order of the ? markers, so
            ' their text never becomes part of the SQL.
            Cmd.CommandText = "SELECT Livello_ID FROM UTENTI WHERE [User] = ? AND [Password] = ?"
            ' The declared size is the text length, with a minimum of 1 so that an empty user or
            ' password still gets a valid parameter size.
            Cmd.Parameters.Append(Cmd.CreateParameter("User", ADODB.DataTypeEnum.adVarWChar, _
                ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(User), 1), User))
            Cmd.Parameters.Append(Cmd.CreateParameter("Password", ADODB.DataTypeEnum.adVarWChar, _
                ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(Password), 1), Password))
            RsUtenti = Cmd.Execute()
            ' Any returned row counts as a match. A null level becomes an empty string.
            If Not RsUtenti.EOF Then
                Trovato = True
                If IsDBNull(RsUtenti.Fields("Livello_ID").Value) Then
                    Livello = ""
                Else
                    Livello = CStr(RsUtenti.Fields("Livello_ID").Value)
                End If
            End If
            If RsUtenti.State = ADODB.ObjectStateEnum.adStateOpen Then RsUtenti.Close()
        Finally
            CnUtenti.Close()
        End Try

        Return Trovato

    End Function

    ''' <summary>
    ''' Seeds the current year in Conti, Bilancio and Somme from the latest year present. All three
    ''' steps share one transaction on cn, which is rolled back on any error.
    ''' </summary>
    Public Sub CtrlAnno()

        Dim sSQL As String
        Dim strAnno As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            cn.BeginTrans()

            ' A table that already has rows for the current year is left alone.
            If ContaRecord("Conti", "Anno = " & Year(Now())) = 0 Then
                strAnno = GetField("Conti", "Anno", "", "Anno DESC")
                ' A missing or non-numeric latest year becomes 0, which skips the copy for that
                ' table.
                If Not IsNumeric(strAnno) Then strAnno = 0
                If CInt(strAnno) > 0 Then
                    ' The copy omits Anno, so the new rows take the column's value 0. The
                    ' following UPDATE depends on that to stamp them with the current year. For
                    ' example, if the latest rows are from the previous year, they are duplicated
                    ' and the copies are then moved to the current year.
                    sSQL = "INSERT INTO Conti"
                    sSQL &= "(Codice, Nome, Codice_Sup, Codice_Riga,"
                    sSQL &= " Segno, Natura, Tipo)"
                    sSQL &= " SELECT Codice, Nome, Codice_Sup, Codice_Riga,"
                    sSQL &= " Segno, Natura, Tipo"
                    sSQL &= " FROM Conti"
                    sSQL &= " WHERE Anno = " & strAnno
                    cn.Execute(sSQL)
                    sSQL = "UPDATE Conti SET Anno = " & Year(Now())
                    sSQL &= " WHERE Anno = 0"
                    cn.Execute(sSQL)
                End If
            End If

            ' The same copy-and-stamp pattern is applied to Bilancio.
            If ContaRecord("Bilancio", "Anno = " & Year(Now())) = 0 Then
                strAnno = GetField("Bilancio", "Anno", "", "Anno DESC")
                If Not IsNumeric(strAnno) Then strAnno = 0
                If CInt(strAnno) > 0 Then
                    sSQL = "INSERT INTO Bilancio"
                    sSQL &= "(Codice_Riga, Descrizione, Tipo, Tipo_Riga, Codice_Sup, Natura, Dettaglio)"
                    sSQL &= " SELECT Codice_Riga, Descrizione, Tipo, Tipo_Riga, Codice_Sup, Natura, Dettaglio"
                    sSQL &= " FROM Bilancio"
                    sSQL &= " WHERE Anno = " & strAnno
                    cn.Execute(sSQL)
                    sSQL = "UPDATE Bilancio SET Anno = " & Year(Now())
                    sSQL &= " WHERE Anno = 0"
                    cn.Execute(sSQL)
                End If
            End If

            ' The same pattern again for Somme.
            If ContaRecord("Somme", "Anno = " & Year(Now())) = 0 Then
                strAnno = GetField("Somme", "Anno", "", "Anno DESC")
                If Not IsNumeric(strAnno) Then strAnno = 0
                If CInt(strAnno) > 0 Then
                    sSQL = "INSERT INTO Somme"
                    sSQL &= "(Codice_Riga_Totale, Segno, Codice_Riga_Somma)"
                    sSQL &= " SELECT Codice_Riga_Totale, Segno, Codice_Riga_Somma"
                    sSQL &= " FROM Somme"
                    sSQL &= " WHERE Anno = " & strAnno
                    cn.Execute(sSQL)
                    sSQL = "UPDATE Somme SET Anno = " & Year(Now())
                    sSQL &= " WHERE Anno = 0"
                    cn.Execute(sSQL)
                End If
            End If

            ' The changes from all three tables are committed together.
            cn.CommitTrans()

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            cn.RollbackTrans()
        End Try

    End Sub

    Public Sub Init2()

        Dim NumGiorni As Integer
        Dim dtDate As String
        Dim i As String, ii As String
        Dim strM As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The program starts in trial mode. Only a matching activation code, checked below,
            ' clears gTrial.
            gTrial = True

            strM = strIni
            ' With no ini file yet, the trial start date stored in the settings is checked before
            ' anything else.
            If Not EsisteFile(strM) Then
                dtDate = GetMsg()
                If dtDate > "" Then
                    dtDate = String.Format(dtDate, "dd/MM/yyyy")
                    ' A start date more than 180 days old, or one in the future, counts as expired
                    ' and requires a registration code.
                    If DateDiff(DateInterval.Day, CDate(dtDate), Now) > 180 Or _
                            DateDiff(DateInterval.Day, CDate(dtDate), Now) < 0 Then
                        i = CStr(Serial())
                        ii = Regist(i)
                        If ii > "" Then
                            ' An entered code jumps into the activation check below, with i
                            ' holding the current serial.
                            GoTo L1

                        Else
                            Call myMsg(TypeMsg.Info, "Registrazione non effettuata.", "Accesso")
                            End
                        End If

                    Else
                        ' Days left in the 180-day trial. For example, 170 elapsed days leave 10,
                        ' which is at or under 14, so a warning is shown.
                        NumGiorni = 180 - DateDiff(DateInterval.Day, CDate(dtDate), Now)
                        If NumGiorni <= 14 Then
                            Call myMsg(TypeMsg.Info, "La versione trial scadrà tra: " & NumGiorni & " giorni." & _
                                vbCrLf & "Contattare la S.I.E.M. S.r.l. per effettuare la registrazione.", "Accesso")
                        End If
                    End If

                End If

            End If

            i = VBGetPrivateProfileString(My.Application.Info.AssemblyName, "SN", strM)
            ' A stored SN must match this machine's Serial(), or the program ends.
            If i > "" And i <> "0" Then
                If CDbl(i) <> Serial() Then
                    Call myMsg(TypeMsg.Errore, "Serial number non valido.", "Accesso")
                    End

                Else
                    ii = VBGetPrivateProfileString(My.Application.Info.AssemblyName, "AC", strM)
                    If ii > "" Then
L1:
                        ' The stored or entered code must equal C14 of the serial. On a mismatch
                        ' the stored code is cleared and the user is asked again, looping until it
                        ' matches or the user gives up.
                        If ii <> C14(i) Then
                            Call myMsg(TypeMsg.Errore, "Active code non valido!", "Accesso")
                            Call PutNewValueToINIFile(My.Application.Info.AssemblyName, "AC", "", strM)
                            ii = Regist(i)
                            If ii > "" Then
                                GoTo L1
                            Else
                                Call myMsg(TypeMsg.Info, "Registrazione non effettuata.", "Accesso")
                                End
                            End If
                        Else
                            ' A matching code is saved back to the ini file, and full mode is
                            ' enabled.
                            Call PutNewValueToINIFile(My.Application.Info.AssemblyName, "AC", ii, strM)
                            gTrial = False
                        End If

                    Else
                        ' Without an activation code the trial date decides. If no date is stored
                        ' at all, the program ends.
                        dtDate = GetMsg()
                        If dtDate > "" Then
                            dtDate = String.Format(dtDate, "dd/MM/yyyy")
                            If DateDiff(DateInterval.Day, CDate(dtDate), Now) > 180 Or _
                                DateDiff(DateInterval.Day, CDate(dtDate), Now) < 0 Then
                                ii = Regist(i)
                                If ii > "" Then
                                    GoTo L1

                                Else
                                    Call myMsg(TypeMsg.Info, "Registrazione non effettuata.", "Accesso")
                                    End
                                End If

                            Else
                                NumGiorni = 180 - DateDiff(DateInterval.Day, CDate(dtDate), Now)
                                If NumGiorni <= 14 Then
                                    Call myMsg(TypeMsg.Info, "La versione trial scadrà tra: " & NumGiorni & " giorni." & _
                                        vbCrLf & "Contattare la S.I.E.M. S.r.l. per effettuare la registrazione.", "Accesso")
                                End If

                            End If

                        Else
                            Call myMsg(TypeMsg.Info, "Sono stati modificati dei dati necessari. Impossibile continuare.", "Accesso")
                            End
                        End If
                    End If
                End If

            Else
                ' With no usable SN, the current serial is written. An activation code already
                ' present is validated; otherwise the current time is recorded as the trial start.
                i = CStr(Serial())
                Call PutNewValueToINIFile(My.Application.Info.AssemblyName, "SN", i, strM)
                ii = VBGetPrivateProfileString(My.Application.Info.AssemblyName, "AC", strM)
                If ii > "" Then
                    GoTo L1
                Else
                    Call PutMsg(Now)
                End If
            End If

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End
        End Try

    End Sub

    ''' <summary>
    ''' Reverses PutMsg. It drops the first two characters of the height and left values and halves
    ''' the top value, giving text of the form day/month/year. Any missing key yields "".
    ''' </summary>
    Public Function GetMsg() As String
        Dim wt As String, wl As String, wtp As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            wt = GetSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowHeight", "")
            If wt = "" Then
                GetMsg = ""
                Exit Function
            Else
                wt = Mid(wt, 3)
            End If

            wl = GetSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowLeft", "")
            If wl = "" Then
                GetMsg = ""
                Exit Function
            Else
                wl = Mid(wl, 3)
            End If

            wtp = GetSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowTop", "")
            If wtp = "" Then
                GetMsg = ""
                Exit Function
            Else
                ' The halved value is converted back to a string when it is assigned to wtp.
                wtp = CInt(wtp) / 2
            End If

            GetMsg = wt & "/" & wl & "/" & wtp

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            GetMsg = ""
        End Try

    End Function

    ''' <summary>
    ''' Shows the registration form with the serial appended to its label. The text typed is
    ''' returned on OK; any other result returns "".
    ''' </summary>
    Public Function Regist(ByRef SN As String) As String

        Dim frm As New frmRegProgramma
        Dim Msg As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            With frm
                .Label2.Text = .Label2.Text & " " & SN

                Call .ShowDialog()

                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    Msg = .TextBox1.Text
                Else
                    Msg = ""
                End If

                .Close()
                .Dispose()
            End With

            Regist = Msg

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Regist = ""
        End Try

    End Function

    ''' <summary>
    ''' Stores the given date under the frmMessaggi settings keys. For example, day 7 is written as
    ''' "2607" and month 3 as "5003", and the year is stored doubled.
    ''' </summary>
    Public Sub PutMsg(ByRef pDt As Date)

        Dim pWH As String, pWL As String, pWT As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            pWH = "26" & VB6.Format(pDt, "dd")
            Call SaveSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowHeight", pWH)

            pWL = "50" & VB6.Format(pDt, "MM")
            Call SaveSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowLeft", pWL)

            pWT = Year(pDt) * 2
            Call SaveSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowTop", pWT)

            ' Fixed values for the state and width are written alongside the three date keys.
            Call SaveSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowState", "0")
            Call SaveSetting(My.Application.Info.AssemblyName, "frmMessaggi", "WindowWidth", "4135")

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Public Sub CaricaIntestazioneMDI(ByVal f As System.Windows.Forms.Form)

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The title always shows the active database path. The user name is added only once
            ' one is set, and a trial marker is added while gTrial is True.
            f.Text = "Zenverel - Database attivo: " & strDatabase
            If strUser > "" Then
                f.Text &= " - Utente: " & strUser
            End If

            If gTrial Then
                f.Text &= " - Versione trial"
            End If

        Catch ex As Exception
            Call WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub


End Module
