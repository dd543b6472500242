Option Strict On
Option Explicit On 

Public Class ConstantDefinition
    Inherits VariableConstantDefinition


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, _
        ByVal startIndex As Integer, _
        ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Function CreateNameToken( _
            ByVal t As Token) As VariableConstantNameToken

        Return New ConstantNameToken(t)
    End Function
    Protected Overrides Function CreateValue( _
                    ByVal tokens As TokenCollection, _
                    ByVal startIndex As Integer, _
                    ByVal endIndex As Integer) _
                    As VariableConstantInitializerTokenCollection

        Return New ConstantExpressionTokenCollection( _
                                tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateValue _
            () As VariableConstantInitializerTokenCollection

        Return New ConstantExpressionTokenCollection()
    End Function

    Protected Overrides ReadOnly Property GetNameIndex() As Integer

        Get
            ' The name is taken from the first token of the definition range.
            Return StartIndex
        End Get
    End Property
    Protected Overrides ReadOnly Property ValueRequired() As Boolean

        Get
            ' A Const definition always needs an initial value.
            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim telvetia As New Text.StringBuilder

        If Not IsNothing(Attributes) Then telvetia.Append(Attributes.ToTargetLanguage)

        ' Type-level and local constants use different target keywords.
        If Line.ContainingRoutineLine Is Nothing Then
            telvetia.Append(ModCSharp.TargetConstKeyword & " ")
        Else
            telvetia.Append(ModCSharp.TargetLocalConstKeyword & " ")
        End If

        ' Parsing gives an untyped constant the inferred type Object, which a C# constant other than
        ' null cannot have, so such a constant takes the type guessed from its value instead.
        If Not IsNothing(Type) AndAlso Not (IsInferredType AndAlso Type.ToTargetLanguage = ModCSharp.TargetObjectClass) Then
            ' Square brackets are stripped from the type text only, so anything appended earlier,
            ' such as attributes, keeps its brackets.
            telvetia.Append(Replace(Replace(Type.ToTargetLanguage, "[", ""), "]", ""))

        ElseIf Not IsNothing(Value) Then
            ' Without an As clause, the type comes from the value's first character past any
            ' leading minus signs and parentheses: a double quote gives string, a single quote
            ' char, a digit long (double when the value has a decimal point). A constant named
            ' there gives its own type, so "(Base + 1)" takes Base's; any other start, object.
            Dim v As String = Value.ToTargetLanguage.TrimStart("-"c, "("c, " "c)
            Select Case Left(v, 1)
                Case Chr(34)
                    telvetia.Append("string")
                Case Chr(39)
                    telvetia.Append("char")
                Case Else
                    If IsNumeric(Left(v, 1)) Then
                        If InStr(v, ".") > 0 Then
                            telvetia.Append("double")
                        Else
                            telvetia.Append("long") '! Default Type For Const
                        End If
                    Else
                        Dim i As Integer = 0
                        Do While i < Value.ContentsCount - 1 AndAlso (Value.Token(i).IsLeftParenToken OrElse Value.Token(i).IsSubtractionToken)
                            i += 1
                        Loop
                        Dim r As IdentifierReferenceToken = TryCast(Value.Token(i), IdentifierReferenceToken)
                        If Not IsNothing(r) AndAlso TypeOf r.Definition Is ConstantNameToken Then
                            telvetia.Append(DirectCast(r.Definition, ConstantNameToken).Definition.Type.ToTargetLanguage)
                        Else
                            telvetia.Append(ModCSharp.TargetObjectClass)
                        End If
                    End If
            End Select
        End If

        If Not IsNothing(ArrayDefinition) Then telvetia.Append(ArrayDefinition.ToTargetLanguage)

        telvetia.Append(" ")
        telvetia.Append(Name.ToTargetLanguage)
        If Not IsNothing(Value) Then
            telvetia.Append(" = ")
            telvetia.Append(Value.ToTargetLanguage)
        End If
        telvetia.Append(";")

        Return telvetia.ToString

    End Function

End Class
