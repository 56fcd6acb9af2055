Public Class ProveAvvio

    <Fact>
    Public Sub LaFinestraPrincipaleSiApreSulDatabase()
        Dim db As String = NuovoDatabase()
        Using r As New Risposte()
            Dim f As frmMDI = ApriMDI()
            Assert.Contains(db, f.Text)
            Assert.EndsWith("Versione trial", f.Text)
            f.Dispose()
        End Using
    End Sub

End Class
