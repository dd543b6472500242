' Stands in for System.Data.OleDb.OleDbConnection with the Microsoft.Jet.OLEDB.4.0 provider: the
' connection string's Data Source (the .mdb file) is opened as a SQLite database through
' Mono.Data.Sqlite.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Public Class OleDbConnection
    Private m_Con As SqliteConnection

    Public Sub New()
    End Sub

    Public Sub New(ByVal connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    Public Property ConnectionString() As String

    Friend ReadOnly Property Connection() As SqliteConnection
        Get
            Return m_Con
        End Get
    End Property

    ''' <summary>
    ''' The Data Source, quoted or not, is taken relative to the current directory at the time of
    ''' Open, as Jet does. A missing file fails here, as with Jet, instead of creating an empty one.
    ''' </summary>
    Public Sub Open()
        Dim cs As New DbConnectionStringBuilder
        cs.ConnectionString = ConnectionString
        Dim fileName As String = Path.GetFullPath(CStr(cs("Data Source")))
        If Not File.Exists(fileName) Then
            Throw New FileNotFoundException("Could not find file '" & fileName & "'.", fileName)
        End If
        AccessFunctions.Register()
        Dim sqlite As New SqliteConnectionStringBuilder
        sqlite.DataSource = fileName
        m_Con = New SqliteConnection(sqlite.ConnectionString)
        m_Con.Open()
    End Sub

    Public Sub Close()
        If m_Con IsNot Nothing Then
            m_Con.Close()
            m_Con = Nothing
        End If
    End Sub
End Class
