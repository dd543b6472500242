Public NotInheritable Class TermCollection
    Inherits VBConverterObjectCollection

#Region " Member Variables "

    ''' <summary>
    ''' Holds a key, whose value is false if first term isn't special,
    ''' true if it is.
    ''' </summary>
    Private m_IsSpecialName As Boolean

    Private m_IsGlobal As Boolean

#End Region

    ''' <summary>
    ''' Cache shared by every instance, keyed by the raw identifier with its brackets. It holds
    ''' the split term strings after the first term has been rewritten and any leading Global
    ''' removed. Nothing shown ever clears it.
    ''' </summary>
    Public Shared TermArray As New Hashtable

#Region " Constructors "

    Public Sub New()
        IsSpecialName = False
    End Sub

    ''' <summary>
    ''' Constructor for a dotted list.
    ''' </summary>
    ''' <param name="identifier">The identifier being broken up into terms.</param>
    Public Sub New(ByVal identifier As String, Optional ByVal token As IdentifierToken = Nothing)
        Me.New()

        ' A bracket anywhere in the identifier marks the whole name as special, not just the
        ' first term.
        If InStr(identifier, "[") > 0 Then
            'definitely a Special name.
            IsSpecialName = True
        ElseIf InStr(identifier, "]") > 0 Then
            'definitely a Special name.
            IsSpecialName = True
        End If

        Dim terms() As String
        Dim multiterms() As String
        Dim termstr As String
        Dim a As Int32
        Dim arr As ArrayList
        Dim i As Integer
        ' IsGlobal is not cached, so on a cache hit it is worked out again from the
        ' identifier. It is only set when a token is supplied.
        If TermArray.ContainsKey(identifier) Then
            arr = CType(TermArray(identifier), ArrayList)
            termstr = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            m_IsGlobal = Split(termstr, ".")(0).ToUpper = "GLOBAL" AndAlso Not IsNothing(token) AndAlso token.Project.IsVS2005()
        Else
            termstr = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            terms = Split(termstr, ".")
            ' The token is only dereferenced when the first term is GLOBAL and a token is given,
            ' because AndAlso stops early.
            If terms(0).ToUpper = "GLOBAL" AndAlso Not IsNothing(token) AndAlso token.Project.IsVS2005() Then
                m_IsGlobal = True
                ' Mid from position 8 skips the 7 characters of "Global.", so
                ' "Global.System.IO" becomes "System", "IO".
                terms = Split(Mid(termstr, 8), ".")
            Else
                m_IsGlobal = False
            End If
            arr = New ArrayList
            ' ChangeFirstTerm can return a dotted result, so it is split again and each part
            ' becomes its own term. For example "Now.Ticks" gives "DateTime", "Now", "Ticks".
            terms(0) = ChangeFirstTerm(terms(0))
            multiterms = Split(terms(0), ".")
            For a = 0 To multiterms.Length - 1
                arr.Add(multiterms(a))
            Next a
            For i = 1 To terms.Length - 1
                arr.Add(terms(i))
            Next
            TermArray.Add(identifier, arr)
        End If

        ' Term indexes are the 0-based positions in the final list, counting any parts added
        ' by ChangeFirstTerm.
        a = 0
        For Each termstr In arr
            Add(New Term(termstr, token, a))
            a += 1
        Next
    End Sub

    ' Possibly change the first terms,
    ' e.g. convert "boolean" to "Boolean",
    '
    ' You'll end up with some invalid things if term is something
    ' like "DateAndTime.Now".

    Public Property IsGlobal() As Boolean
        Get
            Return m_IsGlobal
        End Get
        Set(ByVal Value As Boolean)
            m_IsGlobal = Value
        End Set
    End Property

    Public Property IsSpecialName() As Boolean
        Get
            Return m_IsSpecialName
        End Get
        Set(ByVal Value As Boolean)
            m_IsSpecialName = Value
        End Set
    End Property

    Private Function ChangeFirstTerm(ByVal term As String) As String
        'Change primitive numerical type keywords if used as
        'stand-alone keywords.
        Dim tstr As String = term.ToUpper
        ' The comparison is case-insensitive because both sides are upper case.
        If tstr = "DATE" Then
            Return "DateTime"
        ElseIf tstr = "INTEGER" Then
            Return "Int32"
        ElseIf tstr = "SHORT" Then
            Return "Int16"
        ElseIf tstr = "NOW" Then
            Return "DateTime.Now"
        End If

        ' Only reached when no keyword matched. A trailing type character is dropped, so
        ' "count%" becomes "count".
        If IsTypeCharacter(Right(term, 1)) Then
            Return Left(term, term.Length - 1)
        End If
        Return term
    End Function

#End Region

#Region " Accessors / Properties "

    Public Function Token() As Token
        Return FirstTerm.Token
    End Function

    Public Function FirstTerm() As Term
        Return Term(0)
    End Function

    Public Function Term(ByVal i As Integer) As Term
        Return CType(Contents(i), Term)
    End Function

    Public Function FirstTermString() As String
        If Length = 0 Then
            Return ""
        End If
        Return CType(Contents(0), Term).Text
    End Function

    Public Function FirstTermStringUpperCase() As String
        Return FirstTermString.ToUpper
    End Function

#End Region

#Region " ToString() "

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Const implicitDelimiter As String = "."
        Dim retval As String = ""
        Dim a As Integer
        Dim first As Term
        Dim termstr As String
        Dim declaringModule As String
        Dim pastTerms As New StringSet(False)

        ' Is it an empty term ? If so, exit.

        If ContentsCount = 0 Then Return ""

        ' Token is the first term's token. The ContentsCount check above guarantees that a
        ' first term exists.
        If UCase$(Token.Value) = "SYSTEM.TYPE" Then
            Return "System.Type"
        End If

        ' The special character goes before "global::", so it always leads the result.
        If IsSpecialName Then
            retval &= TargetSpecialChar
        End If

        'Set up the delimiter.
        Dim delimiter As String = "."

        ' Add C# Global:: seperator if needed.
        If IsGlobal AndAlso TargetLanguage = TargetLanguageType.CSharp Then retval &= "global::"

        ' Add first term.

        first = CType(Contents(0), Term)

        'Change term if necessary.
        If first.Text = "" Then
            'A member of the preceding expression, e.g. G().ToString: only the later terms are written
            GoTo LaterTerms
        End If

        'special case conversion of My namespace.
        If UCase$(first.Text) = "MY" AndAlso Project.IsVS2005() Then
            ' The whole My name is handed off and nothing written so far is kept.
            Return MyConverter.Convert(Me)
        End If

        If Not first.ReferencesDefaultProperty() Then

            If Not IsNothing(first.Definition) Then
                'Does the first term have a namespace?
                If first.Definition.ModuleName <> "" Then
                    ' The definition's module is only prefixed when it differs from the
                    ' token's own module, or when the token is not an identifier token.
                    If Token.IsIdentifierToken Then
                        If CType(Token, IdentifierToken).ModuleName <> first.Definition.ModuleName Then
                            retval &= first.Definition.ModuleName & "." & first.ToTargetLanguage(True)
                        Else
                            retval &= first.ToTargetLanguage(True)
                        End If
                    Else
                        retval &= first.Definition.ModuleName & "." & first.ToTargetLanguage(True)
                    End If
                Else
                    retval &= first.ToTargetLanguage(True)
                End If
            Else
                retval &= first.ToTargetLanguage(True)
            End If

        Else
            'First term references a default property.
            'don't know of any namespace for that default property.
            retval &= first.ToTargetLanguage(True)
        End If


        ' Every part written so far, including any module prefix, is recorded so that a later
        ' term never repeats a module already in the name.
        For Each t1 As String In Split(retval, ".")
            pastTerms.Add(t1)
        Next

LaterTerms:
        For a = 1 To ContentsCount - 1
            Dim t As Term = CType(Contents(a), Term)

            If Not IsNothing(t.Definition) Then
                declaringModule = t.Definition.ModuleName
            Else
                declaringModule = ""
            End If
            ' Members of ErrObject never get a module prefix.
            If declaringModule = "ErrObject" Then
                declaringModule = ""
            End If
            termstr = t.ToTargetLanguage(False)

            If Not t.ReferencesDefaultProperty Then
                ' Does the current term have a declaration?
                ' If it does, does it not have a namespace?
                ' And is it not the first term on the in which you're making the declaration?

                If declaringModule <> "" AndAlso Not pastTerms.Contains(declaringModule) AndAlso CType(Token, IdentifierToken).ModuleName <> declaringModule Then
                    'Is the current term directly contained by the term before?
                    'This test is run for things like dropdownlistPackageDetail
                    'and dropdownlistPackageDetail.DataBinder.Eval
                    'where Eval shouldn't be preceded by the Page namespace.

                    If Not IsDirectlyContainedByPreviousTerm(t, CType(Contents(a - 1), Term)) Then
                        'System.Drawing.Color.Black would NOT directly contain the double color.

                        retval &= implicitDelimiter & declaringModule & "." & termstr


                        pastTerms.Add(declaringModule)
                        pastTerms.Add(termstr)
                    Else
                        retval &= implicitDelimiter & termstr
                        pastTerms.Add(termstr)
                    End If
                Else
                    retval &= implicitDelimiter & termstr
                    pastTerms.Add(termstr)
                End If
            Else
                retval &= implicitDelimiter & termstr
                pastTerms.Add(termstr)
            End If
            delimiter = implicitDelimiter
        Next

        'Now change the first term if it is Me, MyBase, MyClass
        retval = ChangeBeginning(retval, "System.Me", TargetMeKeyword)
        retval = ChangeBeginning(retval, "System.MyBase", TargetMyBaseKeyword)
        retval = ChangeBeginning(retval, "System.MyClass", TargetMyClassKeyword)
        Return retval
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no first term or any step throws, since the Catch swallows
    ''' the error and the function falls off its end.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Try
            Return FirstTerm.Token.Project
        Catch
        End Try
    End Function

    Private Function ChangeBeginning(ByVal str As String, ByVal fromTerm As String, ByVal toTerm As String) As String
        If str = fromTerm Then Return toTerm
        ' The length includes the trailing dot. For "System.Me" i is 10, and "System.Me.Text"
        ' becomes the keyword plus ".Text".
        Dim i As Integer = fromTerm.Length + 1
        If str.Length > i AndAlso str.Substring(0, i) = fromTerm & "." Then
            Return toTerm & "." & str.Substring(i)
        End If
        Return str
    End Function

    ''' <summary>
    ''' Checks to see if the current term is directly contained by the previous term.
    ''' Does this by looking at the NameToken that is the definition of
    ''' the previous term and then examining the type of the field.  Checks to see
    ''' if the current term has that same type as its declaration.
    ''' </summary>
    ''' <param name="term">The current term.</param>
    ''' <param name="prev">The previous term.</param>
    ''' <returns>True if current term is contained inside previous
    ''' term.  False if not.</returns>
    Private Function IsDirectlyContainedByPreviousTerm(ByVal term As Term, ByVal prev As Term) As Boolean
        ' First treats the previous term as a variable or constant, then as an argument. Any
        ' failed cast or Nothing along the way gives False.
        Try
            Dim vcnt As VariableConstantNameToken = CType(CType(prev.Definition, Token), VariableConstantNameToken)
            Dim irt As IdentifierReferenceToken = CType(CType(vcnt.Type, Token), IdentifierReferenceToken)
            ' Contained means the current term's declaration sits directly inside the line
            ' that defines the previous term's type.
            If CType(irt.Definition, Token).LogicalLine Is CType(term.Definition, Token).LogicalLine.Parent Then
                Return True
            Else
                Return False
            End If
        Catch
            Try
                Dim irt As IdentifierReferenceToken = CType(CType(prev.Definition, ArgumentNameToken).Definition.Type, IdentifierReferenceToken)
                If CType(irt.Definition, Token).LogicalLine Is CType(term.Definition, Token).LogicalLine.Parent Then
                    Return True
                Else
                    Return False
                End If
            Catch
                Return False
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Call this after inserting or removing terms so each Index matches its position again.
    ''' </summary>
    Public Sub RenumberTerms()
        Dim a As Integer
        For a = 0 To ContentsCount - 1
            CType(Contents(a), Term).Index = a
        Next
    End Sub

#End Region

#Region " Cache "

    ''' <summary>
    ''' The parameterless constructor skips the shared cache. IsSpecialName and IsGlobal are not
    ''' copied and stay False.
    ''' </summary>
    Public Function CopyForCache() As TermCollection
        Dim retval As New TermCollection, t As Term
        For Each t In Contents
            retval.Add(t.CopyForCache)
        Next
        Return retval
    End Function

    ''' <summary>
    ''' Terms are matched by position, so tc needs at least as many terms as this collection.
    ''' </summary>
    Public Sub CopyFromCache(ByVal tc As TermCollection)
        Dim a As Integer
        For a = 0 To ContentsCount - 1
            CType(Contents(a), Term).CopyFromCache(CType(tc.Contents(a), Term))
        Next
    End Sub

#End Region
    ''' <summary>
    ''' Concatenates terms together.
    ''' </summary>
    ''' <param name="startingIndex">
    ''' Determines where concatenation starts.  If called by ParamArrayCalculations,
    ''' called with a startingIndex of 1 so that the first index is always ignored.
    ''' </param>
    ''' <returns>The concatenated terms.</returns>
    ''' <remarks>
    ''' Does not begin at first term because first term is usually "System" or another
    ''' default namespace.
    ''' </remarks>
    Public Function ConcatenateTerms(Optional ByVal startingIndex As Integer = 0) As String
        Dim concatenated As String = ""
        For j As Integer = startingIndex To ContentsCount - 1
            Dim asFirstTerm As Boolean
            If j > 0 Then
                concatenated += "."
            End If
            asFirstTerm = False
            If j = 0 Then
                asFirstTerm = True
            End If
            ' In My.Forms.X the third term is written like a first term. Starting at 2 also
            ' drops the dot added just before it, so the result begins with X.
            If j = 2 AndAlso Term(0).Text.ToUpper = "MY" AndAlso Term(1).Text.ToUpper = "FORMS" Then
                'We want Form1.Default since that's easier to read.
                asFirstTerm = True
                If startingIndex = 2 Then
                    'Effectively ignore My.Forms.
                    concatenated = ""
                End If
            End If
            concatenated += Term(j).ToTargetLanguage(asFirstTerm)
        Next
        Return concatenated
    End Function

    ''' <summary>
    ''' Is there a manually added My namespace tacked on to it.
    ''' </summary>
    ''' <returns>True if this term has that manually added My namespace false if not.</returns>
    Public Function HasManuallyAddedNamespace() As Boolean
        For Each t As Term In Contents
            If t.IsManuallyAddedNamespace Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
