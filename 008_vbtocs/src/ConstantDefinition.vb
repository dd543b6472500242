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

        If Not IsNothing(Type) Then
            ' Square brackets are stripped from the type text only, so anything appended earlier,
            ' such as attributes, keeps its brackets.
            telvetia.Append(Replace(Replace(Type.ToTargetLanguage, "[", ""), "]", ""))

        ElseIf Not IsNothing(Value) Then
            ' Without an As clause, the type comes from the value's first character: a double
            ' quote gives string, a single quote char, a digit long (double when the value has a
            ' decimal point). Any other start adds no type name.
            Select Case Left(Value.ToTargetLanguage, 1)
                Case Chr(34)
                    telvetia.Append("string")
                Case Chr(39)
                    telvetia.Append("char")
                Case Else
                    If IsNumeric(Left(Value.ToTargetLanguage, 1)) Then
                        If InStr(Value.ToTargetLanguage, ".") > 0 Then
                            telvetia.Append("double")
                        Else
                            telvetia.Append("long") '! Default Type For Const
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
