''' <summary>
''' catch((E as type| e.g. Exception)( whenexpression)?
''' </summary>
Public NotInheritable Class CatchLine
    Inherits AggregateLogicalLine
    Shadows Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsCatchToken Then Return True
            Return False
        End Get
    End Property
    Public Sub New()
        'do nothing
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Private m_Name As IdentifierReferenceToken
    Private m_ExceptionType As TypeNameToken
    Private m_WhenExpression As LogicalTokenCollection
    Public Property Name() As IdentifierReferenceToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Name = Value
        End Set
    End Property
    Public Property ExceptionType() As TypeNameToken
        Get
            Return m_ExceptionType
        End Get
        Set(ByVal Value As TypeNameToken)
            m_ExceptionType = Value
        End Set
    End Property
    Public Property WhenExpression() As LogicalTokenCollection
        Get
            Return m_WhenExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhenExpression = Value
        End Set
    End Property
    Public Overrides Function IsCatchLine() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    ''' <summary>
    ''' The fields are cleared first so that a second parse keeps no values from an earlier one.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        'done as a free-form parse to handle when lines
        ExceptionType = Nothing
        Name = Nothing
        WhenExpression = Nothing
        If LogicalTokenCount = 1 Then Return True 'can be just "catch"

        ' The exception variable comes directly after Catch.
        If SecondLogicalToken.IsIdentifierReferenceToken Then
            Name = New IdentifierReferenceToken(SecondLogicalToken)
            Identifiers.Add(Name)
        End If
        Dim index As Integer = Me.IndexOfFirstTokenType(GetType(AsToken), 0)
        'the token after "as" is the exception type for this line
        If index <> -1 Then
            ' The As keyword must be followed by an identifier, or the parse fails.
            Dim exceptionNameToken As Token = DirectCast(Tokens.Contents(index + 1), Token)
            If exceptionNameToken.IsIdentifierReferenceToken = False Then Return False
            ExceptionType = New TypeNameToken(exceptionNameToken)
            ' Binds the variable to its declared type so later references resolve as an exception.
            If Name IsNot Nothing Then
                Name.Terms(0).Definition = ExceptionType
                Name.Terms(0).ResolutionType = ModResolutionTypes.ResolutionType.EXCEPTION
            End If
        End If
        index = Me.IndexOfFirstTokenType(GetType(WhenToken), 0)
        If index <> -1 Then
            Dim LastToken As Token = Me.LastLogicalToken
            If LastToken Is Nothing Then Return False
            ' The When expression runs from the When token itself to the last logical token.
            Me.WhenExpression = New LogicalTokenCollection(Me.Tokens, index, LastToken.LogicalLineIndex)
        End If
        Return True
    End Function
    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A missing or blank variable name gives the argument-less catch.
        If Name Is Nothing Then Return TargetCatchWithNoArguments
        If Name.Value.Trim = "" Then Return TargetCatchWithNoArguments
        Dim exceptionText As String = ""
        If ExceptionType IsNot Nothing Then
            exceptionText = ExceptionType.ToTargetLanguage
            ' Exception is matched in any letter case and replaced by the target language's
            ' exception class.
            If exceptionText.ToUpper = "Exception".ToUpper Then
                exceptionText = TargetExceptionClass
            End If
        End If
        ' The name is dropped only when references were collected and none exist, leaving the type
        ' or, with no type, the argument-less catch. If References is Nothing, the name is kept.
        If Name.References IsNot Nothing AndAlso Name.References.ContentsCount = 0 AndAlso _
          TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            'csc warning 168: you have declared a variable "e" as catch argument and do not use it
            If exceptionText = "" Then Return TargetCatchWithNoArguments
            Return "catch (" & exceptionText & ")"
        End If
        If exceptionText = "" Then
            Return "catch (" & Name.ToTargetLanguage & ")"
        Else
            Return "catch (" & exceptionText & " " & Name.ToTargetLanguage & ")"
        End If
    End Function
End Class
