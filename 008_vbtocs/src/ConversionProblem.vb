' Defines the abstract base for problems found while converting a logical line, plus record
' classes over three database tables: conversion notes, their types and their severities. Each
' record class names its table through TableName and exposes its columns as properties that read
' through Row with CType and write through SetRowValue. Id columns lead to related records: a note
' gives its type, compiler error, project and file, and reaches its severity through its type; a
' note type gives its severity and compiler error type.
Option Strict On
Option Explicit On 

Public MustInherit Class ConversionProblem
    Inherits VBConverterObject

#Region " Member Variables "
''' <summary>
''' The line the problem belongs to, set either by the protected constructor or through the public
''' property.
''' </summary>
Private m_LogicalLine As LogicalLine
#End Region

Protected Sub New()
End Sub
''' <summary>
''' Chains to the parameterless constructor before storing the line.
''' </summary>
Protected Sub New(ByVal line As LogicalLine)
    Me.New()

    Me.LogicalLine = line
End Sub
Public Property LogicalLine() As LogicalLine
	Get
		Return m_LogicalLine 
	End Get
	Set 
		m_LogicalLine = Value
	End Set
End Property

End Class

''' <summary>
''' Record for a ConversionNoteType row; the three constructors pass nothing, an id or a Hashtable
''' row straight to DatabaseTable.
''' </summary>
Public Class ConversionNoteTypeTable

    Inherits DatabaseTable

    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal id As Integer)

        MyBase.New(id)

    End Sub
    Public Sub New(ByVal row As Collections.Hashtable)

        MyBase.New(row)

    End Sub
    Public Overrides Function TableName() As String

        Return "ConversionNoteType"
    End Function
	Public Property Active as Boolean
		Get
			' Each getter converts the Row entry for its column with CType, and each setter hands
			' the value to SetRowValue under the same column name.
			Return Ctype(Row("Active"),Boolean)
		End Get
		Set
			SetRowValue("Active",Value)
		End Set
	End Property
	Public Property CompilerErrorTypeId as Integer
		Get
			Return Ctype(Row("CompilerErrorTypeId"),Integer)
		End Get
		Set
			SetRowValue("CompilerErrorTypeId",Value)
		End Set
	End Property
	Public Property ConversionNoteSeverityId as Integer
		Get
			Return Ctype(Row("ConversionNoteSeverityId"),Integer)
		End Get
		Set
			SetRowValue("ConversionNoteSeverityId",Value)
		End Set
	End Property
	Public Property CreatedDate as Date
		Get
			Return Ctype(Row("CreatedDate"),Date)
		End Get
		Set
			SetRowValue("CreatedDate",Value)
		End Set
	End Property
	Public Property LongDescription as String
		Get
			Return Ctype(Row("LongDescription"),String)
		End Get
		Set
			SetRowValue("LongDescription",Value)
		End Set
	End Property
	Public Property ShortDescription as String
		Get
			Return Ctype(Row("ShortDescription"),String)
		End Get
		Set
			SetRowValue("ShortDescription",Value)
		End Set
	End Property
	Public Function CompilerErrorType() as CompilerErrorTypeTable
		' Builds a new record from the stored id on every call, so related records are not cached
		' here.
		Return New CompilerErrorTypeTable(CompilerErrorTypeId)
	End Function
	Public Function ConversionNoteSeverity() as ConversionNoteSeverityTable
		Return New ConversionNoteSeverityTable(ConversionNoteSeverityId)
	End Function
End Class

''' <summary>
''' Record for a ConversionNote row, holding line numbers, line texts, a flag and the ids of its
''' type, compiler error, project and file.
''' </summary>
Public Class ConversionNoteTable

    Inherits DatabaseTable

    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal id As Integer)

        MyBase.New(id)

    End Sub
    Public Sub New(ByVal row As Collections.Hashtable)

        MyBase.New(row)

    End Sub
    Public Overrides Function TableName() As String

        Return "ConversionNote"
    End Function
	Public Property AfterLineText as String
		Get
			Return Ctype(Row("AfterLineText"),String)
		End Get
		Set
			SetRowValue("AfterLineText",Value)
		End Set
	End Property
	Public Property BeforeLineText as String
		Get
			Return Ctype(Row("BeforeLineText"),String)
		End Get
		Set
			SetRowValue("BeforeLineText",Value)
		End Set
	End Property
	Public Property CompilerErrorId as Integer
		Get
			Return Ctype(Row("CompilerErrorId"),Integer)
		End Get
		Set
			SetRowValue("CompilerErrorId",Value)
		End Set
	End Property
	Public Property ConversionNoteTypeId as Integer
		Get
			Return Ctype(Row("ConversionNoteTypeId"),Integer)
		End Get
		Set
			SetRowValue("ConversionNoteTypeId",Value)
		End Set
	End Property
	Public Property CreatedDate as Date
		Get
			Return Ctype(Row("CreatedDate"),Date)
		End Get
		Set
			SetRowValue("CreatedDate",Value)
		End Set
	End Property
	Public Property FileId as Integer
		Get
			Return Ctype(Row("FileId"),Integer)
		End Get
		Set
			SetRowValue("FileId",Value)
		End Set
	End Property
	Public Property GetLinesFromCompilerError as Boolean
		Get
			Return Ctype(Row("GetLinesFromCompilerError"),Boolean)
		End Get
		Set
			SetRowValue("GetLinesFromCompilerError",Value)
		End Set
	End Property
	Public Property LineNbr as Integer
		Get
			Return Ctype(Row("LineNbr"),Integer)
		End Get
		Set
			SetRowValue("LineNbr",Value)
		End Set
	End Property
	Public Property ProjectId as Integer
		Get
			Return Ctype(Row("ProjectId"),Integer)
		End Get
		Set
			SetRowValue("ProjectId",Value)
		End Set
	End Property
	Public Property VBLineNbr as Integer
		Get
			Return Ctype(Row("VBLineNbr"),Integer)
		End Get
		Set
			SetRowValue("VBLineNbr",Value)
		End Set
	End Property
	Public Property VBLineText as String
		Get
			Return Ctype(Row("VBLineText"),String)
		End Get
		Set
			SetRowValue("VBLineText",Value)
		End Set
	End Property
	Public Function CompilerError() as CompilerErrorTable
		Return New CompilerErrorTable(CompilerErrorId)
	End Function
	Public Function ConversionNoteType() as ConversionNoteTypeTable
		Return New ConversionNoteTypeTable(ConversionNoteTypeId)
	End Function
	Public Function ConversionNoteSeverity() as ConversionNoteSeverityTable
		' Two lookups are chained here, and any exception in either one returns Nothing instead of
		' propagating.
		Try
			Return ConversionNoteType().ConversionNoteSeverity
		Catch
			Return Nothing
		End Try
	End Function
	Public Function Project() as ProjectTable
		Return New ProjectTable(ProjectId)
	End Function
	Public Function File() as FileTable
		Return New FileTable(FileId)
	End Function
End Class

''' <summary>
''' Record for a ConversionNoteSeverity row, holding a description and an image index column.
''' </summary>
Public Class ConversionNoteSeverityTable

    Inherits DatabaseTable

    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal id As Integer)

        MyBase.New(id)

    End Sub
    Public Sub New(ByVal row As Collections.Hashtable)

        MyBase.New(row)

    End Sub
    Public Overrides Function TableName() As String

        Return "ConversionNoteSeverity"
    End Function
	Public Property CreatedDate as Date
		Get
			Return Ctype(Row("CreatedDate"),Date)
		End Get
		Set
			SetRowValue("CreatedDate",Value)
		End Set
	End Property
	Public Property Description as String
		Get
			Return Ctype(Row("Description"),String)
		End Get
		Set
			SetRowValue("Description",Value)
		End Set
	End Property
	Public Property ImageIndex as Integer
		Get
			Return Ctype(Row("ImageIndex"),Integer)
		End Get
		Set
			SetRowValue("ImageIndex",Value)
		End Set
	End Property
End Class

    
