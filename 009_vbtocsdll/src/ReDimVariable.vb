' Holds one variable of a ReDim statement, meaning its name token and its parenthesized bounds,
' and writes it as a C# assignment of a new array. With Preserve it writes a CopyArray call that
' keeps the old contents. ReDimVariableCollection creates one per variable, and ReDimLine joins
' their outputs with line breaks. Preserve is read from the ReDimLine reached through the name
' token's logical line.
Option Strict Off
Option Explicit On
Public NotInheritable Class ReDimVariable
    Inherits VBConverterObject
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

        ' empty constructor
        '###############################################################################

        MyBase.New()
        
    End Sub

    ''' <summary>
    ''' startIndex must point at an identifier reference token, or the cast throws. Tokens
    ''' startIndex+1 through endIndex are the parenthesized bounds, so for "ReDim Foo(10)" Name is
    ''' Foo and the array definition covers "(10)".
    ''' </summary>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        ' initialize the object
        '###############################################################################
        Name = CType(line.Tokens.Token(startIndex), IdentifierReferenceToken)
        ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, startIndex + 1, endIndex)
    End Sub

    Private m_Name As IdentifierReferenceToken
    Public Property Name() As IdentifierReferenceToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Name = Value
        End Set
    End Property

    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property


    Public Function PreserveSpecified() As Boolean
        ' true if the containing ReDim line has the Preserve keyword
        '###############################################################################
        Return ReDimLine.PreserveSpecified
    End Function
    ''' <summary>
    ''' Depends on the name token's logical line being a ReDimLine; for any other line type the cast
    ''' throws.
    ''' </summary>
    Public Function ReDimLine() As ReDimLine
        ' returns the ReDimLine that contains this variable
        '###############################################################################
        Return CType(Name.LogicalLine, ReDimLine)
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Do the ReDim ToTargetLanguage conversion
        '  given the current value in the Name and Type
        '
        ' VB     : ReDim Foo(10), Bar(2, 3)
        ' C#     :          Foo     = new double[11];
        '                   Foo     = (double[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((System.Array)Foo, double[11]);
        '                   Bar     = new    int[3, 4];
        '###############################################################################
        Dim targetType As String
        Dim code As String

        ' The element type falls back to TargetObjectClass when the name has no definition, or
        ' when its definition has no type.
        If IsNothing(Name.Definition) Then
            targetType = TargetObjectClass
        Else
            If Not IsNothing(Name.Definition.Type) Then
                targetType = Name.Definition.Type.ToTargetLanguage()
            Else
                targetType = TargetObjectClass
            End If
        End If

        ' With Preserve, the new array is built with InitialValueArrayDefinition and passed to
        ' CopyArray along with the old one. The result is then cast back using
        ' ArrayDefinition.ToTargetLanguage. This helper is why ReDimLine.Parse sets
        ' File.NeedsCompilerServices.
        If Me.PreserveSpecified Then
            code = Name.ToTargetLanguage() & " = (" & targetType & ArrayDefinition.ToTargetLanguage() & ") " & "Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array) " & _
                    Name.ToTargetLanguage & ", " & "new " & targetType & ArrayDefinition.InitialValueArrayDefinition & _
                   ");"
        Else
            code = Name.ToTargetLanguage() & " = " & "new " & targetType & ArrayDefinition.InitialValueArrayDefinition & ";"
        End If

        Return code
    End Function
End Class
