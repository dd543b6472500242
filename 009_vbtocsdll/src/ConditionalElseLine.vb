''' <summary>
''' Recognizes a #Else directive line by its first token and converts it to #else; it carries no
''' condition, so there is nothing to parse.
''' </summary>
Public NotInheritable Class ConditionalElseLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)


    End Sub

#End Region


    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConditionalElseLine
    ''' </summary>
    ''' <returns>A Boolean value.</returns>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                ' Any line whose first logical token is #Else matches, whatever follows it.
                If u.FirstLogicalToken.IsPoundElseToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' The output is fixed text, independent of the line's tokens.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#else"
    End Function

End Class
