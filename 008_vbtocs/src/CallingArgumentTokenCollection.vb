' Token range forming one argument of a call, built as a sub-range of a larger token collection.
' It takes the argument name from its first token, caches the converted target type, and can add
' one to itself or convert to a parameter's declared type. For non-C# targets, a boolean-typed
' argument may be replaced by the string-comparison rewrite.
Option Strict Off
Option Explicit On 

Public Class CallingArgumentTokenCollection
    Inherits StatementTokenCollection
    ''' <summary>
    ''' Nothing means the type has not been computed yet. The first TypeToTargetType call fills it
    ''' and later calls reuse it, so token changes made after that are not reflected.
    ''' </summary>
    Private _typeToTargetType As String = Nothing
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
        ' An empty range has no first token, so the name is read only when at least one token
        ' exists.
        If Me.ContentsCount > 0 Then
            Me.ArgumentName = Me.FirstToken.ArgumentName
        End If
    End Sub
    Public Overrides Function TypeToTargetType() As String
        If Me._typeToTargetType Is Nothing Then
            Me._typeToTargetType = MyBase.TypeToTargetType()
        End If
        Return Me._typeToTargetType
    End Function
    Private m_ArgumentName As String
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal value As String)
            m_ArgumentName = value
        End Set
    End Property
    Public Sub AddOne()
        ' A lone integer literal is incremented in place, so 4 becomes 5. Anything else, such as n
        ' or 4 + x, gets an addition token and the integer 1 appended.
        If Me.ContentsCount = 1 AndAlso Me.Token(0).IsIntegerToken Then
            Dim i As IntegerToken = CType(Me.Token(0), IntegerToken)
            CType(i, ValueToken).Value = CStr(CInt(CType(i, ValueToken).Value) + 1)
        Else
            Me.Add(New AdditionToken)
            Me.Add(New IntegerToken(1))
        End If
    End Sub
    Public Function SystemType() As System.Type
        Dim t As IIdentifierDefinition = Me.Type

        ' An argument whose type is not resolved falls back to Object.
        If t Is Nothing Then
            Return GetType(Object)
        Else
            Return t.SystemType
        End If
    End Function
    Public Function ArgDefToTargetLanguage(Optional ByVal argDef As ArgumentDefinition = Nothing) As String
        ' Without a definition the plain conversion is used. With one, the argument is converted
        ' to that definition's type.
        If argDef Is Nothing Then
            Return Me.ToTargetLanguage("")
        Else
            Return Me.ConvertToType(argDef.Type)
        End If
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' C# output always uses the base conversion; only other targets reach the boolean check
        ' below.
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return MyBase.ToTargetLanguage("")
        End If
        Dim [IsWrapped] As Boolean
        If Me.TypeToTargetType = ModCSharp.TargetBooleanType Then
            ' The rewritten text is used only when IsWrapped comes back True; otherwise it is
            ' discarded and the base conversion is used.
            Dim s As String = Me.ConvertJSharpStringComparison([IsWrapped])
            If [IsWrapped] Then
                Return s
            Else
                Return MyBase.ToTargetLanguage("")
            End If
        Else
            Return MyBase.ToTargetLanguage("")
        End If
    End Function

End Class
