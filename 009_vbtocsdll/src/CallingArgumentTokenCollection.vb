''' <summary>
''' Holds one calling argument's tokens, cut as a range from another collection, and reads its
''' ArgumentName from the first token. On top of StatementTokenCollection it adds incrementing, type
''' lookup and conversion to a given argument type. For targets other than C#, boolean-typed
''' arguments are routed through the JSharp string comparison conversion.
''' </summary>
Public Class CallingArgumentTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
        ' An empty range leaves ArgumentName as Nothing.
        If ContentsCount > 0 Then
            ArgumentName = FirstToken.ArgumentName
        End If
    End Sub

    ''' <summary>
    ''' Nothing means the value has not been computed yet; the base result is stored on the first
    ''' call and returned afterwards.
    ''' </summary>
    Private _typeToTargetType As String = Nothing
    Public Overrides Function TypeToTargetType() As String
        If _typeToTargetType Is Nothing Then _typeToTargetType = MyBase.TypeToTargetType()
        Return _typeToTargetType
    End Function


    Private m_ArgumentName As String
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal Value As String)
            m_ArgumentName = Value
        End Set
    End Property

    ''' <summary>
    ''' A lone integer literal is incremented in place, so 5 becomes 6; anything else gets + 1
    ''' appended, so n becomes n + 1.
    ''' </summary>
    Public Sub AddOne()
        If ContentsCount = 1 AndAlso Token(0).IsIntegerToken Then
            Dim i As IntegerToken = CType(Token(0), IntegerToken)
            i.Value = CType(i.Value, Integer) + 1
        Else
            Add(New AdditionToken)
            Add(New IntegerToken(1))
        End If
    End Sub

    ''' <summary>
    ''' Falls back to Object when [Type]() finds no definition.
    ''' </summary>
    Public Function SystemType() As System.Type
        Dim idDef As VBAssemblies.IIdentifierDefinition = [Type]()
        If idDef Is Nothing Then
            Return GetType(Object)
        Else
            Return idDef.SystemType()
        End If
    End Function

    ''' <summary>
    ''' Without an argument definition this is plain ToTargetLanguage; with one, the tokens are
    ''' converted to that definition's type.
    ''' </summary>
    Public Function ArgDefToTargetLanguage(Optional ByVal argDef As ArgumentDefinition = Nothing) As String
        If argDef Is Nothing Then Return ToTargetLanguage
        Return ConvertToType(argDef.Type)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ModCSharp.TargetLanguage = TargetLanguageType.CSharp Then
            Return MyBase.ToTargetLanguage("")
        End If

        Dim TypesAreBoolean As Boolean

        ' The JSharp comparison is tried only when the argument converts to the target's boolean
        ' type, and its text is used only when it reports boolean types; otherwise the base
        ' conversion is used.
        If TypeToTargetType() = ModCSharp.TargetBooleanType Then
            'Try JSharpStringComparisonToken conversion
            Dim s As String = ConvertJSharpStringComparison(TypesAreBoolean)
            If TypesAreBoolean Then
                Return s
            Else
                Return MyBase.ToTargetLanguage("")
            End If
        Else
            Return MyBase.ToTargetLanguage("")
        End If
    End Function

End Class
