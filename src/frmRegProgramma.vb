''' <summary>
''' Asks for the active code (modMain.Regist, which appends the serial number to Label2).
''' </summary>
Public Class frmRegProgramma

    Private Sub frmRegProgramma_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Me.Icon = gIcon

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
