' One array named in a ReDim statement: its name token and the dimension list after it.
' ToTargetLanguage assigns a new array of the declared element type. When the owning line has
' Preserve, it instead copies the old contents into the new array through the Visual Basic
' CompilerServices CopyArray helper. The owning ReDimLine is reached through the name token's
' logical line.
Option Strict On
Option Explicit On


Public NotInheritable Class ReDimVariable
    Inherits VBConverterObject

    Private m_Name As IdentifierReferenceToken
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()


        ' The token at startIndex must be an IdentifierReferenceToken for this cast to succeed.
        ' The dimension list runs from the next token to endIndex.
        Name = CType(line.Tokens.Token(startIndex), IdentifierReferenceToken)
        ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, startIndex + 1, endIndex)

    End Sub

    Public Property Name() As IdentifierReferenceToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Name = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property


    Public Function PreserveSpecified() As Boolean
        ' The Preserve flag belongs to the whole statement, so it is read from the owning line
        ' rather than stored per variable.
        Return ReDimLine().PreserveSpecified
    End Function

    Public Function ReDimLine() As ReDimLine
        Return CType(Name.LogicalLine, ReDimLine)
    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim returnString As String
        Dim memberClass As String

        ' The element type comes from the name's definition. An unresolved name, or a definition
        ' without a type, falls back to the target object class.
        If IsNothing(Name.Definition) Then
            memberClass = TargetObjectClass()
        Else
            If IsNothing(Name.Definition.Type) Then
                memberClass = TargetObjectClass()
            Else
                memberClass = Name.Definition.Type.ToTargetLanguage
            End If
        End If

        ' With Preserve, the old array and a newly sized one are passed to CopyArray, and the
        ' result is cast back to the array type before being assigned.
        If Me.PreserveSpecified Then
            returnString = Name.ToTargetLanguage & " = (" & memberClass & ArrayDefinition.ToTargetLanguage() & ") Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array) " & Name.ToTargetLanguage() & ", " & _
                            "new " & memberClass & ArrayDefinition.InitialValueArrayDefinition & ");"
        Else
            ' Without Preserve, a new array of the requested size is assigned and the old contents
            ' are dropped.
            returnString = Name.ToTargetLanguage & " = new " & memberClass & ArrayDefinition.InitialValueArrayDefinition() & ";"
        End If

        Return returnString
    End Function
End Class
