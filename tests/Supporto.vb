' Test helpers: a new database made by the program's own CreaDb, and the answers to the modal
' boxes (myMsg, dialogs) that the program opens, so that the tests run unattended.
Imports System.IO

Friend Module Supporto

    ''' <summary>
    ''' A new database copied from dbstruttura by modMain.CreaDb, named in Zenverel.ini and opened
    ''' on the global connection as frmMDI.ApriDatabase opens it.
    ''' </summary>
    Public Function NuovoDatabase() As String
        Dim db As String = Path.Combine(Path.GetTempPath(), "zenverel-" & Guid.NewGuid().ToString("N") & ".db")
        If cn IsNot Nothing AndAlso cn.State = ADODB.ObjectStateEnum.adStateOpen Then cn.Close()
        Assert.True(CreaDb(db))
        mDbCreato = False
        strDatabase = db
        strUser = ""
        dtBlocco = ""
        AnnoCorrente = Year(Now)
        PutNewValueToINIFile("Database", "pathdb", db, strIni)
        cn = New ADODB.Connection
        cn.Open(strConnection & db & ";")
        cn.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        CtrlAnno()
        Return db
    End Function

    Public Sub Sql(ByVal ParamArray comandi() As String)
        For Each c As String In comandi
            cn.Execute(c)
        Next
    End Sub

    ''' <summary>
    ''' Accounts of AnnoCorrente: 1 Cassa (Attività, row 10), 2 Banca (Attività, row 10) with its
    ''' sub-account 21 Banca conto, 3 Ricavi vendite (Ricavi, row 40).
    ''' </summary>
    Public Sub PianoDiProva()
        Dim a As Integer = AnnoCorrente
        Sql("INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Segno, Natura, Tipo, Anno, NumLivelliVis) VALUES ('1', 'Cassa', '0', 10, '+', 'P', 'A', " & a & ", 0)",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Segno, Natura, Tipo, Anno, NumLivelliVis) VALUES ('2', 'Banca', '0', 10, '+', 'P', 'A', " & a & ", -1)",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Segno, Natura, Tipo, Anno, NumLivelliVis) VALUES ('21', 'Banca conto', '2', 10, '+', 'P', 'A', " & a & ", 0)",
            "INSERT INTO Conti (Codice, Nome, Codice_Sup, Codice_Riga, Segno, Natura, Tipo, Anno, NumLivelliVis) VALUES ('3', 'Ricavi vendite', '0', 40, '+', 'E', 'R', " & a & ", 0)")
    End Sub

    ''' <summary>
    ''' An entry of AnnoCorrente with its lines, each {"D" or "A", account code, amount}.
    ''' </summary>
    Public Function Registrazione(ByVal Numero As Integer, ByVal Data As String, ByVal Descrizione As String, ByVal ParamArray Righe()() As Object) As Integer
        Sql("INSERT INTO Registrazioni (Numero, Data, Descrizione) VALUES (" & Numero & ", '" & Data & "', '" & Descrizione & "')")
        Dim ID As Integer = GetField("Registrazioni", "Registrazione_ID", "", "Registrazione_ID DESC")
        For Each r As Object() In Righe
            Sql("INSERT INTO Dettaglio (Registrazione_ID, Tipo, Conto_ID, Importo) VALUES (" & ID & ", '" & r(0) & "', " &
                GetField("Conti", "Conto_ID", "Codice = '" & r(1) & "' AND Anno = " & AnnoCorrente) & ", " & Str(r(2)) & ")")
        Next
        Return ID
    End Function

    ''' <summary>
    ''' The main window, loaded as the program loads it (Init, ApriDatabase, CtrlAnno, the trees).
    ''' </summary>
    Public Function ApriMDI() As frmMDI
        Dim f As New frmMDI
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Answers frmPianoConti (F8) as Enter on the account of that code does.
    ''' </summary>
    Public Function ScegliConto(ByVal Codice As String) As Action(Of Form)
        Return Sub(f)
                   Dim tv As TreeView = Controllo(Of TreeView)(f, "tvPiano")
                   tv.SelectedNode = tv.Nodes.Find(Codice, True)(0)
                   f.GetType().GetMethod("tvPiano_PreviewKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {tv, New PreviewKeyDownEventArgs(Keys.Enter)})
               End Sub
    End Function

    ''' <summary>
    ''' The form shown in frmMDI's upper right panel.
    ''' </summary>
    Public Function Pannello(Of T As Form)(ByVal f As frmMDI) As T
        Return CType(f.SplitContainer2.Panel1.Controls(0), T)
    End Function

    ''' <summary>
    ''' The cells of a grid's column (a name or an index), joined by "|".
    ''' </summary>
    Public Function Celle(ByVal g As DataGridView, ByVal Colonna As Object) As String
        Dim s As New List(Of String)
        For Each r As DataGridViewRow In g.Rows
            s.Add(r.Cells(Colonna).Value)
        Next
        Return String.Join("|", s)
    End Function

    Public Function Oggi() As String
        Return Format(Today, "dd/MM/yyyy")
    End Function

    ''' <summary>
    ''' The control of that name in f, or with "" the first control of type T.
    ''' </summary>
    Public Function Controllo(Of T As Control)(ByVal f As Control, ByVal Nome As String) As T
        For Each c As Control In f.Controls
            If TypeOf c Is T AndAlso (Nome = "" OrElse c.Name = Nome) Then Return CType(c, T)
            Dim dentro As T = Controllo(Of T)(c, Nome)
            If dentro IsNot Nothing Then Return dentro
        Next
        Return Nothing
    End Function

End Module

''' <summary>
''' Answers the modal boxes that open while it lives: each action in turn gets the next box; a box
''' with no action left is confirmed with OK. The texts of every box are kept in Messaggi.
''' </summary>
Friend Class Risposte
    Implements IDisposable

    Public ReadOnly Messaggi As New List(Of String)
    Private ReadOnly mAzioni As New Queue(Of Action(Of Form))
    Private ReadOnly mVisti As New List(Of Form)
    Private WithEvents mTimer As New Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray Azioni() As Action(Of Form))
        For Each a In Azioni
            mAzioni.Enqueue(a)
        Next
        mTimer.Start()
    End Sub

    Public Shared ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    Public Shared ReadOnly Annulla As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Cancel

    Public Function Testo() As String
        Return String.Join(vbLf, Messaggi)
    End Function

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' A form shown again (SetDbName shows the same frmDatabase in a loop) is answered again.
        mVisti.RemoveAll(Function(v) Not v.Visible)
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not mVisti.Contains(f) Then
                mVisti.Add(f)
                Messaggi.Add(f.Text & ": " & TestiDi(f))
                Dim a As Action(Of Form) = If(mAzioni.Count > 0, mAzioni.Dequeue(), Ok)
                ' Posted, not run here: the timer ticks again only once this handler has returned,
                ' and an action may open boxes of its own.
                f.BeginInvoke(a, f)
                Exit For
            End If
        Next
    End Sub

    Private Shared Function TestiDi(ByVal c As Control) As String
        Dim s As String = ""
        For Each x As Control In c.Controls
            If TypeOf x Is Label Then s &= x.Text & " "
            s &= TestiDi(x)
        Next
        Return s
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
    End Sub

End Class
