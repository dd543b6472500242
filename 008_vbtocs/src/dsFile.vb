' A typed DataSet holding one table, File, whose rows carry a project id, file name, action text,
' several integer counts and a creation date. dsFile owns and caches a FileDataTable. That table
' builds FileRow objects through NewRowFromBuilder, and every FileRow property reads or writes
' through column references cached on the table. Whenever the table set is rebuilt, the cached
' references must be re-bound by InitVars. This happens after deserialization, XML loading,
' cloning, or removal of a table or relation; until then they can point at stale or missing
' objects. Row change and delete notifications from the table are re-raised as typed events
' carrying a FileRow.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO

<Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.ToolboxItem(True)> _
Public Class dsFile
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the File table. InitClass sets it, and InitVars refreshes it from Tables
    ''' by name, so it is Nothing whenever no table named File is present.
    ''' </summary>
    Private tableFile As FileDataTable

    ''' <summary>
    ''' The default schema is built before the handler is attached, so the initial table addition
    ''' does not trigger a re-bind.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Deserialization constructor. If the serialized info holds an XmlSchema string, the schema is
    ''' rebuilt from it; otherwise the default schema is built. GetSerializationData then loads the
    ''' data into whichever schema is in place.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New()
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If Not (strSchema Is Nothing) Then
            ' The schema is read into a scratch DataSet first, so its settings and tables can be
            ' copied into this typed instance.
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            If Not (ds.Tables("File") Is Nothing) Then
                ' The copy constructor brings over only table-level settings and no columns; the
                ' columns arrive through the Merge below.
                Tables.Add(New FileDataTable(ds.Tables("File")))
            End If
            DataSetName = ds.DataSetName
            Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Locale = ds.Locale
            CaseSensitive = ds.CaseSensitive
            EnforceConstraints = ds.EnforceConstraints
            ' With MissingSchemaAction.Add, Merge adds the columns and constraints from the
            ' scratch set to the typed File table. This must come before InitVars, which looks the
            ' columns up by name.
            Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            InitClass()
        End If
        ' Runs only after the schema is complete, so the incoming data has columns to land in.
        GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Typed access to the File table; this returns the cached field, so it can be Nothing after
    ''' the table has been removed.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property File() As FileDataTable
        Get
            Return Me.tableFile
        End Get
    End Property

    ''' <summary>
    ''' The base clone copies the structure into a new dsFile. InitVars is then needed so the copy's
    ''' cached field refers to the copy's own File table rather than being left unset.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As dsFile = CType(MyBase.Clone, dsFile)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False tells designer serialization not to write the Tables collection; the table
    ''' is exposed through the File property instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False likewise keeps the Relations collection out of designer serialization.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reset clears the current contents first. The XML is read into a scratch DataSet, and then
    ''' the same steps as the deserialization constructor follow: copy the File table, take over the
    ''' set-level settings, merge, and re-bind.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        Reset()
        Dim ds As DataSet = New DataSet()
        ds.ReadXml(reader)
        If Not (ds.Tables("File") Is Nothing) Then
            Tables.Add(New FileDataTable(ds.Tables("File")))
        End If
        DataSetName = ds.DataSetName
        Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Locale = ds.Locale
        CaseSensitive = ds.CaseSensitive
        EnforceConstraints = ds.EnforceConstraints
        Merge(ds, False, System.Data.MissingSchemaAction.Add)
        InitVars()
    End Sub

    ''' <summary>
    ''' The schema is written to an in-memory stream and parsed back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As MemoryStream = New MemoryStream()
        WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds after writing; otherwise the reader would start at the end of the stream and
        ' find no schema.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Re-binds the cached table by name. When no File table exists, the field becomes Nothing and
    ''' the table-level re-bind is skipped.
    ''' </summary>
    Friend Sub InitVars()
        Me.tableFile = CType(Tables("File"), FileDataTable)
        If Not (Me.tableFile Is Nothing) Then
            Me.tableFile.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Default schema: the dataset name, an empty prefix, a fixed namespace, an en-US locale,
    ''' case-insensitive string comparison, enforced constraints, and a new File table complete with
    ''' its columns.
    ''' </summary>
    Private Sub InitClass()
        DataSetName = "dsFile"
        Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsFile.xsd"
        Locale = New System.Globalization.CultureInfo("en-US")
        CaseSensitive = False
        EnforceConstraints = True
        Me.tableFile = New FileDataTable()
        Tables.Add(Me.tableFile)
    End Sub

    ''' <summary>
    ''' Returning False keeps the File property itself out of designer serialization.
    ''' </summary>
    Private Function ShouldSerializeFile() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals trigger a re-bind, so the cached field never keeps pointing at a table that is
    ''' no longer in the set; additions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Signature shared by the four typed row events of FileDataTable.
    ''' </summary>
    Public Delegate Sub FileRowChangeEventHandler(ByVal sender As Object, ByVal e As FileRowChangeEvent)

    ''' <summary>
    ''' The File table: nine columns in a fixed order, with ID as an auto-incremented primary key.
    ''' Row events are re-raised as typed events.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class FileDataTable
        Inherits DataTable
        Implements IEnumerable

        ''' <summary>
        ''' Column references cached for FileRow's accessors. InitClass sets them when the table is
        ''' built fresh, and InitVars sets them by name lookup otherwise.
        ''' </summary>
        Private columnID As System.Data.DataColumn
        Private columnProjectId As DataColumn
        Private columnFileName As DataColumn
        Private columnAction As DataColumn
        Private columnVbLines As DataColumn
        Private columnCsLines As DataColumn
        Private columnErrors As DataColumn
        Private columnPctAccurate As DataColumn
        Private columnCreatedDate As DataColumn

        ''' <summary>
        ''' Creates the table named File and builds all of its columns and its key.
        ''' </summary>
        Friend Sub New()
            MyBase.New("File")
            InitClass()
        End Sub

        ''' <summary>
        ''' Copies settings from an existing table without creating columns. Case sensitivity,
        ''' locale and namespace are copied only where they differ from the source's DataSet, so
        ''' otherwise they follow the owning set. The source must belong to a DataSet, because its
        ''' DataSet's settings are read.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names, not by object identity.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Prefix = table.Prefix
            MinimumCapacity = table.MinimumCapacity
            DisplayExpression = table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ' Get the column which serves as an indexing column
        Friend ReadOnly Property IDColumn() As System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property
        Friend ReadOnly Property ProjectIdColumn() As DataColumn
            Get
                Return Me.columnProjectId
            End Get
        End Property
        Friend ReadOnly Property FileNameColumn() As DataColumn
            Get
                Return Me.columnFileName
            End Get
        End Property
        Friend ReadOnly Property ActionColumn() As DataColumn
            Get
                Return Me.columnAction
            End Get
        End Property
        Friend ReadOnly Property VbLinesColumn() As DataColumn
            Get
                Return Me.columnVbLines
            End Get
        End Property
        Friend ReadOnly Property CsLinesColumn() As DataColumn
            Get
                Return Me.columnCsLines
            End Get
        End Property
        Friend ReadOnly Property ErrorsColumn() As DataColumn
            Get
                Return Me.columnErrors
            End Get
        End Property
        Friend ReadOnly Property PctAccurateColumn() As DataColumn
            Get
                Return Me.columnPctAccurate
            End Get
        End Property
        Friend ReadOnly Property CreatedDateColumn() As DataColumn
            Get
                Return Me.columnCreatedDate
            End Get
        End Property

        ''' <summary>
        ''' Positional access into Rows, cast to FileRow; an index outside 0 to Count - 1 fails
        ''' inside Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As FileRow
            Get
                Return CType(Me.Rows(index), FileRow)
            End Get
        End Property

        ''' <summary>
        ''' Each of the four events is raised by the matching On override, and only while at least
        ''' one handler is attached.
        ''' </summary>
        Public Event FileRowChanging As FileRowChangeEventHandler

        Public Event FileRowDeleting As FileRowChangeEventHandler

        Public Event FileRowDeleted As FileRowChangeEventHandler

        Public Event FileRowChanged As FileRowChangeEventHandler

        ''' <summary>
        ''' Adds a row made by NewFileRow on this table; the row is added as it is, so its ID comes
        ''' from auto-increment unless it was already set.
        ''' </summary>
        Public Overloads Sub AddFileRow(ByVal row As FileRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and adds a row in one step, returning the added row so the caller can read
        ''' its assigned ID.
        ''' </summary>
        Public Overloads Function AddFileRow(ByVal ProjectId As Integer, _
                                             ByVal FileName As String, _
                                             ByVal Action As String, _
                                             ByVal VbLines As Integer, _
                                             ByVal CsLines As Integer, _
                                             ByVal Errors As Integer, _
                                             ByVal PctAccurate As Integer, _
                                             ByVal CreatedDate As Date) As FileRow
            Dim rowFileRow As FileRow = CType(Me.NewRow, FileRow)
            ' The array order must match the column order set in InitClass. Slot 0 is Nothing so
            ' the auto-increment ID supplies the value: with the default seed of 0 and step of 1,
            ' the first row added to an empty table gets ID 0 and the next gets 1.
            rowFileRow.ItemArray = New Object() {Nothing, _
                                                 ProjectId, _
                                                 FileName, _
                                                 Action, _
                                                 VbLines, _
                                                 CsLines, _
                                                 Errors, _
                                                 PctAccurate, _
                                                 CreatedDate}
            Me.Rows.Add(rowFileRow)
            Return rowFileRow
        End Function

        ''' <summary>
        ''' Looks up by primary key, which is ID because of the primary-key constraint made in
        ''' InitClass; no match gives Nothing.
        ''' </summary>
        Public Function FindByID(ByVal ID As Integer) As FileRow
            Return CType(Me.Rows.Find(New Object() {ID}), FileRow)
        End Function

        ''' <summary>
        ''' Enumerates Rows directly, so each item is a DataRow that is a FileRow instance.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' As with the dataset clone, the copy needs InitVars so its cached columns refer to its
        ''' own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As FileDataTable = CType(MyBase.Clone, FileDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets the base class create a FileDataTable, rather than a plain DataTable, when it
        ''' builds copies.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New FileDataTable()
        End Function

        ''' <summary>
        ''' Looks each column up by name; the column collection returns Nothing for a missing name,
        ''' so the corresponding field becomes Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnProjectId = MyBase.Columns("ProjectId")
            Me.columnFileName = MyBase.Columns("FileName")
            Me.columnAction = MyBase.Columns("Action")
            Me.columnVbLines = MyBase.Columns("VbLines")
            Me.columnCsLines = MyBase.Columns("CsLines")
            Me.columnErrors = MyBase.Columns("Errors")
            Me.columnPctAccurate = MyBase.Columns("PctAccurate")
            Me.columnCreatedDate = MyBase.Columns("CreatedDate")
        End Sub

        ''' <summary>
        ''' Column order here fixes the ItemArray layout used by AddFileRow; insert or move columns
        ''' only together with that array.
        ''' </summary>
        Private Sub InitClass()
            columnID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnID)
            columnProjectId = New DataColumn("ProjectId", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnProjectId)
            columnFileName = New DataColumn("FileName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnFileName)
            columnAction = New DataColumn("Action", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnAction)
            columnVbLines = New DataColumn("VbLines", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnVbLines)
            columnCsLines = New DataColumn("CsLines", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnCsLines)
            columnErrors = New DataColumn("Errors", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnErrors)
            columnPctAccurate = New DataColumn("PctAccurate", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnPctAccurate)
            columnCreatedDate = New DataColumn("CreatedDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(columnCreatedDate)
            ' The final True makes this unique constraint the primary key, which Rows.Find in
            ' FindByID depends on.
            Constraints.Add(New UniqueConstraint("Constraint1", New DataColumn() {columnID}, True))
            ' ID is generated, never null, read-only and unique, so callers leave it to the table
            ' instead of assigning it.
            columnID.AutoIncrement = True
            columnID.AllowDBNull = False
            columnID.ReadOnly = True
            columnID.Unique = True
        End Sub

        ''' <summary>
        ''' Returns a detached row with the table's columns; it belongs to the table only after
        ''' AddFileRow.
        ''' </summary>
        Public Function NewFileRow() As FileRow
            Return CType(Me.NewRow, FileRow)
        End Function

        ''' <summary>
        ''' Makes NewRow build FileRow objects, which is what lets every CType to FileRow in this
        ''' class succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New FileRow(builder)
        End Function

        ''' <summary>
        ''' Reports FileRow as the row type, matching what NewRowFromBuilder builds.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(FileRow)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event wraps the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If Not (Me.FileRowChangedEvent Is Nothing) Then
                RaiseEvent FileRowChanged(Me, New FileRowChangeEvent(CType(e.Row, FileRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If Not (Me.FileRowChangingEvent Is Nothing) Then
                RaiseEvent FileRowChanging(Me, New FileRowChangeEvent(CType(e.Row, FileRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If Not (Me.FileRowDeletedEvent Is Nothing) Then
                RaiseEvent FileRowDeleted(Me, New FileRowChangeEvent(CType(e.Row, FileRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If Not (Me.FileRowDeletingEvent Is Nothing) Then
                RaiseEvent FileRowDeleting(Me, New FileRowChangeEvent(CType(e.Row, FileRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Removes the row from the collection rather than just marking it deleted.
        ''' </summary>
        Public Sub RemoveFileRow(ByVal row As FileRow)
            Me.Rows.Remove(row)
        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Each property reads or writes through the column references cached on the owning
    ''' FileDataTable, so that table's InitVars must have run.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class FileRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table, captured once at construction for use as the column lookup.
        ''' </summary>
        Private tableFile As FileDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableFile = CType(Me.Table, FileDataTable)
        End Sub

        ''' <summary>
        ''' No DBNull handling is needed here, because the ID column does not allow nulls.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableFile.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.IDColumn) = Value
            End Set
        End Property
        ''' <summary>
        ''' A DBNull cell fails the Integer cast with InvalidCastException, which is rethrown as
        ''' StrongTypingException. Callers should check IsProjectIdNull first; each getter below
        ''' follows the same rule for its own column.
        ''' </summary>
        Public Property ProjectId() As Integer
            Get
                Try
                    Return CType(Me(Me.tableFile.ProjectIdColumn), Integer)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.ProjectIdColumn) = Value
            End Set
        End Property
        Public Property FileName() As String
            Get
                Try
                    Return CType(Me(Me.tableFile.FileNameColumn), String)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableFile.FileNameColumn) = Value
            End Set
        End Property
        Public Property Action() As String
            Get
                Try
                    Return CType(Me(Me.tableFile.ActionColumn), String)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableFile.ActionColumn) = Value
            End Set
        End Property
        Public Property VbLines() As Integer
            Get
                Try
                    Return CType(Me(Me.tableFile.VbLinesColumn), Integer)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.VbLinesColumn) = Value
            End Set
        End Property
        Public Property CsLines() As Integer
            Get
                Try
                    Return CType(Me(Me.tableFile.CsLinesColumn), Integer)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.CsLinesColumn) = Value
            End Set
        End Property
        Public Property Errors() As Integer
            Get
                Try
                    Return CType(Me(Me.tableFile.ErrorsColumn), Integer)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.ErrorsColumn) = Value
            End Set
        End Property
        Public Property PctAccurate() As Integer
            Get
                Try
                    Return CType(Me(Me.tableFile.PctAccurateColumn), Integer)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableFile.PctAccurateColumn) = Value
            End Set
        End Property
        ''' <summary>
        ''' Same pattern with a Date conversion; an unset creation date throws StrongTypingException
        ''' rather than returning a default date.
        ''' </summary>
        Public Property CreatedDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableFile.CreatedDateColumn), Date)
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.tableFile.CreatedDateColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Each Is...Null and Set...Null pair checks or stores DBNull for one column. After a
        ''' Set...Null call, the matching getter throws until a real value is assigned.
        ''' </summary>
        Public Function IsProjectIdNull() As Boolean
            Return Me.IsNull(Me.tableFile.ProjectIdColumn)
        End Function

        Public Sub SetProjectIdNull()
            Me(Me.tableFile.ProjectIdColumn) = System.Convert.DBNull
        End Sub

        Public Function IsFileNameNull() As Boolean
            Return Me.IsNull(Me.tableFile.FileNameColumn)
        End Function

        Public Sub SetFileNameNull()
            Me(Me.tableFile.FileNameColumn) = System.Convert.DBNull
        End Sub

        Public Function IsActionNull() As Boolean
            Return Me.IsNull(Me.tableFile.ActionColumn)
        End Function

        Public Sub SetActionNull()
            Me(Me.tableFile.ActionColumn) = System.Convert.DBNull
        End Sub

        Public Function IsVbLinesNull() As Boolean
            Return Me.IsNull(Me.tableFile.VbLinesColumn)
        End Function

        Public Sub SetVbLinesNull()
            Me(Me.tableFile.VbLinesColumn) = System.Convert.DBNull
        End Sub

        Public Function IsCsLinesNull() As Boolean
            Return Me.IsNull(Me.tableFile.CsLinesColumn)
        End Function

        Public Sub SetCsLinesNull()
            Me(Me.tableFile.CsLinesColumn) = System.Convert.DBNull
        End Sub

        Public Function IsErrorsNull() As Boolean
            Return Me.IsNull(Me.tableFile.ErrorsColumn)
        End Function

        Public Sub SetErrorsNull()
            Me(Me.tableFile.ErrorsColumn) = System.Convert.DBNull
        End Sub

        Public Function IsPctAccurateNull() As Boolean
            Return Me.IsNull(Me.tableFile.PctAccurateColumn)
        End Function

        Public Sub SetPctAccurateNull()
            Me(Me.tableFile.PctAccurateColumn) = System.Convert.DBNull
        End Sub

        Public Function IsCreatedDateNull() As Boolean
            Return Me.IsNull(Me.tableFile.CreatedDateColumn)
        End Function

        Public Sub SetCreatedDateNull()
            Me(Me.tableFile.CreatedDateColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event data for the typed row events: the affected row and the DataRowAction, both fixed at
    ''' construction and exposed read-only.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class FileRowChangeEvent
        Inherits EventArgs

        Private eventRow As FileRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As FileRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As FileRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
