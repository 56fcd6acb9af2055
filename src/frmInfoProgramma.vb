' Shows the program's name, version, serial and activation code, and lets the user open the readme
' texts or activate the product. On load, CaricaDati fills the labels. When no activation code is
' stored in the ini file, lblAC reads "Registra prodotto" and takes on lblLicenza's font, colour
' and cursor. Clicking it runs Registra, which gets a code from Regist and accepts it only if it
' equals C14 of the stored serial. An accepted code is saved to the ini file, and the label is
' restyled like lblSN. Every method appends its name to mStrRoutinePrec and sends any exception
' message to WriteLog instead of letting it escape.
Option Strict On
Option Explicit On

Public Class frmInfoProgramma

    Private Sub frmInfoProgramma_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Adds a new line, a tab and this method's name to the shared mStrRoutinePrec string,
            ' so opening the form adds two indented entries: this handler, then CaricaDati.
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            CaricaDati()
            
        Catch ex As Exception
            ' The exception is logged with the method name and not rethrown, so the form still
            ' opens with whatever labels were already filled.
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub CaricaDati()
        Dim appo As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            lblTitolo.Text = My.Application.Info.AssemblyName _
                           & " - Gestione della contabilità"
            lblVersione.Text = My.Application.Info.Version.ToString
            lblSN.Text = CStr(Serial())
            ' Reads key AC from the section named after the assembly in strIni; an empty result
            ' leads to the placeholder text below.
            appo = VBGetPrivateProfileString(My.Application.Info.AssemblyName, "AC", strIni)
            If appo = "" Then
                appo = "Registra prodotto"
                ' The placeholder borrows the look of lblLicenza, which opens a file when clicked;
                ' Registra switches it to lblSN's look once a valid code is saved.
                lblAC.Font = lblLicenza.Font
                lblAC.ForeColor = lblLicenza.ForeColor
                lblAC.Cursor = lblLicenza.Cursor
            End If
            lblAC.Text = appo
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblLicenza_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles lblLicenza.Click

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Each text is looked up in a ReadMe folder beside the executable, here
            ' ReadMe\Licenza.txt, and handed to ApriFile with NormalFocus.
            ApriFile(My.Application.Info.DirectoryPath & "\ReadMe\" & "Licenza.txt", AppWinStyle.NormalFocus)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblGaranzia_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles lblGaranzia.Click

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ApriFile(My.Application.Info.DirectoryPath & "\ReadMe\" & "Garanzia.txt", AppWinStyle.NormalFocus)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblLeggimi_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles lblLeggimi.Click

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ApriFile(My.Application.Info.DirectoryPath & "\ReadMe\" & "Leggimi.txt", AppWinStyle.NormalFocus)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblAC_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles lblAC.Click
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Rereads the ini file instead of checking the label text, so once a code is stored,
            ' clicking does nothing.
            If VBGetPrivateProfileString(My.Application.Info.AssemblyName, "AC", strIni) = "" Then
                Registra()
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub Registra()
        Dim strINI, ActiveCode, SerialNumber As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Builds the path as <exe folder>\<assembly name>.ini in a local variable; since VB
            ' names ignore case, this shadows strIni within the method.
            strINI = My.Application.Info.DirectoryPath & "\" & _
                     My.Application.Info.AssemblyName & ".ini"
            SerialNumber = VBGetPrivateProfileString(My.Application.Info.AssemblyName, _
                                                     "SN", strINI)
            ' Without a stored serial nothing happens; Nothing compares like an empty string, so a
            ' missing key is skipped too.
            If SerialNumber > "" Then
                ActiveCode = Regist(SerialNumber)
                ' An empty result from Regist ends the method silently, with no message.
                If ActiveCode > "" Then
                    ' A mismatch only shows an error; nothing is written and the label keeps its
                    ' placeholder.
                    If ActiveCode <> C14(SerialNumber) Then
                        myMsg(TypeMsg.Errore, "Active code non valido!", "")
                    Else
                        PutNewValueToINIFile(My.Application.Info.AssemblyName, "AC", _
                                             ActiveCode, strINI)
                        lblAC.Text = ActiveCode

                        lblAC.Font = lblSN.Font
                        lblAC.ForeColor = lblSN.ForeColor
                        lblAC.Cursor = lblSN.Cursor
                        ' gTrial is cleared before CaricaIntestazioneMDI runs on frmMDI, so that
                        ' call sees the new value.
                        gTrial = False
                        CaricaIntestazioneMDI(frmMDI)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
