Option Strict On
Option Explicit On 
Public NotInheritable Class SplashScreen

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Appends a new line, a tab and this method's name to the running mStrRoutinePrec
            ' trail.
            mStrRoutinePrec &= vbNewLine & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Me.lblVersione.Text = "Versione: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build


        Catch ex As Exception
            ' Logs the message with this method's name and swallows the error, so the splash
            ' screen still opens.
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
