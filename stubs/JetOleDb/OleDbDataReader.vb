' Stands in for System.Data.OleDb.OleDbDataReader over a Jet database: reads a SQLite result and
' gives its values as Jet does. Whole numbers come back as Int32 (Jet's Long), Yes/No columns as
' Boolean, and GetDataTypeName gives the OLE DB type names (DBTYPE_I4, DBTYPE_WVARCHAR ...).
Imports Mono.Data.Sqlite

Public Class OleDbDataReader
    Private ReadOnly m_Reader As SqliteDataReader

    Friend Sub New(ByVal reader As SqliteDataReader)
        m_Reader = reader
    End Sub

    Public Function Read() As Boolean
        Return m_Reader.Read()
    End Function

    Public Sub Close()
        m_Reader.Close()
    End Sub

    Public ReadOnly Property HasRows() As Boolean
        Get
            Return m_Reader.HasRows
        End Get
    End Property

    Public ReadOnly Property FieldCount() As Integer
        Get
            Return m_Reader.FieldCount
        End Get
    End Property

    Public Function GetName(ByVal ordinal As Integer) As String
        Return m_Reader.GetName(ordinal)
    End Function

    Public Function GetValue(ByVal ordinal As Integer) As Object
        Dim value As Object = m_Reader.GetValue(ordinal)
        If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then
            value = CInt(value)
        End If
        If GetDataTypeName(ordinal) = "DBTYPE_BOOL" AndAlso Not IsDBNull(value) Then
            value = CBool(value)
        End If
        Return value
    End Function

    Public Function GetInt32(ByVal ordinal As Integer) As Integer
        Return DirectCast(GetValue(ordinal), Integer)
    End Function

    Public Function GetString(ByVal ordinal As Integer) As String
        Return DirectCast(GetValue(ordinal), String)
    End Function

    Public Function GetBoolean(ByVal ordinal As Integer) As Boolean
        Return DirectCast(GetValue(ordinal), Boolean)
    End Function

    ''' <summary>
    ''' The OLE DB name of the column's Access type, from its declared type; a computed column takes
    ''' the type of its value.
    ''' </summary>
    Public Function GetDataTypeName(ByVal ordinal As Integer) As String
        Dim declared As String = m_Reader.GetDataTypeName(ordinal).ToUpper()
        If declared = "" Then declared = m_Reader.GetFieldType(ordinal).Name.ToUpper()
        If declared.Contains("BOOL") OrElse declared.Contains("YESNO") OrElse declared = "BIT" Then Return "DBTYPE_BOOL"
        If declared.Contains("INT") OrElse declared.Contains("COUNTER") OrElse declared = "LONG" Then Return "DBTYPE_I4"
        If declared.Contains("LONGTEXT") OrElse declared.Contains("MEMO") Then Return "DBTYPE_WLONGVARCHAR"
        If declared.Contains("CHAR") OrElse declared.Contains("TEXT") OrElse declared.Contains("STRING") Then Return "DBTYPE_WVARCHAR"
        If declared.Contains("DOUB") OrElse declared.Contains("REAL") OrElse declared.Contains("FLOA") Then Return "DBTYPE_R8"
        If declared.Contains("DATE") OrElse declared.Contains("TIME") Then Return "DBTYPE_DATE"
        Return "DBTYPE_VARIANT"
    End Function
End Class
