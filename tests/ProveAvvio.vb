' The start, the login and the trial with its registration.
Public Class ProveAvvio

    ''' <summary>
    ''' Builds one login answer: it fills the user and password boxes found by name and closes the
    ''' dialog with OK, so each login attempt is a single item in a Risposte sequence.
    ''' </summary>
    Private Shared Function Accedi(ByVal User As String, ByVal Password As String) As Action(Of Form)
        Return Sub(f)
                   Controllo(Of TextBox)(f, "txtUser").Text = User
                   Controllo(Of TextBox)(f, "txtPassword").Text = Password
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    <Fact>
    Public Sub LaFinestraPrincipaleSiApreNellaVersioneTrial()
        ' NuovoDatabase returns the path of the database it made. The title must name that path
        ' and end with the trial mark, and an empty Testo means no message box appeared while the
        ' window opened.
        Dim db As String = NuovoDatabase()
        Using r As New Risposte()
            Dim f As frmMDI = ApriMDI()
            Assert.Contains(db, f.Text)
            Assert.EndsWith("Versione trial", f.Text)
            Assert.True(gTrial)
            Assert.Equal("", r.Testo())
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub IlLoginRifiutaUnaPasswordErrataEAccettaQuellaGiusta()
        NuovoDatabase()
        Sql("INSERT INTO UTENTI VALUES ('mario', 'segreta', 1)")
        ' The answers follow the dialogs in order: a wrong password, then OK on the refusal, then
        ' the right pair. Login returns True after the second attempt, and the user name and level
        ' 1 it stores come from the row just inserted.
        Using r As New Risposte(Accedi("mario", "sbagliata"), Risposte.Ok, Accedi("mario", "segreta"))
            Assert.True(Login())
            Assert.Contains("L'utente indicato non esiste.", r.Testo())
        End Using
        Assert.Equal("mario", strUser)
        Assert.Equal(1, gLivelloUtente)
    End Sub

    <Fact>
    Public Sub CambiaDatabaseDalLoginTornaAllaSceltaDelDatabase()
        NuovoDatabase()
        Sql("INSERT INTO UTENTI VALUES ('mario', 'segreta', 1)")
        ' Ignore on the login dialog asks for another database. Annulla leaves that choice, and OK
        ' acknowledges the notice that nothing changed. The login then succeeds on the same
        ' database, so the second and third recorded texts are the ones checked.
        Using r As New Risposte(Sub(f) f.DialogResult = DialogResult.Ignore, Risposte.Annulla, Risposte.Ok, Accedi("mario", "segreta"))
            Assert.True(Login())
            Assert.Contains("Scegli il database da utilizzare", r.Messaggi(1))
            Assert.Contains("Database non modificato", r.Messaggi(2))
        End Using
    End Sub

    <Fact>
    Public Sub IlProgrammaProsegueSulDatabaseSceltoDalLogin()
        ' Each database holds only its own user, and the earlier one is the one typed into the
        ' choice dialog. A login with that user's credentials therefore succeeds only if the new
        ' path took effect, and UTENTI is then read from that database.
        Dim altro As String = NuovoDatabase()
        Sql("INSERT INTO UTENTI VALUES ('luigi', 'altra', 1)")
        NuovoDatabase()
        Sql("INSERT INTO UTENTI VALUES ('mario', 'segreta', 1)")
        Using r As New Risposte(Sub(f) f.DialogResult = DialogResult.Ignore,
                                Sub(f)
                                    Controllo(Of TextBox)(f, "txtPath").Text = altro
                                    f.DialogResult = DialogResult.OK
                                End Sub,
                                Accedi("luigi", "altra"))
            Assert.True(Login())
        End Using
        Assert.Equal("luigi", GetField("UTENTI", "User"))
    End Sub

    <Fact>
    Public Sub UnActiveCodeErratoNonRegistraIlProgramma()
        NuovoDatabase()
        Init2()
        Dim f As New frmInfoProgramma
        f.Show()
        Assert.Equal(CStr(Serial()), f.lblSN.Text)
        Assert.Equal("Registra prodotto", f.lblAC.Text)
        ' An active code that does not check out. Registra shows the serial number first and then
        ' the refusal; afterwards the program is still in trial and no AC key is written to the
        ' ini file.
        Using r As New Risposte(Sub(d)
                                    Controllo(Of TextBox)(d, "TextBox1").Text = "ABCDEFGHIJKLMN"
                                    d.DialogResult = DialogResult.OK
                                End Sub)
            f.Registra()
            Assert.Contains("Serial number: " & Serial(), r.Messaggi(0))
            Assert.Contains("Active code non valido!", r.Messaggi(1))
        End Using
        Assert.True(gTrial)
        Assert.Equal("", VBGetPrivateProfileString("Zenverel", "AC", strIni))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EsciChiedeConfermaEAnnullaLasciaApertoIlProgramma()
        NuovoDatabase()
        Dim f As frmMDI = ApriMDI()
        ' Annulla on the exit question keeps the window visible; the second click, with no answer
        ' supplied, ends with the form disposed.
        Using r As New Risposte(Risposte.Annulla)
            f.ExitToolStripMenuItem.PerformClick()
            Assert.Contains("Sei sicuro di voler uscire?", r.Testo())
        End Using
        Assert.True(f.Visible)
        Using r As New Risposte()
            f.ExitToolStripMenuItem.PerformClick()
        End Using
        Assert.True(f.IsDisposed)
    End Sub

End Class
