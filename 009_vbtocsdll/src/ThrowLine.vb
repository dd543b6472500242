''' <summary>
''' Represents a Throw statement. Match accepts a line whose first logical token is a Throw keyword,
''' and Parse keeps the tokens after Throw as the exception expression. ToTargetLanguage then writes
''' a throw statement. With no expression, C# gets a bare rethrow, while other targets rethrow the
''' enclosing Catch variable, or e if there is none.
''' </summary>
Public NotInheritable Class ThrowLine
    Inherits NonAggregateLogicalLine

#Region " Member Variables "

    ''' <summary>
    ''' An expression that will produce the exception being thrown.
    ''' </summary>
    Private m_Expression As ExceptionTokenCollection

#End Region

#Region " Constructors "

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region " Accessors "

    Public Property Expression() As ExceptionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ExceptionTokenCollection)
            m_Expression = Value
        End Set
    End Property

#End Region

#Region " Match "

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            With u
                ' An empty line cannot be a Throw, and this check comes before FirstLogicalToken
                ' is read.
                If .LogicalTokenCount = 0 Then Return False
                If u.FirstLogicalToken.IsThrowToken Then Return True
            End With
            Return False
        End Get
    End Property

#End Region

#Region " Parse() "

    Protected Overrides Function Parse() As Boolean
        ' Reset first so that a bare Throw leaves Expression as Nothing, which ToTargetLanguage
        ' treats as a rethrow.
        Expression = Nothing
        ' Eliminate the "Throw" token, if any.
        If LogicalTokenCount < 2 Then
            Return True
        End If
        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then Return False

        ' The range runs from the second logical token to the last one, which drops the Throw
        ' keyword. For example, "Throw New Exception(x)" keeps "New Exception(x)".
        Expression = New ExceptionTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)

        Return True
    End Function

#End Region

#Region " ToString() "
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Expression Is Nothing Then
            If TargetLanguage = TargetLanguageType.CSharp Then
                Return "throw;"
            Else
                Dim curr As CatchLine = Me.ContainingCatchLine
                If Not curr Is Nothing Then
                    If Not curr.Name Is Nothing Then
                        Return "throw (" & curr.Name.ToTargetLanguage & ");"
                    Else
                        Return "throw (e);"
                    End If
                Else
                    ' Outside any Catch, the name e is used.
                    Return "throw (e);"
                End If
            End If
        Else
            Return "throw (" & Expression.ToTargetLanguage & ");"
        End If
    End Function
#End Region

End Class
