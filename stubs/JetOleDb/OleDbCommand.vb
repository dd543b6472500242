' Stands in for System.Data.OleDb.OleDbCommand against the Jet engine. A CommandType.StoredProcedure
' command runs the saved query of that name, which the database keeps in its SavedQuery table
' (Name, SqlText with ? placeholders); the parameters are bound by position, as Jet binds those of
' an Access saved query.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class OleDbCommand
    Private ReadOnly m_Parameters As New OleDbParameterCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
        CommandText = cmdText
        Me.Connection = connection
    End Sub

    Public Property CommandText() As String
    Public Property Connection() As OleDbConnection
    Public Property CommandType() As CommandType = CommandType.Text

    Public ReadOnly Property Parameters() As OleDbParameterCollection
        Get
            Return m_Parameters
        End Get
    End Property

    Public Function ExecuteReader() As OleDbDataReader
        Return New OleDbDataReader(Run(Function(com) com.ExecuteReader()))
    End Function

    Public Function ExecuteNonQuery() As Integer
        Return Run(Function(com) com.ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' Jet takes a qualified name whose qualifier is no table of the query, such as c.projectid, as
    ''' the name of a field so called (a query's field "c.ProjectId"). SQLite reports such a name
    ''' as no such column; it is then bracketed as one name and the statement run again.
    ''' </summary>
    Private Function Run(Of T)(ByVal execute As Func(Of SqliteCommand, T)) As T
        Dim sql As String = StatementText()
        Do
            Try
                Return execute(MakeCommand(sql))
            Catch ex As SqliteException
                Dim m As Match = Regex.Match(ex.Message, "no such column: (\w+\.\w+)")
                If Not m.Success Then Throw
                Dim fieldName As String = m.Groups(1).Value
                Dim bracketed As String = Regex.Replace(sql, "(?<![\[\w.])" & Regex.Escape(fieldName) & "(?![\w\]])", _
                                                        "[" & fieldName & "]", RegexOptions.IgnoreCase)
                If bracketed = sql Then Throw
                sql = bracketed
            End Try
        Loop
    End Function

    Private Function StatementText() As String
        If CommandType <> CommandType.StoredProcedure Then Return CommandText
        Using com As New SqliteCommand("select SqlText from SavedQuery where Name = ?", Connection.Connection)
            com.Parameters.Add(New SqliteParameter With {.Value = CommandText})
            Dim sql As Object = com.ExecuteScalar()
            If sql Is Nothing OrElse IsDBNull(sql) Then
                Throw New InvalidOperationException("The Microsoft Jet database engine cannot find the input table or query '" & CommandText & "'.")
            End If
            Return CStr(sql)
        End Using
    End Function

    Private Function MakeCommand(ByVal sql As String) As SqliteCommand
        Dim com As New SqliteCommand(sql, Connection.Connection)
        For Each p As OleDbParameter In Parameters
            Dim value As Object = p.Value
            If value Is Nothing Then
                value = DBNull.Value
            ElseIf TypeOf value Is [Enum] Then
                value = Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()))
            End If
            com.Parameters.Add(New SqliteParameter With {.Value = value})
        Next
        Return com
    End Function
End Class
