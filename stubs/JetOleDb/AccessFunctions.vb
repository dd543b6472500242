' Stands in for the Access (Jet) expression functions that the program's SQL calls, which SQLite
' lacks: Len and Now.
Imports Mono.Data.Sqlite

Friend Module AccessFunctions
    Private m_Registered As Boolean

    ''' <summary>
    ''' SQLite functions are registered for every connection opened afterwards.
    ''' </summary>
    Public Sub Register()
        If m_Registered Then Return
        SqliteFunction.RegisterFunction(GetType(LenFunction))
        SqliteFunction.RegisterFunction(GetType(NowFunction))
        m_Registered = True
    End Sub

    ''' <summary>
    ''' Len(text): the number of characters; Null gives Null.
    ''' </summary>
    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class LenFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0)).Length
        End Function
    End Class

    ''' <summary>
    ''' Now(): the local date and time, in the text form that date columns are read back from.
    ''' </summary>
    <SqliteFunction(Name:="now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class NowFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End Function
    End Class
End Module
