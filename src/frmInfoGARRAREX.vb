''' <summary>
''' Information box of the company (? > S.I.E.M. S.r.l. ...).
''' </summary>
Public Class frmInfoGARRAREX

    Private Sub frmInfoGARRAREX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Load only sets the shared application icon, like the other forms; a failure there is
            ' just logged.
            Me.Icon = gIcon

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
