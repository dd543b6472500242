''' <summary>
''' Renders a VB Function declaration as a target-language method header. ToTargetLanguage first
''' forces modifiers (shared in modules, shadows when renamed, public by default, shared for
''' external routines), and only then reads Modifiers, so the forced values appear in the text. It
''' then writes static variables, attributes, modifiers, return type, name, generic arguments and
''' the argument list. Finally it either ends with ";" or opens the body brace, and may declare a
''' returnValue local.
''' </summary>
Public Class FunctionLine
    Inherits RoutineLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    ''' <summary>
    ''' When True, the opened body declares a local named returnValue of the function's return type;
    ''' ToTargetLanguage only reads this flag.
    ''' </summary>
    Private m_GenerateReturnVariable As Boolean
    Public Property GenerateReturnVariable() As Boolean
        Set(ByVal Value As Boolean)
            m_GenerateReturnVariable = Value
        End Set
        Get
            Return m_GenerateReturnVariable
        End Get
    End Property

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(FunctionToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New FunctionNameToken(t)
    End Function

    ''' <summary>
    ''' True when the Function keyword appears anywhere in the line, not only as its first token; an
    ''' empty line never matches.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function IsFunctionLine() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()
        If IsExternalRoutine Then
            Modifiers.ForceShared()
        End If
        Dim sb As New System.Text.StringBuilder
        sb.Append(StaticVariablesToTargetLanguage)
        Dim ModifierText As String = Modifiers.ToTargetLanguage()
        Dim argText As String = ""
        sb.Append(TypeAttributesToTargetLanguage)
        If (ModifierText.Length > 0) Then
            sb.Append(ModifierText + " ")
        End If
        ' The external keyword gets a leading space only when static variables, attributes or
        ' modifiers were already written before it.
        If sb.Length > 0 Then
            If IsExternalRoutine Then
                sb.Append(" " + TargetExternalKeyword + " ")
            End If
        Else
            If IsExternalRoutine Then
                sb.Append(TargetExternalKeyword + " ")
            End If
        End If
        If Not IsNothing(Arguments) Then argText = Arguments.ToTargetLanguage()
        ' The return type carries its generic and array suffixes; with no type, the method is
        ' declared as returning object.
        If Not IsNothing(Type) Then
            sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage)
            If (Not (ReturnGenericDefinition) Is Nothing) Then
                sb.Append(ReturnGenericDefinition.ToTargetLanguage)
            End If
            If (Not (ArrayDefinition) Is Nothing) Then
                sb.Append(ArrayDefinition.ToTargetLanguage)
            End If
            sb.Append(" ")
        Else
            sb.Append("object ")
        End If
        sb.Append(NameToTargetLanguage)
        If (Not (GenericArguments) Is Nothing) Then
            sb.Append(GenericArguments.ToTargetLanguage)
        End If
        sb.Append("(")
        sb.Append(argText)
        sb.Append(")")
        ' Abstract, interface and external methods have no body, so the header ends with ";" and
        ' the method returns early.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine OrElse IsExternalRoutine Then sb.Append(";") : Return sb.ToString
        ' The opening brace is written here, which is why ShouldHaveBraceAfterLine is False.
        sb.Append(vbCrLf + "{")
        If GenerateReturnVariable Then
            If Not IsNothing(Type) Then
                Dim suffix As String = ""
                If (Not (ReturnGenericDefinition) Is Nothing) Then
                    suffix = ReturnGenericDefinition.ToTargetLanguage()
                End If
                If (Not (ArrayDefinition) Is Nothing) Then
                    suffix += ArrayDefinition.ToTargetLanguage()
                End If
                ' Type, generic suffix and array suffix are joined in the same order as in the
                ' header, followed by returnValue; with no type, no local is declared even when
                ' one was requested.
                sb.Append(vbCrLf + CType(Type, IVBConverterObject).ToTargetLanguage + suffix + " returnValue;")
            End If
        End If
        Return sb.ToString
    End Function
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function


End Class
