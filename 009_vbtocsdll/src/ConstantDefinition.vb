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

        If Not IsNothing(Me.Type) Then
            ' Bracket escapes are stripped from the type text only.
            sb.Append(Replace(Replace(DirectCast(Me.Type, IVBConverterObject).ToTargetLanguage, "[", ""), "]", ""))


        ElseIf Not IsNothing(Me.Value) Then
            ' Guesses the type from the converted value: a quote gives string, an apostrophe gives
            ' char, a digit gives double when a decimal point appears and long otherwise. "-5" gets no type.
            Dim s As String = Left(Me.Value.ToTargetLanguage, 1)

            If s = """" Then
                sb.Append("string")
            ElseIf s = "'" Then
                sb.Append("char")
            ElseIf IsNumeric(Left(Me.Value.ToTargetLanguage, 1)) Then
                If Me.Value.ToTargetLanguage.Contains(".") Then
                    sb.Append("double")
                Else
                    sb.Append("long")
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
