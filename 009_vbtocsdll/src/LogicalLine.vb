' Parsed Visual Basic logical lines are modelled here as nodes linked both ways to neighbouring
' lines and nested under an aggregate Parent, forming the base that specific statement kinds
' override. The constructor taking an UndefinedLine runs the parse pipeline in order: attributes,
' comment, the overridable Parse, linking to the previous line, then error reporting. Walks up the
' Parent chain answer containment and naming questions, and walks along the Next/Previous links
' find significant neighbours. ToTargetLanguageComplete builds the C# text for a line from the
' subclass's ToTargetLanguage plus attributes, trailing tokens and braces, and comments the result
' out when MarkNextLinesAsDead has flagged the line. Nearly every member catches its own
' exceptions, passes them to HandleException and returns an empty default such as "", Nothing,
' False or an empty collection.
Imports vbtocsdll.ModConversionEventTypes
Imports System.Text

Public MustInherit Class LogicalLine
    Inherits LineAbstract

    Private m_Parent As AggregateLogicalLine
    Private m_ParseError As Boolean
    Private m_NextLogicalLine As LogicalLine
    Private m_PreviousLogicalLine As LogicalLine
    Private m_Attributes As AttributeTokenCollection
    Private m_Comment As String
    Private m_LineNumber As Integer
    Private m_PhysicalLine As PhysicalLine
    Private m_IsDead As Boolean
    ''' <summary>
    ''' When True, ToTargetLanguageComplete returns "" for this line no matter what the subclass
    ''' would emit.
    ''' </summary>
    Private m_ShouldIgnore As Boolean = False
    ''' <summary>
    ''' Only read and written through TargetLineNbr in this class; nothing here assigns it a value.
    ''' </summary>
    Private _targetLineNbr As Integer

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Copies the line number from the physical line, so the two always agree after this
    ''' constructor; a Nothing physicalLine throws and is passed to HandleException with neither
    ''' field set.
    ''' </summary>
    Protected Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile)
        Try
            Me.LineNumber = physicalLine.LineNumber
            Me.PhysicalLine = physicalLine
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, tokens)
        Try
            Me.LineNumber = physicalLine.LineNumber
            Me.PhysicalLine = physicalLine
            Dim t As Token
            ' Points every token's logical-line collection back at this line, so code holding only
            ' a token can reach the LogicalLine that owns it.
            For Each t In Me.Tokens.Contents
                t.LogicalLineTokenCollection.Line = Me
            Next t
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used for lines built without a physical source line; LineNumber and PhysicalLine stay unset,
    ''' so Text falls back to joining token values.
    ''' </summary>
    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal parent As AggregateLogicalLine, ByVal parseError As Boolean)
        MyBase.New(vbFile, tokens)
        Try
            Me.Parent = parent
            Me.ParseError = parseError
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts an UndefinedLine into a concrete subclass; the chained constructor has already
    ''' copied the tokens and physical line and pointed the tokens back at Me.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        Me.New(ul.File, ul.Tokens, ul.PhysicalLine)
        Try
            Me.Parent = ul.Parent
            Me.LineNumber = ul.LineNumber
            Me.PhysicalLine = ul.PhysicalLine
            ' Attributes must be pulled out before Parse runs, because they occupy the tokens
            ' ahead of FirstLogicalToken and are removed from identifier-reference tracking.
            ParseAttributes()
            ParseComment()
            Try
                ' Parse is the subclass hook; it returns False on a syntax it rejects. If it
                ' throws instead, the inner catch raises a parse-error event, and ParseError keeps
                ' the False it had from construction, so no ParseError problem is added below.
                Me.ParseError = Not Parse()
            Catch ex As Exception
                Call HandleException(Me.Project, ex)
                Me.Project.RaiseConversionEvent(ConversionEventType.ParseError, Me, Nothing, "Parse Error on: " & Me.Text)
            End Try
            ' Only the backward link and the previous line's forward link are set here;
            ' Me.NextLogicalLine is left for the following line's constructor to connect.
            Me.PreviousLogicalLine = ul.PreviousLogicalLine
            If Not IsNothing(Me.PreviousLogicalLine) Then
                Me.PreviousLogicalLine.NextLogicalLine = Me
            End If

            If Me.ParseError Then
                Me.Project.RaiseConversionEvent(ConversionEventType.ParseError, Me, Nothing, "Parse Error on: " & Me.Text)
                Me.AddConversionProblem(New ParseError(Me))
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base version has no modifiers: it always returns Nothing and discards any assigned
    ''' value. Subclasses with modifier tokens override both accessors.
    ''' </summary>
    Public Overridable Property Modifiers() As ModifierTokenCollection
        Get
            Return Nothing
        End Get
        Set(ByVal value As ModifierTokenCollection)
        End Set
    End Property


    Public Property ShouldIgnore() As Boolean
        Get
            Return m_ShouldIgnore
        End Get
        Set(ByVal Value As Boolean)
            m_ShouldIgnore = Value
        End Set
    End Property

    Public Property IsDead() As Boolean
        Get
            Return m_IsDead
        End Get
        Set(ByVal Value As Boolean)
            m_IsDead = Value
        End Set
    End Property


    Public Property PhysicalLine() As PhysicalLine
        Get
            Return m_PhysicalLine
        End Get
        Set(ByVal oPhysicalLine As PhysicalLine)
            m_PhysicalLine = oPhysicalLine
        End Set
    End Property

    ''' <summary>
    ''' Inserts a new ExitSelectLine directly after this line, in the Next/Previous chain and in the
    ''' parent's LogicalLines. The new line takes this line's file, parent and line number. It needs
    ''' a following line: with none, dereferencing esl.NextLogicalLine throws after
    ''' Me.NextLogicalLine has already been changed, and the exception goes to HandleException.
    ''' </summary>
    Public Sub AddSubsequentExitSelectLine()
        Try
            Dim esl As New ExitSelectLine()
            esl.File = File
            esl.Parent = Parent
            esl.LineNumber = LineNumber
            esl.NextLogicalLine = NextLogicalLine
            ' Order matters: esl must take the old next line before Me's link is overwritten, or
            ' the rest of the chain would be lost.
            Me.NextLogicalLine = esl
            esl.NextLogicalLine.PreviousLogicalLine = esl
            ' With no parent only the linked chain is updated, and the collection insert is
            ' skipped.
            If Me.Parent IsNot Nothing Then
                Me.Parent.LogicalLines.InsertLine(esl, Me)
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same splice as AddSubsequentExitSelectLine, but inserts a LabelLine whose name token holds
    ''' the given label text. The parent's LogicalLines is used without a Nothing check, so a line
    ''' with no parent raises an exception that goes to HandleException after the links have
    ''' changed.
    ''' </summary>
    Public Sub AddSubsequentLabelLine(ByVal [label] As String)
        Try
            Dim ll As New LabelLine
            ll.File = File
            ll.Parent = Parent
            ll.LineNumber = LineNumber

            Dim lt As New LabelToken
            lt.Value = [label]
            ll.Name = lt
            ll.NextLogicalLine = NextLogicalLine
            NextLogicalLine = ll
            ll.NextLogicalLine.PreviousLogicalLine = ll
            Me.Parent.LogicalLines.InsertLine(ll, Me)
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    'Returns true if this logical line is a "case" of a select case, false
    'otherwise.  Default implementation returns false.  The caseline class
    'overrides this (C# specification 17.14).
    Public Overridable Function IsValidCaseBlockTerminationLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Problems are collected project-wide rather than per line; each call adds one entry even if
    ''' an equal problem is already there.
    ''' </summary>
    Public Sub AddConversionProblem(ByVal conversionProblem As ConversionProblem)
        Try
            Me.Project.ConversionProblems.Add(conversionProblem)
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub


    Public Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            m_LineNumber = Value
        End Set
    End Property

    Public Property Attributes() As AttributeTokenCollection
        Get
            Return m_Attributes
        End Get
        Set(ByVal Value As AttributeTokenCollection)
            m_Attributes = Value
        End Set
    End Property


    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal value As String)
            m_Comment = value
        End Set
    End Property

    Public Property NextLogicalLine() As LogicalLine
        Get
            Return m_NextLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_NextLogicalLine = Value

        End Set
    End Property

    Public Property PreviousLogicalLine() As LogicalLine
        Get
            Return m_PreviousLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_PreviousLogicalLine = Value
        End Set
    End Property


    Public Sub RemoveFromIdentifierReferenceTokens()
        Try
            Dim t As Token
            For Each t In Me.Tokens.Contents
                t.RemoveFromIdentifierReferenceTokens()
            Next
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every token before the first logical token is treated as an attribute. For example, if
    ''' FirstLogicalToken has LogicalLineIndex 2, tokens 0 and 1 become attributes. Attributes stays
    ''' Nothing when there are none, and LeadingTokensToTargetLanguage relies on that to emit "".
    ''' </summary>
    Private Sub ParseAttributes()
        Try
            Dim at As New AttributeTokenCollection
            If Not Me.FirstLogicalToken Is Nothing Then
                Dim i As Integer
                For i = 0 To Me.FirstLogicalToken.LogicalLineIndex - 1
                    Dim t As Token = Me.Tokens.Token(i)
                    at.Add(t)
                    t.RemoveFromIdentifierReferenceTokens()
                Next
            End If

            If at.ContentsCount <> 0 Then
                Me.Attributes = at
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub ParseComment()
        Try
            ' Takes the first comment token on the line, if any; Comment keeps its previous value
            ' when the line has none.
            Dim ct As CommentToken = Me.CommentToken
            If Not IsNothing(ct) Then
                Me.Comment = ct.Value
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base returns a new collection holding only this line. The property is overridable so
    ''' that other line kinds can return more.
    ''' </summary>
    Public Overridable ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim result As New LogicalLineCollection()
            Try
                result.Add(Me)
                Return result
            Catch ex As Exception
                Call HandleException(ex)
                Return result
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Same text as Text, so debugger and string output show the source line.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Text
    End Function

    ''' <summary>
    ''' The base accepts every line. Subclasses return False to make the UndefinedLine constructor
    ''' record a parse error.
    ''' </summary>
    Protected Overridable Function Parse() As Boolean
        Return True
    End Function

    Public ReadOnly Property LogicalTokenCount() As Integer
        Get
            Return Tokens.LogicalTokenCount
        End Get
    End Property

    Public ReadOnly Property FirstToken() As Token
        Get
            Return Tokens.FirstToken
        End Get
    End Property

    Public ReadOnly Property SecondToken() As Token
        Get
            Return Tokens.SecondToken
        End Get
    End Property

    Public ReadOnly Property LastToken() As Token
        Get
            Return Tokens.LastToken
        End Get
    End Property

    Public ReadOnly Property FirstLogicalToken() As Token
        Get
            Return Tokens.FirstLogicalToken
        End Get
    End Property

    Public ReadOnly Property SecondLogicalToken() As Token
        Get
            Return Tokens.SecondLogicalToken
        End Get
    End Property

    Public ReadOnly Property ThirdLogicalToken() As Token
        Get
            Return Tokens.ThirdLogicalToken
        End Get
    End Property

    Public ReadOnly Property FourthLogicalToken() As Token
        Get
            Return Me.Tokens.FourthLogicalToken
        End Get
    End Property

    Public ReadOnly Property FifthLogicalToken() As Token
        Get
            Return Tokens.FifthLogicalToken
        End Get
    End Property

    Public ReadOnly Property SixthLogicalToken() As Token
        Get
            Return Tokens.SixthLogicalToken
        End Get
    End Property

    Public ReadOnly Property LastLogicalToken() As Token
        Get
            Return Tokens.LastLogicalToken
        End Get
    End Property

    ''' <summary>
    ''' No exception handling here: a line with no logical token makes LastLogicalToken Nothing and
    ''' this getter throws to the caller.
    ''' </summary>
    Public ReadOnly Property LastLogicalTokenIndex() As Integer
        Get
            Return Me.LastLogicalToken.LogicalLineIndex
        End Get
    End Property


    ''' <summary>
    ''' Being the Default property, it lets callers write line(GetType(SomeToken)) or
    ''' line(GetType(SomeToken), start) to search the line's tokens.
    ''' </summary>
    Default Public ReadOnly Property IndexOfFirstTokenType(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Tokens.IndexOfFirstTokenType(tokenType, startIndex)
        End Get
    End Property


    Public ReadOnly Property IndexOfFirstTokenTypeSubclass(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Tokens.IndexOfFirstTokenTypeSubclass(tokenType, startIndex)
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenType(ByVal tokenType As System.Type) As Integer
        Get
            Return Tokens.IndexOfLastTokenType(tokenType)
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenTypeSubclass(ByVal tokenType As System.Type) As Integer
        Get
            Return Tokens.IndexOfLastTokenTypeSubclass(tokenType)
        End Get
    End Property

    ''' <summary>
    ''' Creates the token collection lazily on first read, bound to this line, so Tokens is never
    ''' Nothing unless that construction throws.
    ''' </summary>
    Public Overrides Property Tokens() As LineTokenCollection
        Get
            Try
                If IsNothing(m_tokens) Then
                    m_tokens = New LogicalLineTokenCollection(Me)
                End If
                Return m_tokens
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As LineTokenCollection)
            m_tokens = Value
        End Set
    End Property


    Public Property Parent() As AggregateLogicalLine
        Get
            Return m_Parent
        End Get
        Set(ByVal Value As AggregateLogicalLine)
            m_Parent = Value
        End Set
    End Property

    Public Property ParseError() As Boolean
        Get
            Return m_ParseError
        End Get
        Set(ByVal Value As Boolean)
            m_ParseError = Value
        End Set
    End Property
    ''' <summary>
    ''' With no physical line, the text is rebuilt from token values, each followed by a space;
    ''' tokens "Dim" and "x" give "Dim x " with a trailing space. Otherwise the physical line's text
    ''' is returned unchanged.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Try
                If IsNothing(Me.PhysicalLine) Then
                    Dim s As String = ""
                    Dim t As Token
                    For Each t In Tokens.Contents
                        s = s & t.Value & " "
                    Next
                    Return s
                Else
                    Return PhysicalLine.Text
                End If
            Catch ex As Exception
                Call HandleException(ex)
                Return ""
            End Try
        End Get
    End Property

    'This should return the namespace string qualifying the following line,
    'i.e., "Outer.Inner", etc.
    Public ReadOnly Property CurrentNamespace() As String
        Get
            ' Walks outward from Parent, prepending each enclosing namespace's name, so the
            ' outermost comes first. For Namespace Outer containing Namespace Inner with root
            ' namespace "App", a line inside Inner gets "App.Outer.Inner". With no enclosing
            ' namespace the root namespace alone is returned, which may be "".
            Try
                Dim ns As String = ""
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    If cur.IsNamespaceLine Then
                        If ns = "" Then
                            ns = CType(cur, NamespaceLine).Name.Value
                        Else
                            ns = CType(cur, NamespaceLine).Name.Value & "." & ns
                        End If
                    End If
                    cur = cur.Parent
                End While
                If ns = "" Then
                    Return Me.Project.RootNamespace
                Else
                    If Me.Project.RootNamespace = "" Then
                        Return ns
                    Else
                        Return Me.Project.RootNamespace & "." & ns
                    End If
                End If
            Catch ex As Exception
                Call HandleException(ex)
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property ContainingNamespaces() As ArrayList
        Get
            Try
                Dim result As New ArrayList
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    If cur.IsNamespaceLine Then
                        result.Add(Me.Namespaces.Item(Me.CurrentNamespace))
                    End If
                    result.Add(Me.Namespaces.Item(Me.Project.RootNamespace))
                    cur = cur.Parent
                End While
                Return result
            Catch ex As Exception
                Call HandleException(ex)
                Return New ArrayList
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Ancestors are listed nearest first, starting at Parent. The Containing*Line lookups below
    ''' depend on this order to return the closest match.
    ''' </summary>
    Public ReadOnly Property ContainingLines() As ArrayList
        Get
            Try
                Dim result As New ArrayList
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    result.Add(cur)
                    cur = cur.Parent
                End While
                Return result
            Catch ex As Exception
                Call HandleException(ex)
                Return New ArrayList
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Returns the nearest ancestor that reports IsTypeLine, or Nothing at the top of the tree. The
    ''' line itself is never checked.
    ''' </summary>
    Public ReadOnly Property ContainingTypeLine() As TypeLine
        Get
            Try
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    If cur.IsTypeLine Then
                        Return CType(cur, TypeLine)
                    End If
                    cur = cur.Parent
                End While
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ContainingModuleLine() As ModuleLine
        Get
            Try
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    If cur.IsModuleLine Then
                        Return CType(cur, ModuleLine)
                    End If
                    cur = cur.Parent
                End While
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Nearest class first, so element 0 is the immediately enclosing class. ContainingClassLine
    ''' relies on this.
    ''' </summary>
    Public ReadOnly Property ContainingClassLines() As ArrayList
        Get
            Try
                Dim result As New ArrayList
                Dim cur As LogicalLine = Me.Parent
                While Not IsNothing(cur)
                    If cur.IsClassLine Then
                        result.Add(cur)
                    End If
                    cur = cur.Parent
                End While
                Return result
            Catch ex As Exception
                Call HandleException(ex)
                Return New ArrayList
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Looks up the current namespace string in Namespaces. The CType fails, and Nothing is
    ''' returned, if the stored item is not a NamespaceLineCollection.
    ''' </summary>
    Public ReadOnly Property NamespaceDefinition() As NamespaceLineCollection
        Get
            Try
                Return CType(Me.Namespaces.Item(CurrentNamespace), NamespaceLineCollection)
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Unlike the Containing* walks, this one starts at Me, so a named aggregate line includes its
    ''' own name. Names are prepended outward and the root namespace goes in front: root "App",
    ''' class C, method F gives "App.C.F" when C and F are both named aggregate lines.
    ''' </summary>
    Public ReadOnly Property FullyQualifiedName() As String
        Get
            Try
                Dim fqn As String = ""
                Dim cur As LogicalLine = Me
                While Not IsNothing(cur)
                    If cur.IsNamedAggregateLogicalLine Then
                        If fqn = "" Then
                            fqn = CType(cur, NamedAggregrateLogicalLine).Name.Value
                        Else
                            fqn = CType(cur, NamedAggregrateLogicalLine).Name.Value & "." & fqn
                        End If
                    End If
                    cur = cur.Parent
                End While
                If Me.Project.RootNamespace <> "" Then
                    fqn = Me.Project.RootNamespace & "." & fqn
                End If
                Return fqn
            Catch ex As Exception
                Call HandleException(ex)
                Return ""
            End Try
        End Get
    End Property


    Public ReadOnly Property ContainingPropertyLine() As PropertyLine
        Get
            Try
                For Each ll As LogicalLine In Me.ContainingLines
                    If ll.IsPropertyLine Then
                        Return CType(ll, PropertyLine)
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ContainingRoutineLine() As RoutineLineAbstract
        Get
            Try
                For Each ll As LogicalLine In Me.ContainingLines
                    If ll.IsRoutineLineAbstract Then
                        Return CType(ll, RoutineLineAbstract)
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Public Function ContainingStructureLine() As StructureLine
        Try
            For Each ll As LogicalLine In Me.ContainingLines
                If ll.IsStructureLine Then
                    Return CType(ll, StructureLine)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Call HandleException(ex)
            Return Nothing
        End Try
    End Function


    Public ReadOnly Property ContainingClassLine() As ClassLine
        Get
            Try
                ' Returns the first element of ContainingClassLines, which is the nearest
                ' enclosing class, or Nothing when there is none.
                For Each cl As ClassLine In Me.ContainingClassLines
                    Return cl
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ContainingCatchLine() As CatchLine
        Get
            Try
                For Each ll As LogicalLine In Me.ContainingLines
                    If ll.IsCatchLine Then
                        Return CType(ll, CatchLine)
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Same walk as FullyQualifiedName, but module lines add no name. With root "App", module M and
    ''' a named aggregate F inside it, FullyQualifiedName gives "App.M.F" and this gives "App.F".
    ''' </summary>
    Public ReadOnly Property FullyQualifiedNameWithoutModule() As String
        Get
            Try
                Dim fqn As String = ""
                Dim cur As LogicalLine = Me
                While Not IsNothing(cur)
                    If cur.IsNamedAggregateLogicalLine AndAlso Not cur.IsModuleLine Then
                        If fqn = "" Then
                            fqn = CType(cur, NamedAggregrateLogicalLine).Name.Value
                        Else
                            fqn = CType(cur, NamedAggregrateLogicalLine).Name.Value & "." & fqn
                        End If
                    End If
                    cur = cur.Parent
                End While
                If Me.Project.RootNamespace <> "" Then
                    fqn = Me.Project.RootNamespace & "." & fqn
                End If
                Return fqn
            Catch ex As Exception
                Call HandleException(ex)
                Return ""
            End Try
        End Get
    End Property


    Public Overridable ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

    'The attributes that usually are placed in front of
    'a namespace, module, class, structure, enum, routine, etc.
    Public Function LeadingTokensToTargetLanguage() As String
        Try
            If Me.Attributes Is Nothing Then
                Return ""
            End If

            Dim attributesText As String = Me.Attributes.ToTargetLanguage()

            If Left(attributesText, 2) = "[ " Then
                Mid(attributesText, 1, 2) = " ["
            End If
            If Right(attributesText, 2) = " ]" Then
                ' Mid with a start of Length-1 (1-based) overwrites the last two characters. The
                ' Integer.MaxValue length is capped by the two-character replacement.
                Mid(attributesText, attributesText.Length - 1, Integer.MaxValue) = "] "
            End If
            attributesText = attributesText.Trim()

            Return attributesText
        Catch ex As Exception
            Call HandleException(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Converts and joins every token after the last logical token, such as a trailing comment,
    ''' with no separator. Returns "" for a line with no tokens or no logical token.
    ''' </summary>
    Public ReadOnly Property TrailingTokensToTargetLanguage() As String
        Get
            Try

                If Me.Tokens.ContentsCount = 0 Then
                    Return ""
                End If


                Dim s As String = ""

                Dim i As Integer


                Dim lastlog As Token = Me.LastLogicalToken
                If IsNothing(lastlog) Then
                    Return ""
                End If

                Dim si As Integer = lastlog.LogicalLineIndex
                For i = si + 1 To Me.Tokens.ContentsCount - 1
                    s = s & (CType(Me.Tokens.Contents(i), Token).ToTargetLanguage())
                Next i

                Return s
            Catch ex As Exception
                Call HandleException(ex)
                Return ""
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Non-significant lines are stepped over by NextSigificantLine and PreviousSigificantLine, and
    ''' so by MarkNextLinesAsDead.
    ''' </summary>
    Public Overridable ReadOnly Property IsSignificant() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' When True, ToTargetLanguageComplete puts "{" on its own line after the first output line and
    ''' before any further lines.
    ''' </summary>
    Public Overridable ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    'If true, the brace for this routine should be on the preceding line
    Public Overridable ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return False
        End Get
    End Property


    'Returns the next line in the file that is significant.
    Public ReadOnly Property NextSigificantLine() As LogicalLine
        Get
            ' Follows NextLogicalLine until a line reports IsSignificant; reaching the end of the
            ' chain yields Nothing.
            Try
                Dim l As LogicalLine = Me.NextLogicalLine
                While Not IsNothing(l)
                    If Not (l.IsSignificant) Then
                        l = l.NextLogicalLine
                    Else
                        Return l
                    End If
                End While
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

    'Returns the previous line in the file that is significant.
    Public ReadOnly Property PreviousSigificantLine() As LogicalLine
        Get
            ' Mirror of NextSigificantLine walking backwards. When the loop ends l is Nothing, so
            ' the final Return also yields Nothing.
            Try
                Dim l As LogicalLine = Me.PreviousLogicalLine
                While Not IsNothing(l)
                    If l.IsSignificant Then
                        Return l
                    End If
                    l = l.PreviousLogicalLine
                End While
                Return l
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    'Returns true if this logical line is a member line of an interface; false otherwise.
    Public ReadOnly Property IsInterfaceMemberLine() As Boolean
        Get
            ' Checks every ancestor, not only the direct parent, so a line nested more deeply
            ' inside an interface also returns True. A line with no parent returns False at once.
            Try
                Dim cur As LogicalLine = Me.Parent
                If IsNothing(cur) Then Return False
                While True
                    If cur.IsInterfaceLine Then
                        Return True
                    End If
                    cur = cur.Parent
                    If IsNothing(cur) Then
                        Return False
                    End If
                End While
            Catch ex As Exception
                Call HandleException(ex)
                Return False
            End Try
        End Get
    End Property


    Public Overridable ReadOnly Property IsStartupObject() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function ContainingPropertyGetLine() As PropertyGetLine
        Try
            For Each ll As LogicalLine In Me.ContainingLines
                If ll.IsPropertyGetLine Then
                    Return CType(ll, PropertyGetLine)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Call HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property ContainingPropertySetLine() As PropertySetLine
        Get
            Try
                For Each ll As LogicalLine In Me.ContainingLines
                    If ll.IsPropertySetLine Then
                        Return CType(ll, PropertySetLine)
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Scans all tokens in order and returns the first comment token, or Nothing when there is
    ''' none. ParseComment reads its value.
    ''' </summary>
    Public ReadOnly Property CommentToken() As CommentToken
        Get
            Try
                For Each t As Token In Tokens.Contents
                    If t.IsCommentToken Then
                        Return CType(t, CommentToken)
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Call HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property


    'Special use only.
    Public Overridable Function Description() As String
        Try
            Return File.FileName & " Line " & Me.LineNumber & ": " & Me.Text
        Catch ex As Exception
            Call HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Assembly order is: closing brace if requested, attributes, first line of ToTargetLanguage,
    ''' trailing tokens after a space, opening brace if requested, then the remaining lines. A
    ''' ToTargetLanguage result of "a\r\nb" with trailing "// c" and a brace after gives "a // c",
    ''' "{" and "b" on separate lines.
    ''' </summary>
    Public Function ToTargetLanguageComplete() As String
        If (Not ShouldConvertToTargetLanguage) OrElse ShouldIgnore Then
            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Try
            If ShouldHaveBraceBeforeLine Then
                sb.Append("}" & vbCrLf)
            End If

            sb.Append(LeadingTokensToTargetLanguage())

            Dim sa() As String = Nothing
            ' A failure inside the subclass conversion is contained here, so the line is still
            ' emitted with its braces, attributes and trailing tokens but without a body.
            Try
                Dim s3 As String = ToTargetLanguage()
                If Not s3 Is Nothing Then
                    sa = Split(s3, vbCrLf)
                End If
            Catch ex As Exception
                Call HandleException(Me.Project, ex)
            End Try

            ' Only the first line of the conversion goes before the trailing tokens and the
            ' opening brace, so a trailing comment stays on the statement's own line.
            If Not sa Is Nothing AndAlso sa.Length > 0 Then
                sb.Append(sa(0))
            End If

            Dim trailtokens As String = Me.TrailingTokensToTargetLanguage
            If trailtokens.Length > 0 Then
                sb.Append(" " & trailtokens)
            End If

            If ShouldHaveBraceAfterLine Then
                sb.Append(vbCrLf & "{")
            End If

            If Not sa Is Nothing Then
                Dim i As Integer
                For i = 1 To UBound(sa)
                    sb.Append(vbCrLf & sa(i))
                Next i
            End If

            Dim Str As String = sb.ToString
            ' The clean-ups run on the fully assembled text, so they also see the braces and
            ' trailing tokens.
            Str = RemoveRedundantParenthesis(Str)
            Str = CheapFixesToTargetLanguage(Str)
            ' Dead code is only commented out when the application setting allows it; otherwise
            ' lines marked IsDead are emitted normally.
            If Me.IsDead AndAlso ApplicationSettings.CommentOutDeadCode Then
                Str = CommentOutCSCode(Str)
            End If

            Return Str

        Catch ex As Exception
            ' The partial text built so far is returned, together with a conversion-error event
            ' naming the source line.
            Call HandleException(Me.Project, ex)
            Me.Project.RaiseConversionEvent(ConversionEventType.ErrorConvertingToTargetLanguage, Me, Nothing, "Error Converting to C#: " & Me.Text)
            Return sb.ToString
        End Try
    End Function

    ''' <summary>
    ''' Prefixes every line with "//"; "a\r\nb" becomes "//a\r\n//b", and an empty input becomes
    ''' "//".
    ''' </summary>
    Private Function CommentOutCSCode(ByVal str As String) As String
        Try
            Dim lines() As String = Split(str, vbCrLf)
            Dim s As String = ""
            For Each line As String In lines
                If s = "" Then
                    s = "//" & line
                Else
                    s = s & vbCrLf & "//" & line
                End If
            Next
            Return s
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Applies three fixed text replacements in sequence. Any Nothing result is turned into "" so
    ''' the next TargetLineReplace call still receives a string. If one throws, the input is
    ''' returned unchanged.
    ''' </summary>
    Private Function CheapFixesToTargetLanguage(ByVal s As String) As String
        Try
            Dim s2 As String = TargetLineReplace(s, "System.ComponentModel.IContainer components;", "System.ComponentModel.Container components = null;")

            If IsNothing(s2) Then
                s2 = ""
            End If

            s2 = TargetLineReplace(s2, "System.Windows.Forms.SystemBrushes.Control", "System.Windows.Forms.Control")
            If IsNothing(s2) Then
                s2 = ""
            End If
            s2 = TargetLineReplace(s2, "[.", ".")
            If IsNothing(s2) Then
                s2 = ""
            End If
            Return s2
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    ''' <summary>
    ''' Scans every target line of the file and keeps those whose LogicalLine is this exact object
    ''' (reference equality). The result is empty when none match.
    ''' </summary>
    Public Function TargetLines() As TargetLineCollection
        Try
            Dim foundlines As New TargetLineCollection()
            Dim t As TargetLine
            For Each t In File.TargetLines.Contents
                Dim ll As LogicalLine = t.LogicalLine
                If Not ll Is Nothing Then
                    If ll Is Me Then
                        foundlines.Add(t)
                    End If
                End If
            Next
            Return foundlines
        Catch ex As Exception
            Call HandleException(ex)
            Return New TargetLineCollection()
        End Try
    End Function

    ''' <summary>
    ''' Returns a new collection of this line's identifier-reference tokens in line order; the
    ''' caller may change it without touching the line.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As TokenCollection
        Dim result As New TokenCollection
        Try
            Dim t As Token
            For Each t In Tokens.Contents
                If t.IsIdentifierReferenceToken Then
                    result.Add(t)
                End If
            Next
            Return result
        Catch ex As Exception
            Call HandleException(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Maps LineNumber back through the file's table; returns 0 when the line has no file or the
    ''' lookup throws.
    ''' </summary>
    Public Function OriginalLineNumber() As Integer
        Try
            If IsNothing(File) Then
                Return 0
            End If

            Return CInt(File.OriginalLineNbr(LineNumber))
        Catch ex As Exception
            Call HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The base class's problems are recorded first. After that, one MyClass problem is inserted
    ''' for each MyClass term found, so a line with two such terms records it twice.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        Try
            MyBase.InsertVBCodeProblems()
            Dim irt As IdentifierReferenceToken
            For Each irt In Me.IdentifierReferenceTokens().Contents
                Dim t As Term
                For Each t In irt.Terms.Contents
                    If t.IsMyClassTerm Then
                        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.[MyClass], "")
                    End If
                Next
            Next
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches only from the first to the last logical token, so attribute and trailing tokens are
    ''' ignored. A line with no logical token throws on FirstLogicalToken, and an empty list is
    ''' returned after HandleException.
    ''' </summary>
    Public Function TermsNamed(ByVal s As String) As ArrayList
        Dim result As New ArrayList()
        Try
            Dim i As Integer
            For i = FirstLogicalToken.LogicalLineIndex To LastLogicalToken.LogicalLineIndex
                Dim t As Token = Tokens.Token(i)
                If t.IsIdentifierToken Then
                    Dim tm As Term
                    For Each tm In CType(t, IdentifierToken).TermsNamed(s)
                        result.Add(tm)
                    Next
                End If
            Next
            Return result
        Catch ex As Exception
            Call HandleException(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Marks the lines after this one as dead until the enclosing block ends. openAggregateCount
    ''' tracks nesting depth and turns negative when the closure of the enclosing block is reached.
    ''' With lines A (plain), B (aggregate), C (plain), D (closure) and E (closure): A is dead at
    ''' depth 0, B raises it to 1, C is dead, D returns it to 0, and E drops it to -1, so E is not
    ''' marked and the loop ends.
    ''' </summary>
    Public Sub MarkNextLinesAsDead()
        Try
            Dim line As LogicalLine = NextSigificantLine
            Dim parentLine As LogicalLine = Me.Parent
            Dim openAggregateCount As Integer = 0
            While openAggregateCount >= 0
                If line Is Nothing Then Return
                'internally referenced labels can not cause a dead code region; one at this line's level ends it
                If line.IsConditionalLine OrElse (line.IsLabelLine AndAlso openAggregateCount > 0) Then
                    line = line.NextSigificantLine
                    Continue While
                End If

                'Can not use a catch statement, the next case, or the else portion of any kind of statement having an else portion
                If openAggregateCount = 0 Then
                    'catch is the statement closed by an EndConditionalLine when openAggregateCount = 0, 
                    ' so we should handle that case here.
                    If line.IsCatchLine Then
                        Exit While
                    ElseIf line.IsLabelLine Then
                        Return
                    ElseIf line.IsElseLineAbstract OrElse line.IsCaseLine Then
                        Return
                    ElseIf line.IsFinallyLine Then
                        Return
                    End If
                End If
                ' Catch, else and finally continue an already open statement, so they must not
                ' raise the depth; counting them would keep the region open past its real end.
                If line.IsAggregateLogicalLine AndAlso Not _
                    (line.IsCatchLine OrElse line.IsElseLineAbstract OrElse line.IsFinallyLine) Then
                    'the catch,else, and finally are part of the other statement and should not increase the count
                    openAggregateCount += 1
                End If
                If line.IsAggregateClosureLine Then openAggregateCount -= 1
                ' Marking never crosses the end of the current routine, whatever the depth.
                If line.IsEndRoutineLine Then Return

                ' Only reached when the depth is still non-negative; a closure that took it to -1
                ' is left unmarked and ends the loop.
                If openAggregateCount >= 0 Then
                    line.IsDead = True
                    line = line.NextSigificantLine
                End If
            End While
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Public Function ReconvertLogicalLine() As Boolean
        ' Delegates to the file's target-line collection, which reports through the Boolean
        ' whether the reconversion succeeded.
        Return File.TargetLines.ReconvertLogicalLine(Me)
    End Function

    Public Property TargetLineNbr() As Integer
        Get
            Return _targetLineNbr
        End Get
        Set(ByVal Value As Integer)
            _targetLineNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the text of the first target line produced from this line. Any exception yields ""
    ''' and is not passed to HandleException.
    ''' </summary>
    Public Function TargetLineText() As String
        Try
            Dim tl As TargetLine = CType(TargetLines().First, TargetLine)
            Return tl.Text
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Indexes the full token list, including attribute and trailing tokens, not just the logical
    ''' ones. An out-of-range index returns Nothing after HandleException.
    ''' </summary>
    Public Function Token(ByVal i As Integer) As Token
        Try
            Return Tokens.Token(i)
        Catch ex As Exception
            Call HandleException(ex)
            Return Nothing
        End Try
    End Function
End Class
