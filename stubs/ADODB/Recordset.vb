' Stand-in for ADODB (COM, with the Jet engine): a client-side static recordset. Rows are read into
' memory; changes stay there until UpdateBatch writes them to the table of the query, with ADO's
' optimistic check: a row that another connection changed or deleted since it was read is not
' overwritten, but marked as conflicting.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Class Riga
        Public Enum StatoRiga
            Invariata
            Modificata
            Nuova
            Eliminata
        End Enum
        Public Valori(), Originali(), Sottostanti() As Object
        Public Modificati() As Boolean
        Public Stato As StatoRiga = StatoRiga.Invariata
        Public Conflitto As Boolean

        Public Sub New(ByVal v() As Object)
            Valori = v
            Accetta()
        End Sub

        Public Sub Accetta()
            Originali = CType(Valori.Clone(), Object())
            Sottostanti = CType(Valori.Clone(), Object())
            ReDim Modificati(Valori.Length - 1)
            Stato = StatoRiga.Invariata
            Conflitto = False
        End Sub
    End Class

    Public Class Recordset

        Private mCn As Connection
        Private mSql As String
        Private mValoriSql As IEnumerable
        Private mAperto As Boolean
        Private ReadOnly mCampi As New Fields(Me)
        Private ReadOnly mRighe As New List(Of Riga)
        Private mVista As New List(Of Riga)
        Private mPos As Integer
        Private mFiltro As FilterGroupEnum = FilterGroupEnum.adFilterNone
        Private mTabella As String
        Private mColonne As List(Of String)
        Private mChiave As String

        Public ReadOnly Property Fields As Fields
            Get
                Return mCampi
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return mCampi(Index)
            End Get
        End Property

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(mAperto, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores CursorType, LockType and Options, and it needs a Connection object and
        ''' an SQL string. ADO's Open also takes a connection string or a Command, and it opens the
        ''' cursor and lock types asked for.
        ''' </summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
            Apri(CType(ActiveConnection, Connection), CStr(Source), Nothing)
        End Sub

        ' Without SQL, the recordset of the appended fields opens empty.
        Friend Sub Apri(ByVal cn As Connection, ByVal sql As String, ByVal Valori As IEnumerable)
            mCn = cn
            mSql = sql
            mValoriSql = Valori
            If mSql <> "" Then Carica() Else mRighe.Clear()
            mAperto = True
            Filter = FilterGroupEnum.adFilterNone
        End Sub

        Private Sub Carica()
            mRighe.Clear()
            Try
                Using cmd As SqliteCommand = mCn.Comando(mSql, mValoriSql), r As SqliteDataReader = cmd.ExecuteReader()
                    mCampi.Svuota()
                    For i As Integer = 0 To r.FieldCount - 1
                        mCampi.Aggiungi(r.GetName(i), 0)
                    Next
                    While r.Read()
                        Dim v(r.FieldCount - 1) As Object
                        r.GetValues(v)
                        mRighe.Add(New Riga(v))
                    End While
                End Using
            Catch ex As SqliteException
                Throw Errore(ex.Message)
            End Try
        End Sub

        Public Sub Requery()
            If mSql <> "" Then Carica()
            Filter = mFiltro
        End Sub

        Public Sub Close()
            mAperto = False
            mRighe.Clear()
            mVista.Clear()
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return mPos >= mVista.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return mVista.FindAll(Function(r) r.Stato <> Riga.StatoRiga.Eliminata).Count
            End Get
        End Property

        Public Sub MoveFirst()
            mPos = 0
        End Sub

        ''' <summary>
        ''' At EOF this call does nothing, while ADO raises an error.
        ''' </summary>
        Public Sub MoveNext()
            If mPos < mVista.Count Then mPos += 1
        End Sub

        Public Property Bookmark As Object
            Get
                Return Corrente()
            End Get
            Set(ByVal value As Object)
                mPos = mVista.IndexOf(CType(value, Riga))
            End Set
        End Property

        ' adFilterConflictingRecords shows only the rows that the last UpdateBatch could not write.
        Public Property Filter As Object
            Get
                Return mFiltro
            End Get
            Set(ByVal value As Object)
                ' Only FilterGroupEnum values are taken here, and every one except
                ' adFilterConflictingRecords shows all rows. ADO's Filter also takes criteria
                ' strings and arrays of bookmarks, and its adFilterPendingRecords shows only the
                ' changed rows.
                mFiltro = CType(value, FilterGroupEnum)
                If mFiltro = FilterGroupEnum.adFilterConflictingRecords Then
                    mVista = mRighe.FindAll(Function(r) r.Conflitto)
                Else
                    mVista = New List(Of Riga)(mRighe)
                End If
                mPos = 0
            End Set
        End Property

        Friend Function Corrente() As Riga
            If EOF OrElse mPos < 0 Then Throw Errore("BOF o EOF è True oppure il record corrente è stato eliminato.", adErrNoCurrentRecord)
            Return mVista(mPos)
        End Function

        Friend Sub ImpostaValore(ByVal i As Integer, ByVal Valore As Object)
            Dim r As Riga = Corrente()
            If mCampi(i).Tipo = DataTypeEnum.adChar AndAlso Valore IsNot Nothing AndAlso Not TypeOf Valore Is DBNull Then Valore = CStr(Valore)
            r.Valori(i) = Valore
            r.Modificati(i) = True
            If r.Stato = Riga.StatoRiga.Invariata Then r.Stato = Riga.StatoRiga.Modificata
        End Sub

        Friend Sub CampoAggiunto()
            If mAperto Then Throw Errore("Operazione non consentita su un recordset aperto.")
        End Sub

        ''' <summary>
        ''' ADO's AddNew also takes an optional field list and values, but this one takes neither
        ''' and starts every field as Null.
        ''' </summary>
        Public Sub AddNew()
            Dim v(mCampi.Count - 1) As Object
            For i As Integer = 0 To v.Length - 1
                v(i) = DBNull.Value
            Next
            Dim r As New Riga(v) With {.Stato = Riga.StatoRiga.Nuova}
            mRighe.Add(r)
            mVista.Add(r)
            mPos = mVista.Count - 1
        End Sub

        ' The changes stay in the recordset (batch optimistic locking) until UpdateBatch.
        Public Sub Update()
        End Sub

        Public Sub CancelUpdate()
            CancelBatch(AffectEnum.adAffectCurrent)
        End Sub

        ' Drops the pending changes of the rows that AffectRecords names.
        Public Sub CancelBatch(Optional ByVal AffectRecords As AffectEnum = AffectEnum.adAffectAll)
            For Each r As Riga In Righe(AffectRecords)
                If r.Stato = Riga.StatoRiga.Nuova Then
                    Togli(r)
                Else
                    r.Valori = CType(r.Originali.Clone(), Object())
                    r.Accetta()
                End If
            Next
        End Sub

        ''' <summary>
        ''' ADO's Delete takes an AffectRecords argument, but this one deletes only the current row.
        ''' </summary>
        Public Sub Delete()
            Dim r As Riga = Corrente()
            If r.Stato = Riga.StatoRiga.Nuova Then Togli(r) Else r.Stato = Riga.StatoRiga.Eliminata
        End Sub

        Private Sub Togli(ByVal r As Riga)
            mRighe.Remove(r)
            mVista.Remove(r)
        End Sub

        Private Function Righe(ByVal AffectRecords As AffectEnum) As List(Of Riga)
            Select Case AffectRecords
                Case AffectEnum.adAffectCurrent
                    Return New List(Of Riga) From {Corrente()}
                Case AffectEnum.adAffectGroup
                    Return New List(Of Riga)(mVista)
                Case Else
                    Return New List(Of Riga)(mRighe)
            End Select
        End Function

        ' The table of the query ("... FROM table ..."), its columns and its primary key.
        Private Sub LeggiTabella()
            If mTabella IsNot Nothing Then Exit Sub
            Dim m = Text.RegularExpressions.Regex.Match(mSql, "\bFROM\s+\[?(\w+)\]?", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw Errore("Impossibile aggiornare: tabella non trovata.")
            mColonne = New List(Of String)
            Using cmd As SqliteCommand = mCn.Comando("PRAGMA table_info([" & m.Groups(1).Value & "])", Nothing), r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    mColonne.Add(CStr(r("name")).ToLowerInvariant())
                    If CLng(r("pk")) > 0 Then mChiave = CStr(r("name"))
                End While
            End Using
            If mChiave Is Nothing OrElse mCampi.Indice(mChiave) < 0 Then Throw Errore("Impossibile aggiornare: chiave della tabella non letta.")
            mTabella = m.Groups(1).Value
        End Sub

        Private Function Esegui(ByVal sql As String, ByVal Valori As List(Of Object)) As Integer
            Try
                Using cmd As SqliteCommand = mCn.Comando(sql, Valori)
                    Return cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw Errore(ex.Message)
            End Try
        End Function

        Public Sub UpdateBatch(Optional ByVal AffectRecords As AffectEnum = AffectEnum.adAffectAll)
            Dim conflitti As Integer = 0
            Dim attuale As Riga = If(EOF, Nothing, mVista(mPos))
            For Each r As Riga In Righe(AffectRecords)
                If r.Stato <> Riga.StatoRiga.Invariata AndAlso mCn IsNot Nothing Then LeggiTabella()
                Dim k As Integer = If(mChiave Is Nothing, -1, mCampi.Indice(mChiave))
                Dim n As Integer = 1
                Dim valori As New List(Of Object)
                Select Case r.Stato
                    Case Riga.StatoRiga.Modificata
                        If mCn IsNot Nothing Then
                            Dim sets As New List(Of String), dove As String = " WHERE [" & mChiave & "] IS ?"
                            Dim condizioni As New List(Of Object) From {r.Sottostanti(k)}
                            For i As Integer = 0 To r.Valori.Length - 1
                                If r.Modificati(i) AndAlso mColonne.Contains(mCampi(i).Name.ToLowerInvariant()) Then
                                    sets.Add("[" & mCampi(i).Name & "] = ?")
                                    valori.Add(r.Valori(i))
                                    dove &= " AND [" & mCampi(i).Name & "] IS ?"
                                    condizioni.Add(r.Sottostanti(i))
                                End If
                            Next
                            valori.AddRange(condizioni)
                            If sets.Count > 0 Then n = Esegui("UPDATE [" & mTabella & "] SET " & String.Join(", ", sets) & dove, valori)
                        End If
                    Case Riga.StatoRiga.Nuova
                        If mCn IsNot Nothing Then
                            Dim nomi As New List(Of String)
                            For i As Integer = 0 To r.Valori.Length - 1
                                If r.Modificati(i) AndAlso mColonne.Contains(mCampi(i).Name.ToLowerInvariant()) Then
                                    nomi.Add("[" & mCampi(i).Name & "]")
                                    valori.Add(r.Valori(i))
                                End If
                            Next
                            Esegui("INSERT INTO [" & mTabella & "] (" & String.Join(", ", nomi) & ") VALUES (" & String.Join(", ", valori.ConvertAll(Function(v) "?")) & ")", valori)
                            If TypeOf r.Valori(k) Is DBNull Then
                                Using cmd As SqliteCommand = mCn.Comando("SELECT last_insert_rowid()", Nothing)
                                    r.Valori(k) = cmd.ExecuteScalar()
                                End Using
                            End If
                        End If
                    Case Riga.StatoRiga.Eliminata
                        If mCn IsNot Nothing Then n = Esegui("DELETE FROM [" & mTabella & "] WHERE [" & mChiave & "] IS ?", New List(Of Object) From {r.Sottostanti(k)})
                        If n > 0 Then mRighe.Remove(r)
                End Select
                If n = 0 Then
                    r.Conflitto = True
                    conflitti += 1
                ElseIf r.Stato <> Riga.StatoRiga.Eliminata Then
                    r.Accetta()
                End If
            Next
            ' The current row stays current.
            Filter = mFiltro
            If attuale IsNot Nothing AndAlso mVista.Contains(attuale) Then mPos = mVista.IndexOf(attuale)
            If conflitti > 0 Then Throw Errore("Impossibile trovare la riga per l'aggiornamento. Alcuni valori potrebbero essere stati modificati dall'ultima lettura.", DB_E_CONCURRENCYVIOLATION)
        End Sub

        ' adResyncUnderlyingValues: UnderlyingValue takes what the database holds now; the pending
        ' changes stay.
        Public Sub Resync(ByVal AffectRecords As AffectEnum, ByVal ResyncValues As ResyncEnum)
            ' ResyncValues is ignored, so every call acts as adResyncUnderlyingValues. ADO's
            ' default, adResyncAllValues, also overwrites Value and drops pending changes. Both
            ' arguments are required here, while ADO makes them optional.
            LeggiTabella()
            Dim k As Integer = mCampi.Indice(mChiave)
            For Each r As Riga In Righe(AffectRecords)
                Using cmd As SqliteCommand = mCn.Comando("SELECT * FROM [" & mTabella & "] WHERE [" & mChiave & "] IS ?", New Object() {r.Sottostanti(k)}), dr As SqliteDataReader = cmd.ExecuteReader()
                    If Not dr.Read() Then Throw Errore("La riga è stata eliminata da un altro utente.", DB_E_DELETEDROW)
                    For i As Integer = 0 To dr.FieldCount - 1
                        Dim c As Integer = mCampi.Indice(dr.GetName(i))
                        If c >= 0 Then r.Sottostanti(c) = dr.GetValue(i)
                    Next
                End Using
            Next
        End Sub

    End Class

End Namespace
