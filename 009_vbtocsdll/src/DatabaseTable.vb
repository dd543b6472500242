''' <summary>
''' Base for table wrappers. The row is a Hashtable keyed by column name, and an Id of 0 marks a row
''' not yet stored.
''' </summary>
Public MustInherit Class DatabaseTable
    Inherits VBConverterObject

    Public MustOverride Function TableName() As String

    'This is the default constructor
    Public Sub New()
        MyBase.New()
        m_isChanged = False
        row = New System.Collections.Hashtable
    End Sub

    'Connect to a specific row of the table
    Public Sub New(ByVal id As Integer)
        MyBase.New()
        m_isChanged = False
        ' With id 0, ReadRow returns early and the row stays empty.
        row = New System.Collections.Hashtable
        ReadRow(id)
    End Sub

    'Use an existing row of the table
    Public Sub New(ByVal row As System.Collections.Hashtable)
        MyBase.New()
        m_isChanged = False
        Me.row = row
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return CInt(row("Id"))
        End Get
    End Property

    Private m_isChanged As Boolean
    Public Property IsChanged() As Boolean
        Get
            Return m_isChanged
        End Get
        Set(ByVal value As Boolean)
            m_isChanged = value
        End Set
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            If Id = 0 Then Return False
            Return True
        End Get
    End Property

    'This function loads a row into memory
    Public Sub ReadRow(ByVal id As Integer)
        If id = 0 Then Return
        row = ModDatabase.GetRow(TableName(), id)
        ' When no row comes back, execution breaks into the debugger and the row stays Nothing.
        If row Is Nothing Then System.Diagnostics.Debugger.Break()
    End Sub

    Public Property row() As System.Collections.Hashtable

    Public Property oldRow() As System.Collections.Hashtable

    Protected Sub SetRowValue(ByVal key As String, ByVal value As Object)
        'If the old row doesn't exist, copy over the current row
        '...this causes an overwrite on the next database update
        If IsNothing(oldRow) Then oldRow = CType(row.Clone, System.Collections.Hashtable)
        If row.Contains(key) Then
            Dim changed As Boolean
            Try
                ' Comparing Object values can throw for some types, so a failed comparison counts
                ' as a change.
                changed = row(key) <> value
            Catch
                changed = True
            End Try
            If changed Then
                row(key) = value
                IsChanged = True
            End If
        Else
            ' A column not yet in the row is added and counts as a change.
            row.Add(key, value)
            IsChanged = True
        End If
    End Sub

    Public ReadOnly Property IsAdd() As Boolean
        Get
            If Id = 0 Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property IsEdit() As Boolean
        Get
            Return Not IsAdd
        End Get
    End Property

    'Use this to delete a row
    Public Overridable Sub DeleteRow()
        ModDatabase.DeleteRow(TableName, Id)
    End Sub

    'Deletes all rows and resets the Ids to binary 0
    Public Sub DeleteAllRows()
        ModDatabase.DeleteAllRows(TableName)
    End Sub

    'Use this to change the database
    Public Overridable Function Update() As Integer
        ' Id 0 inserts and takes the new row's Id. Otherwise, with no oldRow there was no edit, so
        ' no database write is made and the current Id is returned.
        If IsAdd Then
            InsertRow(row, TableName)
            row("Id") = GetIdentity()
            Return Id
        Else
            'Store the id in case the update function changes it
            If IsNothing(oldRow) Then Return Id
            Dim rowId As Integer = Me.Id
            ModDatabase.UpdateRow(TableName, row, oldRow)
            ' Re-reads the row so the in-memory copy matches the database. Clearing oldRow makes
            ' the next edit take a fresh snapshot.
            Me.row = GetRow(TableName, rowId)
            oldRow = Nothing
            IsChanged = False
            Return rowId
        End If
    End Function

    'Use this to duplicate a row prior to editing
    Public Function DuplicateRow() As System.Collections.Hashtable
        Return CType(row.Clone, System.Collections.Hashtable)
    End Function

    'This function determines whether a particular row exists
    Public Function Exists(ByVal id As Integer) As Boolean
        Dim row As System.Collections.Hashtable
        row = GetRow(TableName, id)
        ' An empty Hashtable from GetRow means the row does not exist.
        If row.Count = 0 Then Return False
        Return True
    End Function
    Public Function Exists() As Boolean
        ' Checks only the in-memory Id and does not read the database.
        If Id = 0 Then Return False
        Return True
    End Function

End Class
