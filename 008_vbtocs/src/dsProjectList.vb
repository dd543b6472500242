' Provides a typed DataSet with one table, ProjectList, whose rows hold an auto-numbered ID, a
' Name and four integer counts: VBLines, CsLines, Errors and PctAccurate. The nested
' ProjectListDataTable defines the columns and keeps a reference to each one. ProjectListRow reads
' and writes through those references, and ProjectListRowChangeEvent carries the row and action
' for the table's typed change events. Whenever the schema is rebuilt from elsewhere
' (deserialization, ReadXmlSerializable, Clone or removal of a table), InitVars must run again so
' the cached table and column references point at the current objects. The SchemaChanged handler
' and each override do this.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.IO
Imports System.Xml




''' <summary>
''' DebuggerStepThrough makes the debugger step over this class's members. DesignerCategory("code")
''' opens the file in the code view instead of a designer.
''' </summary>
<Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.ToolboxItem(True), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class dsProjectList
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to Tables("ProjectList"). InitVars keeps it current, and it is
    ''' Nothing whenever no table of that name exists.
    ''' </summary>
    Private tableProjectList As ProjectListDataTable

    ''' <summary>
    ''' InitClass builds the default schema first. The handlers are then attached so that a later
    ''' removal from Tables or Relations refreshes the cached references.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
        AddHandler Me.Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
    End Sub

    ''' <summary>
    ''' Deserialization constructor. A schema string stored under "XmlSchema" is loaded into a
    ''' temporary DataSet and then copied into this one. With no stored schema, the default schema
    ''' from InitClass is used. In both cases GetSerializationData loads the serialized contents
    ''' afterwards.
    ''' </summary>
    Protected Sub New(ByVal info As _
            System.Runtime.Serialization.SerializationInfo, _
            ByVal context As _
            System.Runtime.Serialization.StreamingContext)
        MyBase.New()
        Dim strSchema As String
        strSchema = _
            info.GetValue("XmlSchema", GetType(String))
        If Not (strSchema Is Nothing) Then
            Dim ds As DataSet
            ds = New DataSet
            ds.ReadXmlSchema(New XmlTextReader _
                (New StringReader(strSchema)))
            ' The typed table is added before Merge, so the merge fills a ProjectListDataTable
            ' that already has this name instead of adding a plain DataTable.
            If Not (ds.Tables("ProjectList") Is _
                    Nothing) Then
                Me.Tables.Add(New _
                ProjectListDataTable(ds.Tables("ProjectList")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The ProjectListDataTable(DataTable) constructor copies no columns. Merge with
            ' MissingSchemaAction.Add supplies them, and with preserveChanges False it also brings
            ' across any rows.
            Me.Merge(ds, False, _
                System.Data.MissingSchemaAction.Add)
            ' Must come after Merge, because the columns did not exist when the typed table was
            ' constructed and its column fields are still Nothing.
            Me.InitVars()
        Else
            Me.InitClass()
        End If
        Me.GetSerializationData(info, context)
        AddHandler Me.Tables.CollectionChanged, _
            AddressOf Me.SchemaChanged
        AddHandler _
        Me.Relations.CollectionChanged, AddressOf _
                    Me.SchemaChanged
    End Sub

    <System.ComponentModel.Browsable(False), _
            System.ComponentModel.DesignerSerializationVisibility( _
            System.ComponentModel.DesignerSerializationVisibility. _
            Content)> _
    Public ReadOnly Property ProjectList() As _
            ProjectListDataTable
        Get
            Return Me.tableProjectList
        End Get
    End Property

    ''' <summary>
    ''' The cloned DataSet gets its own table objects, so InitVars looks the table up again by name
    ''' in the clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As dsProjectList
        cln = CType(MyBase.Clone, dsProjectList)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing code for the Tables collection, since
    ''' InitClass already builds the schema. ShouldSerializeRelations below does the same for
    ''' Relations.
    ''' </summary>
    Protected Overrides Function _
            ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function _
      ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reset empties this DataSet. Both schema and data are then read from the reader into a
    ''' temporary DataSet and rebuilt the same way as in the deserialization constructor. If the XML
    ''' has no ProjectList table, no typed table is added, any other tables are merged in as plain
    ''' tables, and ProjectList returns Nothing.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable( _
         ByVal reader As XmlReader)
        Me.Reset()
        Dim ds As DataSet
        ds = New DataSet
        ds.ReadXml(reader)
        If Not (ds.Tables("ProjectList") Is _
                Nothing) Then
            Me.Tables.Add(New _
           ProjectListDataTable(ds.Tables("ProjectList")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, False, _
            System.Data.MissingSchemaAction.Add)
        Me.InitVars()
    End Sub

    ''' <summary>
    ''' Writes this DataSet's schema into a memory stream and parses it back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable( _
            ) As System.Xml.Schema.XmlSchema
        Dim stream As MemoryStream
        stream = New MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter( _
            stream, Nothing))
        ' Rewinds to the start, since writing left the position at the end and Read would
        ' otherwise see no content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read( _
            New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Looks the table up again by name. If it is missing, the field becomes Nothing and the
    ''' table's own InitVars is skipped.
    ''' </summary>
    Friend Sub InitVars()
        Me.tableProjectList = CType( _
            Me.Tables("ProjectList"), ProjectListDataTable)
        If (Not (Me.tableProjectList) Is Nothing) Then
            Me.tableProjectList.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the default schema. Locale is fixed to en-US whatever the current culture is.
    ''' EnforceConstraints is True, so the unique ID constraint is checked as rows are added.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "dsProjectList"
        Me.Prefix = ""
        Me.Namespace = _
            "http://www.tempuri.org/dsProjectList.xsd"
        Me.Locale = New _
           System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = False
        Me.EnforceConstraints = True
        Me.tableProjectList = New ProjectListDataTable
        Me.Tables.Add(Me.tableProjectList)
    End Sub

    Private Function ShouldSerializeProjectList( _
            ) As Boolean
        ' Tells the designer not to write the ProjectList property's contents as code.
        Return False
    End Function

    ''' <summary>
    ''' Only Remove actions re-resolve the cached references, since an added table or relation
    ''' leaves the existing references valid. For example, after Tables.Remove("ProjectList") the
    ''' ProjectList property returns Nothing.
    ''' </summary>
    Private Sub SchemaChanged( _
         ByVal sender As Object, _
         ByVal e As System.ComponentModel. _
            CollectionChangeEventArgs)
        If (e.Action = _
                System.ComponentModel. _
                CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    Public Delegate Sub _
    ProjectListRowChangeEventHandler(ByVal sender As _
    Object, ByVal e As ProjectListRowChangeEvent)
    ''' <summary>
    ''' Typed table: its fields cache the six columns, NewRow returns ProjectListRow instances, and
    ''' each row change is raised again as a typed event.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
   Public Class ProjectListDataTable
                    Inherits DataTable
                    Implements System.Collections.IEnumerable


        ''' <summary>
        ''' Cached column references. InitClass sets them for a table built here, and InitVars sets
        ''' them for a table whose columns came from Clone or Merge.
        ''' </summary>
        Private columnID As DataColumn
        Private columnName As DataColumn
        Private columnVBLines As DataColumn
        Private columnCsLines As DataColumn
        Private columnErrors As DataColumn
        Private columnPctAccurate As DataColumn
        Friend Sub New()
            MyBase.New("ProjectList")
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, with no columns or rows. CaseSensitive, Locale and
        ''' Namespace are copied only where they differ from the source's DataSet, so otherwise the
        ''' values follow this table's own DataSet. The source table must belong to a DataSet,
        ''' because table.DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> _
                table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = _
                    table.CaseSensitive
            End If
            If (table.Locale.ToString <> _
                table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> _
                table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = _
                table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer

            Get
                ' Counts every entry in Rows, which includes rows marked deleted until their
                ' changes are accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Friend ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Friend ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        Friend ReadOnly Property VBLinesColumn() As DataColumn
            Get
                Return Me.columnVBLines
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

        Default Public ReadOnly Property Item(ByVal index As Integer) As ProjectListRow
            Get
                ' Indexes Rows by position, so an index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), ProjectListRow)
            End Get
        End Property

        Public Event ProjectListRowChanging As ProjectListRowChangeEventHandler

        Public Event ProjectListRowDeleted As ProjectListRowChangeEventHandler

        Public Event ProjectListRowDeleting As ProjectListRowChangeEventHandler

        Public Event ProjectListRowChanged As ProjectListRowChangeEventHandler

        Public Overloads Sub AddProjectListRow( _
              ByVal row As ProjectListRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The ID slot in ItemArray is Nothing, which leaves that column's value as it is, so the
        ''' auto-increment value is kept. With the default seed and step, the first row added to an
        ''' empty table gets ID 0 and the next gets 1.
        ''' </summary>
        Public Overloads Function AddProjectListRow( _
         ByVal Name As String, _
         ByVal VBLines As Integer, _
         ByVal CsLines As Integer, _
         ByVal Errors As Integer, _
         ByVal PctAccurate As Integer _
         ) As ProjectListRow
            Dim rowProjectListRow As ProjectListRow
            rowProjectListRow = CType( _
                Me.NewRow, ProjectListRow)
            rowProjectListRow.ItemArray = New Object() {Nothing, Name, VBLines, CsLines, Errors, PctAccurate }
            Me.Rows.Add(rowProjectListRow)
            Return rowProjectListRow
        End Function

        Public Function FindByID(ByVal ID As Integer) As ProjectListRow
            ' Rows.Find needs a primary key, and the UniqueConstraint created in InitClass with
            ' True makes ID that key. It returns Nothing when no row has this ID.
            Return CType(Me.Rows.Find(New Object() {ID}),  _
                ProjectListRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator _
                Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, so callers receive DataRow objects that can be cast to
            ' ProjectListRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As ProjectListDataTable
            cln = CType(MyBase.Clone, ProjectListDataTable)
            ' The clone's columns are new objects, so the cached fields are bound to them by name.
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance( _
               ) As DataTable
            ' Lets the base Clone and copy operations create this typed table instead of a plain
            ' DataTable.
            Return New ProjectListDataTable
        End Function

        Friend Sub InitVars()
            ' Binds each field by column name. A column that is absent leaves its field Nothing.
            Me.columnID = Me.Columns("ID")
            Me.columnName = Me.Columns("Name")
            Me.columnVBLines = Me.Columns("VBLines")
            Me.columnCsLines = Me.Columns("CsLines")
            Me.columnErrors = Me.Columns("Errors")
            Me.columnPctAccurate = Me.Columns("PctAccurate")
        End Sub

        ''' <summary>
        ''' Every column uses MappingType.Element, so each value is written as a child element in
        ''' XML. The True argument on the constraint makes ID the primary key. AutoIncrement fills
        ''' ID in new rows, and ReadOnly blocks changing it once the row is in the table.
        ''' </summary>
        Private Sub InitClass()
            Me.columnID = New DataColumn _
                ("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.Columns.Add(Me.columnID)
            Me.columnName = New DataColumn("Name", _
                GetType(String), Nothing, _
                MappingType.Element)
            Me.Columns.Add(Me.columnName)
            Me.columnVBLines = New DataColumn("VBLines", _
            GetType(Integer), Nothing, MappingType.Element)
            Me.Columns.Add(Me.columnVBLines)
            Me.columnCsLines = New DataColumn("CsLines", GetType(Integer), Nothing, MappingType.Element)
            Me.Columns.Add(Me.columnCsLines)
            Me.columnErrors = New DataColumn("Errors", _
         GetType(Integer), Nothing, MappingType.Element)
            Me.Columns.Add(Me.columnErrors)
            Me.columnPctAccurate = New DataColumn("PctAccurate", _
         GetType(Integer), Nothing, MappingType.Element)
            Me.Columns.Add(Me.columnPctAccurate)

            Me.Constraints.Add(New _
                UniqueConstraint("Constraint1", _
                New DataColumn() {Me.columnID}, True))
            Me.columnID.AutoIncrement = True
            Me.columnID.AllowDBNull = False
            Me.columnID.ReadOnly = True
            Me.columnID.Unique = True
        End Sub

        Public Function NewProjectListRow( _
        ) As ProjectListRow
            ' Both this cast and the one in AddProjectListRow succeed because NewRowFromBuilder
            ' below creates ProjectListRow instances.
            Return CType(Me.NewRow, ProjectListRow)
        End Function

        Protected Overrides Function NewRowFromBuilder( _
         ByVal builder As DataRowBuilder) As DataRow
            Return New ProjectListRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(ProjectListRow)
        End Function

        ''' <summary>
        ''' Each of these four overrides first calls the base handler, so the standard DataTable
        ''' events still fire. It then raises the matching typed event with the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged( _
         ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ProjectListRowChanged(Me, _
                New ProjectListRowChangeEvent _
                (CType(e.Row, ProjectListRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging( _
         ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ProjectListRowChanging(Me, _
                New ProjectListRowChangeEvent _
                   (CType(e.Row, ProjectListRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted( _
         ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ProjectListRowDeleted(Me, New ProjectListRowChangeEvent _
            (CType(e.Row, ProjectListRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting( _
         ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ProjectListRowDeleting(Me, _
               New ProjectListRowChangeEvent _
               (CType(e.Row, ProjectListRow), e.Action))
        End Sub

        Public Sub RemoveProjectListRow( _
          ByVal row As ProjectListRow)
            ' Rows.Remove takes the row out of the collection at once, unlike DataRow.Delete,
            ' which only marks it as deleted.
            Me.Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed row: each property reads or writes one column through the owning table's cached column
    ''' fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
        Public Class ProjectListRow
        Inherits DataRow
        Private tableProjectList As ProjectListDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table as its typed class, so the typed column properties can be
            ' used. This relies on the table's InitClass or InitVars having set those column
            ' fields.
            Me.tableProjectList = CType(Me.Table,  _
                ProjectListDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                ' ID does not allow DBNull, so the plain cast needs no DBNull handling.
                Return CType(Me(Me.tableProjectList.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableProjectList.IDColumn) = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                ' A DBNull value makes the cast throw InvalidCastException, which is rethrown as
                ' StrongTypingException. Callers should check IsNameNull first. VBLines, CsLines,
                ' Errors and PctAccurate below follow the same pattern.
                Try
                    Return CType(Me(Me.tableProjectList.NameColumn),  _
                        String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableProjectList.NameColumn) = Value
            End Set
        End Property

        Public Property VBLines() As Integer
            Get
                Try
                    Return CType(Me(Me.tableProjectList.VBLinesColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableProjectList.VBLinesColumn) = Value
            End Set
        End Property

        Public Property CsLines() As Integer
            Get
                Try
                    Return CType(Me(Me.tableProjectList.CsLinesColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableProjectList.CsLinesColumn) = Value
            End Set
        End Property
        Public Property Errors() As Integer
            Get
                Try
                    Return CType(Me(Me.tableProjectList.ErrorsColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableProjectList.ErrorsColumn) = Value
            End Set
        End Property
        Public Property PctAccurate() As Integer
            Get
                Try
                    Return CType(Me(Me.tableProjectList.PctAccurateColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableProjectList.PctAccurateColumn) = Value
            End Set
        End Property

        Public Function IsNameNull() As Boolean
            ' IsNameNull and SetNameNull are the DBNull-aware pair for Name. The Is and Set pairs
            ' below do the same for each integer column.
            Return Me.IsNull(Me.tableProjectList.NameColumn)
        End Function

        Public Sub SetNameNull()
            Me(Me.tableProjectList.NameColumn) = System.Convert.DBNull
        End Sub

        Public Function IsVBLinesNull() As Boolean
            Return Me.IsNull(Me.tableProjectList.VBLinesColumn)
        End Function

        Public Sub SetVBLinesNull()
            Me(Me.tableProjectList.VBLinesColumn) = System.Convert.DBNull
        End Sub

        Public Function IsCsLinesNull() As Boolean
            Return Me.IsNull(Me.tableProjectList.CsLinesColumn)
        End Function

        Public Sub SetCsLinesNull()
            Me(Me.tableProjectList.CsLinesColumn) = System.Convert.DBNull
        End Sub
        Public Function IsErrorsNull() As Boolean
            Return Me.IsNull(Me.tableProjectList.ErrorsColumn)
        End Function

        Public Sub SetErrorsNull()
            Me(Me.tableProjectList.ErrorsColumn) = System.Convert.DBNull
        End Sub
        Public Function IsPctAccurateNull() As Boolean
            Return Me.IsNull(Me.tableProjectList.PctAccurateColumn)
        End Function

        Public Sub SetPctAccurateNull()
            Me(Me.tableProjectList.PctAccurateColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments for the table's typed events. They hold the changed row and the
    ''' DataRowAction passed in, and expose both read-only.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
       Public Class ProjectListRowChangeEvent
                        Inherits EventArgs
        Private eventRow As ProjectListRow
        Private eventAction As DataRowAction
        Public Sub New(ByVal row As ProjectListRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ProjectListRow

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
