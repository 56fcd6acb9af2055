' Stand-in for ADODB (COM, with the Jet engine): Jet's functions that Zenverel's SQL uses, added to
' SQLite. Dates are 'dd/MM/yyyy' text, read in the current culture as Jet does.
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module DateJet
        Public Function Data(ByVal v As Object) As Date?
            If TypeOf v Is Date Then Return CDate(v)
            Dim d As Date
            If TypeOf v Is String AndAlso Date.TryParse(CStr(v), CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
            Return Nothing
        End Function
    End Module

    <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FunzioneYear
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Date? = Data(args(0))
            If d.HasValue Then Return d.Value.Year
            Return DBNull.Value
        End Function
    End Class

    ' Gives 'yyyy-MM-dd HH:mm:ss', which sorts and compares by date.
    <SqliteFunction(Name:="CDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FunzioneCDate
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Date? = Data(args(0))
            ' Text that can't be read as a date gives Null here, while Jet's CDate raises a
            ' type-mismatch error.
            If d.HasValue Then Return d.Value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return DBNull.Value
        End Function
    End Class

    <SqliteFunction(Name:="CSTR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FunzioneCStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Convert.ToString(args(0), CultureInfo.CurrentCulture)
        End Function
    End Class

    <SqliteFunction(Name:="JET_ISNULL", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FunzioneIsNull
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' Jet's IsNull gives True as -1, but this one gives 1 for null and 0 otherwise.
            Return If(args(0) Is Nothing OrElse TypeOf args(0) Is DBNull, 1, 0)
        End Function
    End Class

End Namespace
