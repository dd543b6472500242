''' <summary>
''' Splits a dotted identifier into Term objects and joins them back into target-language text. The
''' constructor strips brackets and, in VS2005 projects, a leading Global, then rewrites the first
''' piece through ChangeFirstTerm. It stores the resulting list in the shared TermArray keyed by the
''' raw identifier, so later collections for the same text reuse it. ToTargetLanguage converts each
''' term and inserts module names where a definition lives in another module, tracking emitted names
''' to avoid repeats. RenumberTerms and the cache copy methods keep term objects aligned with their
''' positions.
''' </summary>
Public NotInheritable Class TermCollection
    Inherits VBConverterObjectCollection
    ''' <summary>
    ''' Set when the identifier contains [ or ]. ToTargetLanguage then prefixes TargetSpecialChar.
    ''' </summary>
    Private m_IsSpecialName As Boolean
    Private m_IsGlobal As Boolean
    ''' <summary>
    ''' Shared by every instance and never cleared here. It maps the raw identifier string to its
    ''' list of term texts. Hashtable string keys compare case-sensitively, so Foo.Bar and foo.bar
    ''' are split separately.
    ''' </summary>
    Public Shared TermArray As New Hashtable

    Public Sub New()
        MyBase.New()
        Me.IsSpecialName = False
    End Sub

    Public Sub New(ByVal identifier As String, _
        Optional ByVal token As IdentifierToken = Nothing)

        Me.New()

        If InStr(identifier, "[") > 0 Then Me.IsSpecialName = True
        If InStr(identifier, "]") > 0 Then Me.IsSpecialName = True

        Dim array As ArrayList
        Dim i As Integer
        Dim termText As String

        ' On a cache hit, IsGlobal is recomputed because it depends on this token's project, which
        ' the cached list does not record.
        If TermArray.ContainsKey(identifier) Then
            array = DirectCast(TermArray(identifier), ArrayList)
            Me.IsGlobal = Split(Trim(Replace(Replace(identifier, "[", ""), "]", "")), ".")(0).ToUpper = "GLOBAL" AndAlso _
                token IsNot Nothing AndAlso token.Project.IsVS2005
        Else
            Dim tempIdentifier As String
            Dim terms() As String
            Dim termArr() As String
            tempIdentifier = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            terms = Split(tempIdentifier, ".")

            ' Mid from position 8 skips the seven characters of Global followed by the dot, so
            ' Global.System.IO leaves System and IO.
            If terms(0).ToUpper = "GLOBAL" AndAlso token IsNot Nothing AndAlso token.Project.IsVS2005 Then
                Me.IsGlobal = True
                terms = Split(Mid(tempIdentifier, 8), ".")
            Else
                Me.IsGlobal = False
            End If

            array = New ArrayList()
            ' ChangeFirstTerm may return a dotted text, so the first piece is split again. Now
            ' becomes DateTime.Now and contributes the two terms DateTime and Now.
            terms(0) = Me.ChangeFirstTerm(terms(0))

            termArr = Split(terms(0), ".")
            For i = 0 To termArr.Length - 1
                array.Add(termArr(i))
            Next
            For i = 1 To terms.Length - 1
                array.Add(terms(i))
            Next

            TermArray.Add(identifier, array)
        End If

        i = 0
        ' Each Term receives its position as Index. The cached list itself is only read.
        For Each termText In array
            Me.Add(New Term(termText, token, i))
            i = i + 1
        Next

    End Sub
    Public Property IsGlobal() As Boolean
        Get
            Return Me.m_IsGlobal
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsGlobal = Value
        End Set
    End Property
    Public Property IsSpecialName() As Boolean
        Get
            Return Me.m_IsSpecialName
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsSpecialName = Value
        End Set
    End Property
    ''' <summary>
    ''' Only one rule applies per call. Date, Integer, Short and Now get framework names, and
    ''' otherwise a final character accepted by IsTypeCharacter is dropped.
    ''' </summary>
    Private Function ChangeFirstTerm(ByVal termText As String) As String
        Dim upperTerm As String

        upperTerm = termText.ToUpper

        If upperTerm = "DATE" Then
            Return "DateTime"
        ElseIf upperTerm = "INTEGER" Then
            Return "Int32"
        ElseIf upperTerm = "SHORT" Then
            Return "Int16"
        ElseIf upperTerm = "NOW" Then
            Return "DateTime.Now"

        ElseIf IsTypeCharacter(Right(termText, 1)) Then
            Return Left(termText, termText.Length - 1)
        End If

        Return termText
    End Function

    ''' <summary>
    ''' Throws on an empty collection. ToTargetLanguage checks the count before calling it.
    ''' </summary>
    Public Function Token() As Token
        Return Me.FirstTerm.Token
    End Function
    Public Function FirstTerm() As Term
        Return Me.Term(0)
    End Function
    Public Function Term(ByVal i As Integer) As Term
        Return CType(Me.Contents(i), Term)
    End Function
    ''' <summary>
    ''' Unlike FirstTerm, it returns an empty string for an empty collection.
    ''' </summary>
    Public Function FirstTermString() As String
        If Me.Length = 0 Then Return ""
        Return CType(Me.Contents(0), Term).g
    End Function
    Public Function FirstTermStringUpperCase() As String
        Return Me.FirstTermString.ToUpper
    End Function


    ''' <summary>
    ''' Builds the text left to right. It adds the special-name and global:: prefixes, then the
    ''' converted first term with any module qualifier, then each later term qualified by its module
    ''' when needed. Leading System.Me, System.MyBase and System.MyClass are finally swapped for the
    ''' target keywords.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim converted As String, i As Integer
        Dim separator As String
        Dim currentTerm As Term, prevStr As String
        Dim str As String, namespaceName As String

        converted = ""
        i = 0

        ' Holds every dotted segment emitted so far, compared case-insensitively. A module name
        ' already present is not inserted again.
        Dim definedNamespaces As New StringSet
        definedNamespaces.CaseSensitive = False

        If Me.ContentsCount = 0 Then Return ""

        If Me.Token().Value.ToUpper = "SYSTEM.TYPE" Then
            Return "System.Type"
        End If

        If Me.IsSpecialName = True Then
            converted = converted & TargetSpecialChar
        End If

        separator = "."

        If Me.IsGlobal AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            converted &= "global::"
        End If

        currentTerm = Me.Term(0)
        prevStr = currentTerm.g

        If prevStr <> "" Then

            ' In VS2005 projects, a leading My is handed entirely to MyConverter.
            If prevStr.ToUpper = "MY" AndAlso Me.Project.IsVS2005 Then
                Return MyConverter.Convert(Me)

            ElseIf currentTerm.ReferencesDefaultProperty = False Then
                ' A first term resolved into a module gets that module's name prepended unless the
                ' token is in the same module. For example, Helper in module Utils, used
                ' elsewhere, becomes Utils.Helper.
                If Not IsNothing(currentTerm.Definition) AndAlso _
                   currentTerm.Definition.ModuleName <> "" Then

                    If Me.Token().IsIdentifierToken Then
                        If CType(Me.Token, IdentifierToken).ModuleName <> currentTerm.Definition.ModuleName Then
                            ' the namespace represents the name of a module that
                            ' implements the identifier.
                            converted = converted & currentTerm.Definition.ModuleName & "." & currentTerm.ToTargetLanguage(True)
                        Else
                            converted = converted & currentTerm.ToTargetLanguage(True)
                        End If
                    Else
                        converted = converted & currentTerm.Definition.ModuleName & "." & currentTerm.ToTargetLanguage(True)
                    End If
                Else
                    converted = converted & currentTerm.ToTargetLanguage(True)
                End If
            Else
                converted = converted & currentTerm.ToTargetLanguage(True)
            End If

            Dim arr() As String
            ' Seeding the set with each segment of the first output lets later terms skip a module
            ' name that was already written.
            arr = Split(converted, ".")

            For Each str In arr
                definedNamespaces.Add(str)
            Next
        End If

        For i = 1 To Me.ContentsCount - 1
            currentTerm = Me.Contents(i)
            If Not IsNothing(currentTerm.Definition) Then
                namespaceName = currentTerm.Definition.ModuleName
            Else
                namespaceName = ""
            End If
            ' ErrObject members are never module-qualified.
            If namespaceName = "ErrObject" Then
                namespaceName = ""
            End If
            str = currentTerm.ToTargetLanguage(False)

            If currentTerm.ReferencesDefaultProperty = False Then
                ' A module name is inserted only if it is not yet in the output and differs from
                ' the token's module. Even then IsDirectlyContainedByPreviousTerm can drop it.
                If namespaceName <> "" AndAlso _
                    definedNamespaces.Contains(namespaceName) = False AndAlso _
                    (Not Me.Token().IsIdentifierToken OrElse _
                    CType(Me.Token, IdentifierToken).ModuleName <> namespaceName) Then

                    ' if the previous term is the same as this term's name then 
                    ' they are overloaded methods defined in the same
                    ' module and we don't need to prepend the namespace.
                    If (Not Me.IsDirectlyContainedByPreviousTerm(currentTerm, CType(Me.Contents(i - 1), Term))) Then

                        converted = converted & _
                                    separator & _
                                    namespaceName & "." & str

                        definedNamespaces.Add(namespaceName)
                        definedNamespaces.Add(str)
                    Else
                        converted = converted & _
                                 separator & _
                                 str
                        definedNamespaces.Add(str)
                    End If
                Else
                    converted = converted & separator & str
                    definedNamespaces.Add(str)
                End If
            Else
                converted = converted & separator & str
                definedNamespaces.Add(str)
            End If

            separator = "."
        Next


        ' ChangeBeginning matches whole segments, so System.Me.x gets the keyword while
        ' System.Method is left alone.
        converted = ChangeBeginning(converted, "System.Me", TargetMeKeyword)
        converted = ChangeBeginning(converted, "System.MyBase", TargetMyBaseKeyword)
        converted = ChangeBeginning(converted, "System.MyClass", TargetMyClassKeyword)

        Return converted
    End Function

    ''' <summary>
    ''' Any failure, including an empty collection, yields Nothing.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Dim first As Term
        Try
            first = Me.FirstTerm
            Return first.Token.Project
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' With fromTerm System.Me, System.Me alone gives the keyword and System.Me.Foo gives the
    ''' keyword followed by .Foo. System.Member stays unchanged because no dot follows the prefix.
    ''' </summary>
    Private Function ChangeBeginning(ByVal str As String, _
        ByVal fromTerm As String, _
        ByVal toTerm As String) As String

        If str = fromTerm Then Return toTerm
        Dim length As Integer = fromTerm.Length + 1
        If str.Length <= length Then Return str
        If str.Substring(0, length) <> (fromTerm & ".") Then Return str

        Return toTerm & "." & str.Substring(length)
    End Function

    ''' <summary>
    ''' Reads the previous term's definition first as a variable or constant, then as an argument,
    ''' and follows its declared type to that type's declaring line. That line is compared by
    ''' reference with the parent of the line declaring the current term's definition. A failed cast
    ''' or Nothing on both paths yields False.
    ''' </summary>
    Private Function IsDirectlyContainedByPreviousTerm(ByVal currentTerm As Term, ByVal prev As Term) As Boolean
        Try
            If CType(CType(CType(prev.Definition, Token), _
                          VariableConstantNameToken).Type, _
                     IdentifierReferenceToken). _
                     Definition.LogicalLine Is _
                     CType(currentTerm.Definition, Token).LogicalLine.Parent Then
                Return True
            Else
                Return False
            End If
        Catch
            Try
                If CType(CType(prev.Definition, _
                             ArgumentNameToken). _
                             Definition.Type, _
                         IdentifierReferenceToken). _
                         Definition.LogicalLine Is _
                         CType(currentTerm.Definition, Token).LogicalLine.Parent Then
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
    ''' Resets each Index to the term's list position after insertions or removals.
    ''' </summary>
    Public Sub RenumberTerms()
        For i As Integer = 0 To Me.ContentsCount - 1
            Term(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' Snapshots each term through Term.CopyForCache. IsGlobal and IsSpecialName are not copied.
    ''' </summary>
    Public Function CopyForCache() As TermCollection
        Dim t As Term, ret As New TermCollection
        For Each t In Me.Contents
            ret.Add(t.CopyForCache)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Copies by position, so tc needs at least as many terms as this collection. Extra terms in tc
    ''' are ignored.
    ''' </summary>
    Public Sub CopyFromCache(ByVal tc As TermCollection)
        For i As Integer = 0 To Me.ContentsCount - 1
            Term(i).CopyFromCache(tc.Contents(i))
        Next

    End Sub

    ''' <summary>
    ''' Only index 0 counts as a first term, except that under My.Forms the term at index 2 also
    ''' does. Starting there drops the leading dot, so My.Forms.Form1 from index 2 gives just the
    ''' converted Form1.
    ''' </summary>
    Public Function ConcatenateTerms(Optional ByVal startingIndex As Integer = 0) As String
        Dim str As String, isFirst As Boolean
        str = ""

        For i As Integer = startingIndex To Me.ContentsCount - 1
            If i > 0 Then str = str & "."
            isFirst = False
            If i = 0 Then isFirst = True

            If i = 2 Then
                If Me.Term(0).g.ToUpper = "MY" AndAlso _
                    Me.Term(1).g.ToUpper = "FORMS" Then

                    isFirst = True
                    If startingIndex = 2 Then str = ""
                End If
            End If

            str = str & Me.Term(i).ToTargetLanguage(isFirst)
        Next

        Return str
    End Function

    ''' <summary>
    ''' True as soon as any term is marked as a manually added namespace.
    ''' </summary>
    Public Function HasManuallyAddedNamespace() As Boolean
        Dim t As Term
        For Each t In Me.Contents
            If t.IsManuallyAddedNamespace Then Return True
        Next
        Return False
    End Function
End Class
