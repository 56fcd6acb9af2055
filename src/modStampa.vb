Imports System.Drawing.Printing

''' <summary>
''' The prints of the Stampa menu and of the balance sheet: each builds its lines, which a
''' PrintDocument draws page after page under the company data of Impostazioni, the title and the
''' period, and shows in a PrintPreviewDialog, from which the user prints.
''' </summary>
Module modStampa

    ''' <summary>
    ''' State shared by one print at a time. Imposta sets the title, period, columns and widths and
    ''' empties the lines, Aggiungi appends lines, and Anteprima and StampaPagina read everything.
    ''' </summary>
    Friend mTitolo, mPeriodo As String
    Friend mColonne() As String
    ' Width of each column in hundredths of the page; a negative width aligns it to the right.
    Private mLarghezze() As Integer
    ''' <summary>
    ''' mRighe and mGrassetto are parallel lists: index i of one belongs to index i of the other.
    ''' Only Aggiungi adds to them and only Imposta clears them.
    ''' </summary>
    Friend mRighe As New List(Of String())
    Private mGrassetto As New List(Of Boolean)
    ''' <summary>
    ''' Company heading lines, rebuilt from Impostazioni on each Anteprima.
    ''' </summary>
    Private mIntestazione As New List(Of String)
    ''' <summary>
    ''' mRiga is the index of the next line to draw and carries over from page to page; mPagina is
    ''' the page number. BeginPrint resets both.
    ''' </summary>
    Private mRiga, mPagina As Integer
    ''' <summary>
    ''' Measuring surface created on first use by Larghezza and kept for later measures.
    ''' </summary>
    Private mMisura As Graphics

    Public Sub Stampa(ByVal tipo As TipoStampa, ByVal LibroGiornale As StampaLibroGiornale, ByVal SchedaConto As StampaSchedaConto, ByVal Situazione As StampaSituazione, ByVal Altro As StampaAltro)
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Each Prepara routine fills the shared lines and Anteprima shows them. When Altro
            ' does not ask for the chart of accounts, the routine returns without a preview.
            Select Case tipo
                Case TipoStampa.LibroGiornale
                    PreparaLibroGiornale(LibroGiornale.Dal, LibroGiornale.Al)
                Case TipoStampa.SchedaConto
                    PreparaSchedaConto(SchedaConto.Conto, SchedaConto.Dal, SchedaConto.Al)
                Case TipoStampa.Situazione
                    PreparaSituazione(Situazione.Dal, Situazione.Al)
                Case TipoStampa.Altro
                    If Not Altro.PianoConti Then Exit Sub
                    PreparaPianoConti()
            End Select
            Anteprima()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub StampaBilancio(ByVal righe As List(Of String()))
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The widths add up to 100: 10 + 50 + 20 + 20. The two year columns are right-aligned,
            ' and each row in righe needs at least four cells, because StampaRiga reads one cell
            ' per column.
            Imposta("Bilancio", "Anno " & AnnoCorrente, New String() {"Riga", "Descrizione", CStr(AnnoCorrente), CStr(AnnoCorrente - 1)}, New Integer() {10, 50, -20, -20})
            For Each r As String() In righe
                Aggiungi(False, r)
            Next
            Anteprima()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before Aggiungi. Larghezze needs one width per column, and its absolute values are
    ''' meant to add up to 100.
    ''' </summary>
    Private Sub Imposta(ByVal Titolo As String, ByVal Periodo As String, ByVal Colonne() As String, ByVal Larghezze() As Integer)
        mTitolo = Titolo
        mPeriodo = Periodo
        mColonne = Colonne
        mLarghezze = Larghezze
        mRighe.Clear()
        mGrassetto.Clear()
    End Sub

    ''' <summary>
    ''' One string per column. Fewer cells than columns fail in StampaRiga; extra cells are never
    ''' drawn.
    ''' </summary>
    Private Sub Aggiungi(ByVal Grassetto As Boolean, ByVal ParamArray Celle() As String)
        mRighe.Add(Celle)
        mGrassetto.Add(Grassetto)
    End Sub

    Private Function Importo(ByVal x As Double) As String
        ' A zero amount prints blank, so only the side a line uses shows a figure. Total lines
        ' call Format directly, so zero totals still print.
        Return IIf(x = 0, "", Format(x, strFormatoEuro))
    End Function

    Private Function Periodo(ByVal Dal As Date, ByVal Al As Date) As String
        ' Uses strFormatoDataShort, the same format in which the dates are stored.
        Return "Dal " & Format(Dal, strFormatoDataShort) & " al " & Format(Al, strFormatoDataShort)
    End Function

    ''' <summary>
    ''' Each entry of the period in date and number order with its lines, and the totals.
    ''' </summary>
    Private Sub PreparaLibroGiornale(ByVal Dal As Date, ByVal Al As Date)
        Dim rs, rsD As ADODB.Recordset
        Dim TotDare, TotAvere As Double

        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' The widths add up to 100: 11 + 6 + 10 + 43 + 15 + 15.
        Imposta("Libro giornale", Periodo(Dal, Al), New String() {"Data", "N.", "Conto", "Descrizione", "Dare", "Avere"}, New Integer() {11, 6, 10, 43, -15, -15})
        ' Data is text, so CDATE on both sides makes BETWEEN (inclusive at both ends) and ORDER BY
        ' work on dates instead of text order.
        rs = EseguiComando("SELECT * FROM Registrazioni WHERE CDATE(Data) BETWEEN CDATE(?) AND CDATE(?) ORDER BY CDATE(Data), Numero", Format(Dal, strFormatoDataShort), Format(Al, strFormatoDataShort))
        Do Until rs.EOF
            ' Bold heading line of the entry: date, number and description, with no amounts.
            Aggiungi(True, rs.Fields("Data").Value, rs.Fields("Numero").Value, "", NotNull(rs.Fields("Descrizione").Value), "", "")
            ' Same join and order as in the editor, so the lines print in the order they were
            ' entered and lines without an account still appear.
            rsD = EseguiComando("SELECT D.Tipo, D.Importo, C.Codice, C.Nome FROM Dettaglio D LEFT JOIN Conti C ON D.Conto_ID = C.Conto_ID WHERE D.Registrazione_ID = ? ORDER BY D.Dettaglio_ID", CInt(rs.Fields("Registrazione_ID").Value))
            Do Until rsD.EOF
                If rsD.Fields("Tipo").Value = "D" Then
                    TotDare += rsD.Fields("Importo").Value
                    Aggiungi(False, "", "", NotNull(rsD.Fields("Codice").Value), NotNull(rsD.Fields("Nome").Value), Importo(rsD.Fields("Importo").Value), "")
                Else
                    TotAvere += rsD.Fields("Importo").Value
                    Aggiungi(False, "", "", NotNull(rsD.Fields("Codice").Value), NotNull(rsD.Fields("Nome").Value), "", Importo(rsD.Fields("Importo").Value))
                End If
                rsD.MoveNext()
            Loop
            rs.MoveNext()
        Loop
        ' The grand totals cover every entry of the period. For example, two balanced entries of
        ' 100 and 50 give 150 on each side.
        Aggiungi(True, "", "", "", "Totali", Format(TotDare, strFormatoEuro), Format(TotAvere, strFormatoEuro))
    End Sub

    ''' <summary>
    ''' The movements of the account Conto (of every account with movements when it is 0), with
    ''' the running balance and the totals, one account after another.
    ''' </summary>
    Private Sub PreparaSchedaConto(ByVal Conto As Integer, ByVal Dal As Date, ByVal Al As Date)
        Dim rsC, rs As ADODB.Recordset
        Dim Dare, Avere, TotDare, TotAvere As Double
        Dim sql As String

        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' The widths add up to 100: 11 + 6 + 41 + 14 × 3.
        Imposta("Scheda conto", Periodo(Dal, Al), New String() {"Data", "N.", "Descrizione", "Dare", "Avere", "Saldo"}, New Integer() {11, 6, 41, -14, -14, -14})
        ' DISTINCT gives each account with at least one line in the period once. The filter lets
        ' every account through when Conto is 0, and Conto is passed twice because each ? is a
        ' separate positional parameter.
        sql = "SELECT DISTINCT C.Conto_ID, C.Codice, C.Nome FROM Conti C INNER JOIN (Dettaglio D INNER JOIN Registrazioni R ON D.Registrazione_ID = R.Registrazione_ID) ON C.Conto_ID = D.Conto_ID"
        sql &= " WHERE CDATE(R.Data) BETWEEN CDATE(?) AND CDATE(?) AND (C.Conto_ID = ? OR ? = 0) ORDER BY C.Codice"
        rsC = EseguiComando(sql, Format(Dal, strFormatoDataShort), Format(Al, strFormatoDataShort), Conto, Conto)
        Do Until rsC.EOF
            Aggiungi(True, "", "", rsC.Fields("Codice").Value & " - " & rsC.Fields("Nome").Value, "", "", "")
            ' The totals restart for each account, so the running balance belongs to that account
            ' alone.
            TotDare = 0
            TotAvere = 0
            sql = "SELECT R.Data, R.Numero, R.Descrizione, D.Tipo, D.Importo FROM Registrazioni R INNER JOIN Dettaglio D ON R.Registrazione_ID = D.Registrazione_ID"
            sql &= " WHERE D.Conto_ID = ? AND CDATE(R.Data) BETWEEN CDATE(?) AND CDATE(?) ORDER BY CDATE(R.Data), R.Numero"
            rs = EseguiComando(sql, CInt(rsC.Fields("Conto_ID").Value), Format(Dal, strFormatoDataShort), Format(Al, strFormatoDataShort))
            Do Until rs.EOF
                Dare = IIf(rs.Fields("Tipo").Value = "D", rs.Fields("Importo").Value, 0)
                Avere = IIf(rs.Fields("Tipo").Value = "D", 0, rs.Fields("Importo").Value)
                TotDare += Dare
                TotAvere += Avere
                ' The last column is the balance so far. For example, Dare 100 followed by Avere
                ' 30 shows 100 and then 70.
                Aggiungi(False, rs.Fields("Data").Value, rs.Fields("Numero").Value, NotNull(rs.Fields("Descrizione").Value), Importo(Dare), Importo(Avere), Format(TotDare - TotAvere, strFormatoEuro))
                rs.MoveNext()
            Loop
            ' The account's balance here equals the running balance of its last movement.
            Aggiungi(True, "", "", "Totali", Format(TotDare, strFormatoEuro), Format(TotAvere, strFormatoEuro), Format(TotDare - TotAvere, strFormatoEuro))
            rsC.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Every account with movements in the period, with its Dare and Avere totals and its
    ''' balance, and the grand totals.
    ''' </summary>
    Private Sub PreparaSituazione(ByVal Dal As Date, ByVal Al As Date)
        Dim rs As ADODB.Recordset
        Dim Dare, Avere, TotDare, TotAvere As Double
        Dim sql As String

        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' The widths add up to 100: 12 + 43 + 15 × 3.
        Imposta("Situazione contabile", Periodo(Dal, Al), New String() {"Codice", "Conto", "Dare", "Avere", "Saldo"}, New Integer() {12, 43, -15, -15, -15})
        ' SUM over IIF splits each account's amounts into Dare and Avere in one query. Grouping
        ' also by Conto_ID keeps apart two accounts that share a code and name.
        sql = "SELECT C.Codice, C.Nome, SUM(IIF(D.Tipo = 'D', D.Importo, 0)) AS Dare, SUM(IIF(D.Tipo = 'D', 0, D.Importo)) AS Avere"
        sql &= " FROM Conti C INNER JOIN (Dettaglio D INNER JOIN Registrazioni R ON D.Registrazione_ID = R.Registrazione_ID) ON C.Conto_ID = D.Conto_ID"
        sql &= " WHERE CDATE(R.Data) BETWEEN CDATE(?) AND CDATE(?) GROUP BY C.Conto_ID, C.Codice, C.Nome ORDER BY C.Codice"
        rs = EseguiComando(sql, Format(Dal, strFormatoDataShort), Format(Al, strFormatoDataShort))
        Do Until rs.EOF
            Dare = rs.Fields("Dare").Value
            Avere = rs.Fields("Avere").Value
            TotDare += Dare
            TotAvere += Avere
            ' A negative balance means Avere prevails. For example, Dare 200 and Avere 350 give
            ' −150.
            Aggiungi(False, rs.Fields("Codice").Value, rs.Fields("Nome").Value, Format(Dare, strFormatoEuro), Format(Avere, strFormatoEuro), Format(Dare - Avere, strFormatoEuro))
            rs.MoveNext()
        Loop
        Aggiungi(True, "", "Totali", Format(TotDare, strFormatoEuro), Format(TotAvere, strFormatoEuro), Format(TotDare - TotAvere, strFormatoEuro))
    End Sub

    ''' <summary>
    ''' The chart of accounts of AnnoCorrente, indented by level.
    ''' </summary>
    Private Sub PreparaPianoConti()
        mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

        Imposta("Piano dei conti", "Anno " & AnnoCorrente, New String() {"Codice", "Conto", "Riga bilancio"}, New Integer() {20, 60, -20})
        ' Top-level accounts are those whose Codice_Sup is "0".
        AggiungiSottoconti("0", 0)
    End Sub

    ''' <summary>
    ''' Depth first: each account is followed by its whole subtree before its next sibling. Each
    ''' level adds four spaces of indent, top-level rows are bold, and a Codice_Riga of 0 prints
    ''' blank.
    ''' </summary>
    Private Sub AggiungiSottoconti(ByVal CodiceSup As String, ByVal Livello As Integer)
        Dim rs As ADODB.Recordset = EseguiComando("SELECT Codice, Nome, Codice_Riga FROM Conti WHERE Codice_Sup = ? AND Anno = ? ORDER BY Codice", CodiceSup, AnnoCorrente)

        Do Until rs.EOF
            Aggiungi(Livello = 0, Space(Livello * 4) & rs.Fields("Codice").Value, Space(Livello * 4) & rs.Fields("Nome").Value, IIf(rs.Fields("Codice_Riga").Value = 0, "", rs.Fields("Codice_Riga").Value))
            ' The recursion runs before MoveNext, so sub-accounts print right under their parent.
            ' It ends at accounts that have no sub-accounts.
            AggiungiSottoconti(rs.Fields("Codice").Value, Livello + 1)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub Anteprima()
        Dim doc As New PrintDocument
        Dim dlg As New PrintPreviewDialog
        Dim rs As ADODB.Recordset

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' When Impostazioni has no row, pages start with the title and no company lines.
            mIntestazione.Clear()
            rs = EseguiComando("SELECT * FROM Impostazioni")
            If Not rs.EOF Then
                mIntestazione.Add(rs.Fields("Societa").Value)
                mIntestazione.Add(rs.Fields("SedeSociale").Value)
                mIntestazione.Add("Partita IVA: " & rs.Fields("PartitaIVA").Value & "   Capitale sociale: " & rs.Fields("CapitaleSociale").Value)
                mIntestazione.Add("Iscr. Reg. Imprese: " & rs.Fields("IscrRegImprese").Value & "   REA: " & rs.Fields("REA").Value)
            End If

            doc.DocumentName = mTitolo
            AddHandler doc.BeginPrint, Sub()
                                           mRiga = 0
                                           mPagina = 0
                                       End Sub
            ' Called once per page for as long as StampaPagina sets HasMorePages.
            AddHandler doc.PrintPage, AddressOf StampaPagina
            dlg.Document = doc
            dlg.Text = mTitolo
            dlg.Icon = gIcon
            dlg.WindowState = FormWindowState.Maximized
            ' Mono's preview leaves its Print button (the first of its ToolBar) without action, and
            ' the document with the preview's controller.
            For Each c As Control In dlg.Controls
                If TypeOf c Is ToolBar Then
                    AddHandler CType(c, ToolBar).ButtonClick, Sub(s, ev)
                                                                  If ev.Button Is CType(s, ToolBar).Buttons(0) Then
                                                                      ' Setting StandardPrintController is also what
                                                                      ' StampaPagina tests to apply the scaling meant for
                                                                      ' the printer only.
                                                                      doc.PrintController = New StandardPrintController
                                                                      doc.Print()
                                                                  End If
                                                              End Sub
                End If
            Next
            dlg.ShowDialog()
            ' The dialog is modal, so both objects are disposed only after the user closes it.
            dlg.Dispose()
            doc.Dispose()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub StampaPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        ' Nine-point text for the lines, its bold version for the company name, column headings
        ' and bold lines, and 12-point bold for the title. h is the height of one nine-point line.
        Dim f As New Font("Arial", 9)
        Dim fb As New Font(f, FontStyle.Bold)
        Dim ft As New Font("Arial", 12, FontStyle.Bold)
        Dim h As Single = f.GetHeight(g)
        Dim y As Single = e.MarginBounds.Top

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The page is laid out in hundredths of an inch; Mono's printer (not its preview) takes
            ' them as points.
            If Type.GetType("Mono.Runtime") IsNot Nothing And TypeOf CType(sender, PrintDocument).PrintController Is StandardPrintController Then g.ScaleTransform(0.72, 0.72)
            mPagina += 1
            For Each s As String In mIntestazione
                ' Only the first heading line, the company name, is bold, because y still equals
                ' the top margin only for it.
                Scrivi(g, s, IIf(y = e.MarginBounds.Top, fb, f), e.MarginBounds.Left, y)
                y += h
            Next
            y += h
            Scrivi(g, mTitolo, ft, e.MarginBounds.Left, y)
            ' The page number is right-aligned at the right margin, using the width measured by
            ' Larghezza.
            Scrivi(g, "Pagina " & mPagina, f, e.MarginBounds.Right - Larghezza("Pagina " & mPagina, f), y)
            y += ft.GetHeight(g)
            Scrivi(g, mPeriodo, f, e.MarginBounds.Left, y)
            y += h * 2

            ' Column headings are repeated, in bold, at the top of every page.
            StampaRiga(g, mColonne, fb, e.MarginBounds, y)
            y += h * 1.5

            ' Draws lines until the list ends or the next line would pass the bottom margin; the
            ' next page resumes at mRiga.
            Do While mRiga < mRighe.Count And y + h <= e.MarginBounds.Bottom
                StampaRiga(g, mRighe(mRiga), IIf(mGrassetto(mRiga), fb, f), e.MarginBounds, y)
                y += h
                mRiga += 1
            Loop
            ' True while lines remain, which makes the PrintDocument ask for another page.
            e.HasMorePages = mRiga < mRighe.Count

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ' Text is placed at a point: Mono's printer leaves out text drawn into a rectangle.
    Private Sub Scrivi(ByVal g As Graphics, ByVal s As String, ByVal f As Font, ByVal x As Single, ByVal y As Single)
        g.DrawString(s, f, Brushes.Black, x, y)
    End Sub

    ' Width of a text in hundredths of an inch, the unit of the page. Mono's printer measures text
    ' wrongly, and a 100 dpi bitmap does not: one serves every measure.
    Private Function Larghezza(ByVal s As String, ByVal f As Font) As Single
        If mMisura Is Nothing Then
            Dim b As New Bitmap(1, 1)
            b.SetResolution(100, 100)
            mMisura = Graphics.FromImage(b)
        End If
        Return mMisura.MeasureString(s, f).Width
    End Function

    ' Each cell is cut to its column; amounts go to its right side.
    Private Sub StampaRiga(ByVal g As Graphics, ByVal Celle() As String, ByVal f As Font, ByVal Margini As Rectangle, ByVal y As Single)
        Dim x As Single = Margini.Left
        Dim w As Single
        Dim s As String

        For i As Integer = 0 To mColonne.Length - 1
            ' The column gets its share of the margin width, minus a 4-unit gap. For example,
            ' width 15 on a 650-wide margin gives 97.5 − 4 = 93.5.
            w = Math.Abs(mLarghezze(i)) * Margini.Width / 100 - 4
            s = Celle(i)
            ' Removes one character at a time until the text fits; an empty string ends the loop.
            Do While s <> "" AndAlso Larghezza(s, f) > w
                s = s.Substring(0, s.Length - 1)
            Loop
            ' A negative width right-aligns the cell by starting it at the column's right edge
            ' minus the text width.
            Scrivi(g, s, f, IIf(mLarghezze(i) < 0, x + w - Larghezza(s, f), x), y)
            ' Moves on by the full column, gap included, so the widths add up across the margin
            ' width.
            x += w + 4
        Next
    End Sub

End Module
