' Recognizes Function declaration lines and writes their target-language header. Match accepts a
' line if any of its tokens is a Function keyword. Through overrides, the class supplies
' FunctionToken and FunctionNameToken to its RoutineLineAbstract base. ToTargetLanguage first
' forces the needed modifiers, then assembles static variables, attributes, modifiers, return
' type, name, generic arguments and parameters. It either ends the declaration with a semicolon or
' opens its body, optionally declaring a returnValue local.
Imports System.Text

Public Class FunctionLine
    Inherits RoutineLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' When set and a return type is known, the opened body starts with a declaration of a local
    ''' named returnValue. It has the function's return type, including any generic and array
    ''' suffix.
    ''' </summary>
    Private m_GenerateReturnVariable As Boolean
    Public Property GenerateReturnVariable() As Boolean

        Get
            Return m_GenerateReturnVariable
        End Get
        Set(ByVal Value As Boolean)
            m_GenerateReturnVariable = Value
        End Set

    End Property

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(FunctionToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New FunctionNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            ' A line with no logical tokens can't be a function, so it is rejected before the
            ' token search.
            If u.LogicalTokenCount = 0 Then Return False

            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then
                Return True
            End If
            Return False
        End Get

    End Property

    Public Overrides Function IsFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' These calls change Modifiers, so they must run before Modifiers.ToTargetLanguage is read
        ' below. External routines are also forced to be shared.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()
        If IsExternalRoutine Then
            Modifiers.ForceShared()
        End If

        Dim args, modifierText As String
        Dim result As New StringBuilder()

        result.Append(StaticVariablesToTargetLanguage())
        modifierText = Modifiers.ToTargetLanguage()
        args = ""

        result.Append(TypeAttributesToTargetLanguage())
        If modifierText.Length > 0 Then
            result.Append(modifierText & " ")
        End If

        ' The extern keyword gets a leading space only when static variables, attributes or
        ' modifiers were already written.
        If result.Length > 0 Then
            If IsExternalRoutine Then
                result.Append(" " & TargetExternalKeyword & " ")
            End If
        ElseIf IsExternalRoutine Then
            result.Append(TargetExternalKeyword & " ")
        End If

        If Not IsNothing(Arguments) Then
            args = Arguments.ToTargetLanguage()
        End If

        ' With no declared return type the header falls back to "object". For example, a type
        ' rendered as "int", name "Sum" and parameters "int a" give "int Sum(int a)" after any
        ' modifiers.
        If Not IsNothing(Me.Type) Then
            result.Append(Me.Type.ToTargetLanguage())
            If ReturnGenericDefinition IsNot Nothing Then
                result.Append(ReturnGenericDefinition.ToTargetLanguage())
            End If
            If ArrayDefinition IsNot Nothing Then
                result.Append(ArrayDefinition.ToTargetLanguage())
            End If
            result.Append(" ")
        Else
            result.Append("object ")
        End If

        result.Append(NameToTargetLanguage())
        If GenericArguments IsNot Nothing Then
            result.Append(GenericArguments.ToTargetLanguage())
        End If
        result.Append("(")
        result.Append(args)
        result.Append(")")

        ' Abstract, interface and external functions have no body, so the header ends with a
        ' semicolon and no brace.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine OrElse IsExternalRoutine Then
            result.Append(";")
            Return result.ToString()
        End If

        result.Append(vbCrLf & "{")
        If GenerateReturnVariable AndAlso Not IsNothing(Me.Type) Then
            Dim arraySuffix As String = ""
            If ReturnGenericDefinition IsNot Nothing Then
                arraySuffix = ReturnGenericDefinition.ToTargetLanguage()
            End If
            If ArrayDefinition IsNot Nothing Then
                arraySuffix &= ArrayDefinition.ToTargetLanguage()
            End If
            result.Append(vbCrLf & Me.Type.ToTargetLanguage() & arraySuffix & " returnValue;")
        End If

        Return result.ToString()
    End Function

    ''' <summary>
    ''' ToTargetLanguage already writes the opening brace, so none is requested after this line.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function
End Class
