''' <summary>
''' Login of modMain.Login: OK checks User and Password in UTENTI, "Cambia database" (Ignore) goes
''' back to the choice of the database, Annulla ends the program.
''' </summary>
Public Class frmLogin

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Me.Icon = gIcon

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
