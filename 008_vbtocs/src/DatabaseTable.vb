''' <summary>
''' Base class for a record of one database table, whose columns live in a Hashtable keyed by column
''' name, with the key Id identifying the row. A record whose Id is 0 counts as new, so Update
''' inserts it and stores the generated identity. SetRowValue snapshots the row into oldRow before
''' the first change, and Update uses that snapshot to decide whether an edit must be written.
''' Subclasses supply TableName.
''' </summary>
Public MustInherit Class DatabaseTable
    Inherits VBConverterObject
    Private m_row As System.Collections.Hashtable
    Private m_oldRow As System.Collections.Hashtable
    Private m_isChanged As Boolean = False
    Public MustOverride Function TableName() As String

    Public Sub New()
        row = New System.Collections.Hashtable
    End Sub
    Public Sub New(ByVal id As Integer)
        row = New System.Collections.Hashtable
        ReadRow(id)
    End Sub
    Public Sub New(ByVal row As System.Collections.Hashtable)
        Me.row = row
    End Sub
    ReadOnly Property Id() As Integer
        Get
            ' A missing Id key reads as Nothing, which CInt turns into 0, so a fresh row counts as
            ' not yet stored.
            Return CInt(row("Id"))
        End Get
    End Property
    Property IsChanged() As Boolean
        Get
            Return m_isChanged
        End Get
        Set(ByVal Value As Boolean)
            m_isChanged = Value
        End Set
    End Property
    ReadOnly Property IsValid() As Boolean
        Get
            If Id = 0 Then Return False
            Return True
        End Get
    End Property
    Sub ReadRow(ByVal id As Integer)
        ' An id of 0 leaves the row empty, so the record stays in add mode.
        If id = 0 Then Exit Sub
        row = GetRow(TableName(), id)
        If row Is Nothing Then Stop
    End Sub
    Property row() As System.Collections.Hashtable
        Get
            Return m_row
        End Get
        Set(ByVal Value As System.Collections.Hashtable)
            m_row = Value
        End Set
    End Property

    Property oldRow() As System.Collections.Hashtable
        Get
            Return m_oldRow
        End Get
        Set(ByVal Value As System.Collections.Hashtable)
            m_oldRow = Value
        End Set
    End Property

    Protected Sub SetRowValue(ByVal key As String, ByVal value As Object)
        ' The first change clones the current row, keeping the values Update needs for the edit;
        ' later changes keep that first snapshot.
        If IsNothing(oldRow) Then oldRow = CType(row.Clone(), System.Collections.Hashtable)
        If row.Contains(key) Then
            Dim updateNeeded As Boolean
            ' Comparing arbitrary objects can throw, for example on types that cannot be compared,
            ' and the value is then written anyway.
            Try
                updateNeeded = Not (row(key) = value)
            Catch
                updateNeeded = True
            End Try
            If updateNeeded Then
                row(key) = value
                IsChanged = True
            End If
        Else
            row.Add(key, value)
            IsChanged = True
        End If
    End Sub

    ReadOnly Property IsAdd() As Boolean
        Get
            If Id = 0 Then Return True
            Return False
        End Get
    End Property
    ReadOnly Property IsEdit() As Boolean
        Get
            Return Not (IsAdd)
        End Get
    End Property
    Overridable Sub DeleteRow()
        ModDatabase.DeleteRow(TableName, Id)
    End Sub
    Sub DeleteAllRows()
        ModDatabase.DeleteAllRows(TableName)
    End Sub
    Overridable Function Update() As Integer
        Dim rowId As Integer
        If IsAdd Then
            InsertRow(row, TableName)
            ' After the insert, the new identity is read back and stored, so the record turns from
            ' add mode into edit mode.
            rowId = GetIdentity()
            row("Id") = rowId
        Else
            ' Without a snapshot, no SetRowValue has run since the last save, so nothing is
            ' written.
            If IsNothing(oldRow) Then Return Id
            rowId = Me.Id
            UpdateRow(TableName, row, oldRow)
            ' Reloading picks up any values the database set; clearing the snapshot and the flag
            ' then starts a fresh edit cycle.
            row = ModDatabase.GetRow(TableName, rowId)
            oldRow = Nothing
            IsChanged = False
        End If
        Return rowId
    End Function

    Function DuplicateRow() As System.Collections.Hashtable
        ' Hashtable.Clone is shallow: the copy has its own keys but shares the value objects.
        Return CType(row.Clone(), System.Collections.Hashtable)
    End Function

    Function Exists(ByVal id As Integer) As Boolean
        Dim hOK As System.Collections.Hashtable = GetRow(TableName, id)
        If hOK.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Function Exists() As Boolean
        If Id = 0 Then Return False
        Return True
    End Function
End Class
