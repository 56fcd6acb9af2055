' Stand-in for the three kernel32 calls that Zenverel makes (Windows DLLs are not to be had here):
' reading and writing a key of an .ini file, and the type of a drive root.
Imports System.Collections.Generic
Imports System.IO

Namespace Kernel32

    Public Module Kernel32Calls

        Private Const DRIVE_NO_ROOT_DIR As Integer = 1
        Private Const DRIVE_FIXED As Integer = 3

        ' Windows paths use "\": the file system here uses "/".
        Private Function Percorso(ByVal lpFileName As String) As String
            Return lpFileName.Replace("\", "/")
        End Function

        ' Index of the line "key=value" of [section], -1 when absent; fine is the line where the
        ' section ends (where a new key goes), -1 when the section is absent.
        Private Function CercaChiave(ByVal righe As List(Of String), ByVal sezione As String, ByVal chiave As String, ByRef fine As Integer) As Integer
            Dim dentro As Boolean = False
            fine = -1
            For i As Integer = 0 To righe.Count - 1
                Dim r As String = righe(i).Trim()
                If r.StartsWith("[") AndAlso r.EndsWith("]") Then
                    If dentro Then Return -1
                    dentro = String.Equals(r.Substring(1, r.Length - 2).Trim(), sezione, StringComparison.OrdinalIgnoreCase)
                    If dentro Then fine = i + 1
                ElseIf dentro Then
                    If r <> "" Then fine = i + 1
                    Dim p As Integer = r.IndexOf("="c)
                    If p > 0 AndAlso String.Equals(r.Substring(0, p).Trim(), chiave, StringComparison.OrdinalIgnoreCase) Then Return i
                End If
            Next
            Return -1
        End Function

        Public Function GetPrivateProfileStringByKeyName(ByVal lpApplicationName As String, ByVal lpszKey As String, ByVal lpszDefault As String, ByRef lpszReturnBuffer As String, ByVal cchReturnBuffer As Integer, ByVal lpszFile As String) As Integer
            Dim valore As String = lpszDefault
            Dim fine As Integer
            If File.Exists(Percorso(lpszFile)) Then
                Dim righe As New List(Of String)(File.ReadAllLines(Percorso(lpszFile)))
                Dim i As Integer = CercaChiave(righe, lpApplicationName, lpszKey, fine)
                If i >= 0 Then valore = righe(i).Substring(righe(i).IndexOf("="c) + 1).Trim()
            End If
            If valore Is Nothing Then valore = ""
            If valore.Length > cchReturnBuffer - 1 Then valore = valore.Substring(0, Math.Max(cchReturnBuffer - 1, 0))
            lpszReturnBuffer = valore & New String(Chr(0), Math.Max(cchReturnBuffer - valore.Length, 0))
            Return valore.Length
        End Function

        Public Function WritePrivateProfileStringByKeyName(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lplFileName As String) As Integer
            Try
                Dim righe As New List(Of String)
                Dim fine As Integer
                If File.Exists(Percorso(lplFileName)) Then righe.AddRange(File.ReadAllLines(Percorso(lplFileName)))
                Dim i As Integer = CercaChiave(righe, lpApplicationName, lpKeyName, fine)
                If i >= 0 Then
                    righe(i) = lpKeyName & "=" & lpString
                ElseIf fine >= 0 Then
                    righe.Insert(fine, lpKeyName & "=" & lpString)
                Else
                    righe.Add("[" & lpApplicationName & "]")
                    righe.Add(lpKeyName & "=" & lpString)
                End If
                File.WriteAllLines(Percorso(lplFileName), righe.ToArray())
                Return 1
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Public Function GetDriveType(ByVal nDrive As String) As Integer
            ' No drive letters here: one names a root that this machine does not have.
            If nDrive Like "[A-Za-z]:*" Then Return DRIVE_NO_ROOT_DIR
            If nDrive = "" OrElse Directory.Exists(Percorso(nDrive)) Then Return DRIVE_FIXED
            Return DRIVE_NO_ROOT_DIR
        End Function

    End Module

End Namespace
