''' <summary>
''' Asks for the database file (modMain.SetDbName). A path that does not exist yet may be typed:
''' SetDbName then offers to create it.
''' </summary>
Public Class frmDatabase

    Private Sub frmDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Me.Icon = gIcon
            ' The box starts on the database path currently in use.
            txtPath.Text = strDatabase

        Catch ex As Exception
            ' Errors here are only logged, and the form still opens.
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSfoglia.Click
        Dim dlg As New OpenFileDialog
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            dlg.Title = Me.Text
            ' Lets the dialog accept a name that does not exist yet.
            dlg.CheckFileExists = False
            ' The dialog opens on whatever path is typed in the box.
            dlg.FileName = txtPath.Text
            ' Cancel leaves the typed path unchanged.
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then txtPath.Text = dlg.FileName
            ' The dialog is released once its result has been read.
            dlg.Dispose()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmDatabase_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' F1 opens the help page on changing the database.
            If e.KeyCode = Keys.F1 Then frmMDI.ApriGuida(PagineGuida.CambiaDatabase)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
