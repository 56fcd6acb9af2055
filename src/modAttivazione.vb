''' <summary>
''' Serial number of this computer and the active code that registers the program for it.
''' </summary>
Module modAttivazione

    ''' <summary>
    ''' A whole number (never 0) that identifies this computer: it comes from the machine's own
    ''' identifier, so it stays the same from one start to the next.
    ''' </summary>
    Public Function Serial() As Long
        Dim s As String
        Dim h As Long = 0

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            s = Environment.MachineName
            If IO.File.Exists("/etc/machine-id") Then s &= IO.File.ReadAllText("/etc/machine-id").Trim
            For Each c As Char In s
                h = (h * 31 + AscW(c)) Mod 2147483646
            Next
            Return h + 1

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' The active code of the serial number SN: 14 characters of its hash with gVers.
    ''' </summary>
    Public Function C14(ByVal SN As String) As String
        Dim h() As Byte

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            h = Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(SN & gVers))
            Return BitConverter.ToString(h).Replace("-", "").Substring(0, 14)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

End Module
