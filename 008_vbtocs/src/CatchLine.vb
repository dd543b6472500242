' Catch clause line. Parse extracts an optional variable name, the exception type after As, and
' the When filter. ToTargetLanguage rebuilds a catch header from them. Parse clears all three
' fields first, so a second parse leaves no values from the first. When both a name and a type
' exist, the name's first term is bound to that type with EXCEPTION resolution.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic

Public NotInheritable Class CatchLine
    Inherits AggregateLogicalLine
    Private m_Name As IdentifierReferenceToken
    Private m_ExceptionType As TypeNameToken
    Private m_WhenExpression As LogicalTokenCollection

    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Property Name() As IdentifierReferenceToken
        Get
            Return m_Name
        End Get
        Set(ByVal value As IdentifierReferenceToken)
            m_Name = value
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
        Return True
    End Function
    Protected Overrides Function Parse() As Boolean
        ExceptionType = Nothing
        Name = Nothing
        WhenExpression = Nothing
        ' A bare Catch has a single logical token and nothing more to parse.
        If Me.LogicalTokenCount = 1 Then
            Return True
        End If
        ' The name is taken only when the token after Catch is an identifier reference. It is
        ' wrapped in a new IdentifierReferenceToken and registered in Identifiers.
        If Me.SecondLogicalToken.IsIdentifierReferenceToken Then
            Me.Name = New IdentifierReferenceToken(Me.SecondLogicalToken)
            Me.Identifiers.Add(Me.Name)
        End If
        ' The indexer gives the position of the first AsToken; the code treats -1 as not found.
        Dim AsIndex As Integer = Me(GetType(AsToken), 0)
        If AsIndex <> -1 Then
            ' The token directly after As must be an identifier reference; anything else makes the
            ' parse fail.
            Dim t As Token = CType(Me.Tokens.Contents(AsIndex + 1), Token)
            If t.IsIdentifierReferenceToken = False Then
                Return False
            End If
            Me.ExceptionType = New TypeNameToken(t)
            If Me.Name IsNot Nothing Then
                CType(Me.Name.Terms(0), Term).Definition = Me.ExceptionType
                CType(Me.Name.Terms(0), Term).ResolutionType = ModResolutionTypes.ResolutionType.EXCEPTION
            End If
        End If
        Dim WhenIndex As Integer = Me(GetType(WhenToken), 0)
        If WhenIndex <> -1 Then
            Dim LastToken As Token = Me.LastLogicalToken
            If LastToken Is Nothing Then
                Return False
            End If
            ' The When expression runs from the When token itself through the last logical token.
            Me.WhenExpression = New LogicalTokenCollection(Me.Tokens, WhenIndex, LastToken.LogicalLineIndex)
        End If

        Return True
    End Function 'Parse
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.FirstLogicalToken.IsCatchToken Then
                Return True
            End If
            Return False
        End Get 'Match
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A missing or blank name gives the argument-less catch form, whatever the exception type.
        If Me.Name Is Nothing Then
            Return ModCSharp.TargetCatchWithNoArguments
        End If
        If Me.Name.Value.Trim = "" Then
            Return ModCSharp.TargetCatchWithNoArguments
        End If

        Dim ExType As String = ""

        If Me.ExceptionType IsNot Nothing Then
            ExType = Me.ExceptionType.ToTargetLanguage("")
            ' A type spelled Exception, in any letter case, is replaced by the configured target
            ' exception class name.
            If ExType.ToUpper = "EXCEPTION" Then
                ExType = ModCSharp.TargetExceptionClass
            End If
        End If
        ' In C#, a variable whose References list exists but is empty is dropped, leaving only the
        ' type, or the argument-less form when there is no type. A References list of Nothing keeps the name.
        If Me.Name.References IsNot Nothing AndAlso _
                Me.Name.References.ContentsCount = 0 AndAlso _
                ModCSharp.TargetLanguage = vbtocs.ModMain.TargetLanguageType.CSharp Then
            If ExType = "" Then
                Return ModCSharp.TargetCatchWithNoArguments
            End If
            Return "catch (" & ExType & ")"
        End If
        ' A name without a type gives catch (e); a name with a type gives catch (T e).
        If ExType = "" Then
            Return "catch (" & Me.Name.ToTargetLanguage("") & ")"
        End If
        Return "catch (" & ExType & " " & Me.Name.ToTargetLanguage("") & ")"
    End Function
End Class 'CatchLine
