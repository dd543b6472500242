' Converts an Operator declaration into a C# operator header followed by an opening brace. When
' the base class asks CreateNameToken for a name token, the token is kept in _originalNameToken
' and wrapped in an OperatorNameToken. ToTargetLanguage later reads the kept token to tell a CType
' conversion operator from an ordinary one, because C# orders the two headers differently.
Imports StringBuilderExtensions

Public Class OperatorLine
    Inherits RoutineLineAbstract

    ''' <summary>
    ''' Operator name token as written; it stays Nothing until CreateNameToken has run, so
    ''' conversion depends on parsing first.
    ''' </summary>
    Private _originalNameToken As Token

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(OperatorKeywordToken)
        End Get
    End Property
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        _originalNameToken = t
        Return New OperatorNameToken(t)
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Empty lines are rejected before the tokens are scanned.
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(OperatorKeywordToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function IsOperatorLine() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        Try
            ' C# requires user-defined operators to be public, so public visibility is forced when
            ' the source states none.
            Modifiers.ForcePublicIfNoVisibilitySpecified()

            sb.Append(StaticVariablesToTargetLanguage)
            Dim modi As String = Modifiers.ToTargetLanguage
            Dim arg As String = ""
            sb.Append(TypeAttributesToTargetLanguage)
            If modi.Length > 0 Then
                sb.Append(modi & " ")
            End If

            If Not IsNothing(Arguments) Then
                arg = Arguments.ToTargetLanguage
            End If
            ' A missing return type becomes "object", and array ranks are appended. The trailing
            ' space separates the type from the text that follows it.
            Dim operatorReturnType As String = ""
            If Not IsNothing(Type) Then
                operatorReturnType &= CType(Type, IVBConverterObject).ToTargetLanguage
                If Not IsNothing(ArrayDefinition) Then
                    operatorReturnType &= ArrayDefinition.ToTargetLanguage
                End If
                operatorReturnType &= " "
            Else
                operatorReturnType &= "object "
            End If
            ' C# requires the return type after the operator
            If _originalNameToken.IsCTypeToken Then
                ' For "Widening Operator CType(x As A) As B", the header becomes the modifiers
                ' (including "implicit"), then "operator B (args)". An operator such as "+"
                ' instead gives "B operator +(args)".
                sb.Append("operator ")
                sb.Append(operatorReturnType)
            Else
                sb.Append(operatorReturnType)
                sb.Append("operator ")
                sb.Append(_originalNameToken.ToTargetLanguage)
            End If

            sb.Append("(" & arg & ")")
            sb.Append(vbCrLf)
            sb.Append("{")

            ToTargetLanguage = sb.ToString
        Catch ex As Exception
            ' On failure, whatever header text was built so far is returned.
            ModMain.HandleException(ex)
            ToTargetLanguage = sb.ToString
        End Try
    End Function
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' False because this method already appends the "{" itself.
            Return False
        End Get
    End Property
    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function
End Class
