' Stand-in for ADODB (COM, with the Jet engine): the fields of a recordset, read and written on
' its current row.
Imports System.Collections.Generic

Namespace ADODB

    Public Class Field
        Private ReadOnly mRs As Recordset
        Private ReadOnly mIndice As Integer
        Public ReadOnly Property Name As String
        Friend ReadOnly Tipo As DataTypeEnum

        Friend Sub New(ByVal rs As Recordset, ByVal Indice As Integer, ByVal Nome As String, ByVal Tipo As DataTypeEnum)
            mRs = rs
            mIndice = Indice
            Name = Nome
            Me.Tipo = Tipo
        End Sub

        Public Property Value As Object
            Get
                Return mRs.Corrente().Valori(mIndice)
            End Get
            Set(ByVal v As Object)
                mRs.ImpostaValore(mIndice, v)
            End Set
        End Property

        Public ReadOnly Property OriginalValue As Object
            Get
                Return mRs.Corrente().Originali(mIndice)
            End Get
        End Property

        Public ReadOnly Property UnderlyingValue As Object
            Get
                Return mRs.Corrente().Sottostanti(mIndice)
            End Get
        End Property
    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly mRs As Recordset
        Private ReadOnly mCampi As New List(Of Field)

        Friend Sub New(ByVal rs As Recordset)
            mRs = rs
        End Sub

        Friend Sub Svuota()
            mCampi.Clear()
        End Sub

        Friend Sub Aggiungi(ByVal Nome As String, ByVal Tipo As DataTypeEnum)
            mCampi.Add(New Field(mRs, mCampi.Count, Nome, Tipo))
        End Sub

        Friend Function Indice(ByVal Nome As String) As Integer
            Return mCampi.FindIndex(Function(f) String.Equals(f.Name, Nome, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' DefinedSize is ignored here, while ADO gives the appended field that size.
        ''' </summary>
        Public Sub Append(ByVal Name As String, ByVal Type As DataTypeEnum, Optional ByVal DefinedSize As Integer = 0)
            mRs.CampoAggiunto()
            Aggiungi(Name, Type)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mCampi.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim i As Integer = If(TypeOf Index Is String, Indice(CStr(Index)), CInt(Index))
                If i < 0 OrElse i >= mCampi.Count Then Throw Errore("Impossibile trovare l'elemento '" & CStr(Index) & "' nell'insieme corrispondente al nome o al numero richiesto.", &H800A0CC1)
                Return mCampi(i)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mCampi.GetEnumerator()
        End Function
    End Class

End Namespace
