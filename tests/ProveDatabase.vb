Imports System.IO

' The database through the ADODB stand-in: the choice of a new database and the conflict.
Public Class ProveDatabase

    ''' <summary>
    ''' For a given path, returns an answer that writes the path into txtPath and confirms the
    ''' dialog.
    ''' </summary>
    Private Shared ReadOnly ScegliFile As Func(Of String, Action(Of Form)) =
        Function(p) Sub(f)
                        Controllo(Of TextBox)(f, "txtPath").Text = p
                        f.DialogResult = DialogResult.OK
                    End Sub

    <Fact>
    Public Sub UnFileCheNonEsisteDiventaUnNuovoDatabaseRiapertoAlloStartSuccessivo()
        NuovoDatabase()
        ' The path sits inside a new temp folder named with a GUID, so neither folder nor file
        ' exists; OK answers the question about creating it.
        Dim db As String = Path.Combine(Path.GetTempPath(), "zenverel-nuovo-" & Guid.NewGuid().ToString("N"), "conti.db")
        Using r As New Risposte(ScegliFile(db), Risposte.Ok)
            Assert.True(SetDbName(False))
            Assert.Contains("non esiste. Vuoi crearlo?", r.Testo())
        End Using
        Assert.True(File.Exists(db))
        Assert.True(dbValido(db))
        ' Clearing the name and reading it back with LeggeNomeDb shows that the new database was
        ' stored as the one to open next.
        strDatabase = ""
        Assert.True(LeggeNomeDb())
        Assert.Equal(db, strDatabase)
    End Sub

    <Fact>
    Public Sub UnFileCheNonEUnDatabaseERifiutato()
        NuovoDatabase()
        Dim testo As String = Path.GetTempFileName()
        File.WriteAllText(testo, "non sono un database")
        ' OK acknowledges the error, and Annulla on the choice shown again makes SetDbName return
        ' False; CtrlAperturaDB also refuses the same text file when called by itself.
        Using r As New Risposte(ScegliFile(testo), Risposte.Ok, Risposte.Annulla)
            Assert.False(SetDbName(False))
            Assert.Contains("Impossibile aprire il file. Database non modificato.", r.Testo())
        End Using
        Assert.False(CtrlAperturaDB(testo))
    End Sub

    <Fact>
    Public Sub IlModelloDeiDatabaseNonEAccettatoComeDatabase()
        NuovoDatabase()
        ' dbstruttura in the program folder is refused with a message of its own, not the generic
        ' one.
        Using r As New Risposte(ScegliFile(My.Application.Info.DirectoryPath & "/dbstruttura"), Risposte.Ok, Risposte.Annulla)
            Assert.False(SetDbName(False))
            Assert.Contains("Il file permette di creare dei database vuoti.", r.Testo())
        End Using
    End Sub

    ''' <summary>
    ''' Another program saves the company settings while this one has them open: saving here gives
    ''' the conflict dialog, and the value chosen there is the one saved.
    ''' </summary>
    <Fact>
    Public Sub ImpostazioniSalvateDaDueProgrammiDannoIlConflitto()
        Dim db As String = NuovoDatabase()
        Sql("INSERT INTO Impostazioni (Societa, SedeSociale) VALUES ('Rossi Srl', 'Milano')")
        ' A second connection on the same file acts as the other program, opened with the same
        ' connection string plus the path.
        Dim altro As New ADODB.Connection
        altro.Open(strConnection & db & ";")
        Dim f As New frmImpostazioni
        Dim altroValore As String = ""
        Using r As New Risposte(
                Sub(d)
                    Controllo(Of TextBox)(d, "txtSocieta").Text = "Bianchi Srl"
                    ' The other connection changes Società after the dialog has read it and before
                    ' Save, so the save meets a different stored value; the Ok answers the message
                    ' that follows.
                    altro.Execute("UPDATE Impostazioni SET Societa = 'Verdi Srl'")
                    Controllo(Of Button)(d, "btnSalva").PerformClick()
                End Sub,
                Risposte.Ok,
                Sub(d)
                    ' In the conflict grid, the Società row carries the other program's value in
                    ' column 2, and column 5 is set to keep this program's edit before confirming.
                    For Each riga As DataGridViewRow In Controllo(Of DataGridView)(d, "").Rows
                        If riga.Cells(0).Value = "Società" Then
                            altroValore = riga.Cells(2).Value
                            riga.Cells(5).Value = "Modifica in corso"
                        End If
                    Next
                    d.DialogResult = DialogResult.OK
                End Sub)
            f.ShowDialog()
            Assert.Contains("conflitto", r.Testo())
        End Using
        Assert.Equal("Verdi Srl", altroValore)
        altro.Close()
        ' The local edit is the value saved, and the field nobody touched keeps its value.
        Assert.Equal("Bianchi Srl", GetField("Impostazioni", "Societa"))
        Assert.Equal("Milano", GetField("Impostazioni", "SedeSociale"))
    End Sub

End Class
