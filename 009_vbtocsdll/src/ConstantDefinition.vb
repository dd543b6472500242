''' <summary>
''' One constant in a Const line. It always needs a value, and its name is its first token.
''' </summary>
Public Class ConstantDefinition
    Inherits VariableConstantDefinition

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)

        MyBase.New(line, startIndex, endIndex)

    End Sub

#End Region


    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ConstantNameToken(t)

    End Function

    Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection(tokens, startIndex, endIndex)

    End Function


    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection()

    End Function

    Protected Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            Return Me.StartIndex
        End Get
    End Property

    Protected Overrides ReadOnly Property ValueRequired() As Boolean
        Get
            Return True

        End Get
    End Property


    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As New System.Text.StringBuilder

        If Not IsNothing(Me.Attributes) Then
            sb.Append(Me.Attributes.ToTargetLanguage())
        End If


        ' A constant outside any routine uses TargetConstKeyword; one inside a routine uses the
        ' local keyword.
        If IsNothing(Me.Line.ContainingRoutineLine) Then
            sb.Append(TargetConstKeyword & " ")
        Else
            sb.Append(TargetLocalConstKeyword & " ")
        End If

        ' Parsing gives an untyped constant the inferred type Object, which a C# constant other than
        ' null cannot have, so such a constant takes the type guessed from its value instead.
        If Not IsNothing(Me.Type) AndAlso Not (Me.IsInferredType AndAlso DirectCast(Me.Type, IVBConverterObject).ToTargetLanguage = TargetObjectClass) Then
            ' Bracket escapes are stripped from the type text only.
            sb.Append(Replace(Replace(DirectCast(Me.Type, IVBConverterObject).ToTargetLanguage, "[", ""), "]", ""))


        ElseIf Not IsNothing(Me.Value) Then
            ' Guesses the type from the converted value past any leading minus signs and
            ' parentheses: a quote gives string, an apostrophe gives char, a digit gives double when
            ' a decimal point appears and long otherwise, so "-5" gives long. A constant named there
            ' gives its own type, so "(Base + 1)" takes Base's; anything else, such as null, object.
            Dim v As String = Me.Value.ToTargetLanguage.TrimStart("-"c, "("c, " "c)
            Dim s As String = Left(v, 1)

            If s = """" Then
                sb.Append("string")
            ElseIf s = "'" Then
                sb.Append("char")
            ElseIf IsNumeric(s) Then
                If v.Contains(".") Then
                    sb.Append("double")
                Else
                    sb.Append("long")
                End If
            Else
                Dim i As Integer = 0
                Do While i < Me.Value.ContentsCount - 1 AndAlso (Me.Value.Token(i).IsLeftParenToken OrElse Me.Value.Token(i).IsSubtractionToken)
                    i += 1
                Loop
                Dim r As IdentifierReferenceToken = TryCast(Me.Value.Token(i), IdentifierReferenceToken)
                If Not IsNothing(r) AndAlso TypeOf r.Definition Is ConstantNameToken Then
                    sb.Append(DirectCast(DirectCast(r.Definition, ConstantNameToken).Definition.Type, IVBConverterObject).ToTargetLanguage)
                Else
                    sb.Append(TargetObjectClass)
                End If
            End If
        End If

        If Not IsNothing(Me.ArrayDefinition) Then
            sb.Append(Me.ArrayDefinition.ToTargetLanguage)
        End If

        sb.Append(" ")
        sb.Append(Me.Name.ToTargetLanguage)
        If Not IsNothing(Me.Value) Then
            sb.Append(" = ")
            sb.Append(Me.Value.ToTargetLanguage)
        End If
        sb.Append(";")


        Return sb.ToString

    End Function

End Class
