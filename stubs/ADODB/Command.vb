' Stand-in for ADODB (COM, with the Jet engine): a command whose "?" placeholders take the values
' of its parameters, in order.
Imports System.Collections.Generic

Namespace ADODB

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly Elenco As New List(Of Parameter)

        Public Sub Append(ByVal Object_ As Parameter)
            Elenco.Add(Object_)
        End Sub
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New Parameters

        ''' <summary>
        ''' Type, Direction and Size are ignored in this stub, while ADO's CreateParameter sets them
        ''' on the new parameter.
        ''' </summary>
        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Value = Value}
        End Function

        Public Function Execute() As Recordset
            Dim rs As New Recordset
            rs.Apri(ActiveConnection, CommandText, Parameters.Elenco.ConvertAll(Function(p) p.Value))
            Return rs
        End Function
    End Class

End Namespace
