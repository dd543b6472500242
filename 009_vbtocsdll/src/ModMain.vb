' Helpers for turning VB.NET source into C# or J# text. Character scanners measure expressions,
' identifiers and arguments, and find matching brackets while skipping double-quoted literals.
' Text builders produce casts, conversions, default values, event-handler constructions, Math.Pow
' calls and default-instance code. Positions follow two conventions: the FindMatching functions
' take and return 0-based indexes and give TOKEN_NOT_FOUND (-1) on failure, while
' SearchTargetLineFor, AllTargetLineMatchesFor, InStrLast and ArgumentPos use 1-based positions
' where 0 means no match. Several builders read global settings such as TargetLanguage,
' TargetBooleanType and TargetSpecialChar, and GetMember keeps a reflection cache for the life of
' the process. Most routines catch their own exceptions, pass them to HandleException and return a
' fallback (empty string, 0, Nothing, an empty list or their input) instead of throwing.
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml

Public Module ModMain

    ''' <summary>
    ''' Two kinds of reported problem. Nothing in this module selects between them.
    ''' </summary>
    Public Enum ProblemType
        Conversion_Problem
        Performance_Problem
    End Enum

    ''' <summary>
    ''' Severity levels are numbered from 1, most severe, to 4, least severe, so a numeric
    ''' comparison such as "value &lt;= High" picks out the two most severe levels.
    ''' </summary>
    Public Enum Severity
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum

    ''' <summary>
    ''' Explicit values fix these members at 0, 1 and 2, so stored or compared integers keep their
    ''' meaning if members are reordered.
    ''' </summary>
    Public Enum ResolutionErrorType
        FirstTerm = 0
        TermFromDefinition = 1
        TermFromNamespace = 2
    End Enum

    ''' <summary>
    ''' Selects the branch taken by DefaultInstanceInitialization and DefaultInstanceRegion; any
    ''' value not listed makes both of them throw.
    ''' </summary>
    Public Enum TargetLanguageType
        CSharp
        JSharp
    End Enum

    ''' <summary>
    ''' Returns target-language statements that store the current instance in defaultInstance when
    ''' that field is still null. The result starts with two CR LF pairs so it can be appended
    ''' directly after existing constructor text. The field it assigns is the one declared by the
    ''' text from DefaultInstanceRegion, so the two results are meant to be inserted into the same
    ''' class.
    ''' </summary>
    Public Function DefaultInstanceInitialization() As String

        Select Case TargetLanguage
            Case TargetLanguageType.CSharp
                Return vbCrLf & vbCrLf & "//Added to support default instance behavour in C#" & vbCrLf & _
                "if (defaultInstance == null)" & vbCrLf & _
                "defaultInstance = this;"
            Case TargetLanguageType.JSharp
                Return vbCrLf & vbCrLf & "//Added to support default instance behavour in J#" & vbCrLf & _
                "if (defaultInstance == null)" & vbCrLf & _
                "defaultInstance = this;"
            ' This exception is not caught here; it reaches the caller whenever TargetLanguage
            ' holds a value outside the enum.
            Case Else
                Throw New Exception("Invalid Language")

        End Select

    End Function

    ''' <summary>
    ''' Returns a target-language region with a static defaultInstance field and a static Default
    ''' property. The property creates the instance on first read and subscribes to its FormClosed
    ''' event; the handler sets the field back to null, so the next read of Default builds a fresh
    ''' instance. The literal FORM_NAME appears three times in the text and is returned unchanged.
    ''' </summary>
    Public Function DefaultInstanceRegion() As String

        Select Case TargetLanguage
            Case TargetLanguageType.CSharp
                Return vbCrLf & vbCrLf & "#region Default Instance" & vbCrLf & vbCrLf & _
                "private static FORM_NAME defaultInstance;" & vbCrLf & vbCrLf & _
                "/// <summary>" & vbCrLf & _
                "/// Added by the VB.Net to C# Converter to support default instance behavour in C#" & vbCrLf & _
                "/// </summary>" & vbCrLf & _
                "public static FORM_NAME Default" & vbCrLf & _
                "{" & vbCrLf & _
                "get" & vbCrLf & _
                "{" & vbCrLf & _
                "if (defaultInstance == null)" & vbCrLf & _
                "{" & vbCrLf & _
                "defaultInstance = new FORM_NAME();" & vbCrLf & _
                "defaultInstance.FormClosed += new FormClosedEventHandler(defaultInstance_FormClosed);" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "return defaultInstance;" & vbCrLf & _
                "}" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "static void defaultInstance_FormClosed(object sender, FormClosedEventArgs e)" & vbCrLf & _
                "{" & vbCrLf & _
                "defaultInstance = null;" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "#endregion"

            ' The J# branch returns exactly the same text as the C# branch, including the summary
            ' comment.
            Case TargetLanguageType.JSharp
                Return vbCrLf & vbCrLf & "#region Default Instance" & vbCrLf & vbCrLf & _
                "private static FORM_NAME defaultInstance;" & vbCrLf & vbCrLf & _
                "/// <summary>" & vbCrLf & _
                "/// Added by the VB.Net to C# Converter to support default instance behavour in C#" & vbCrLf & _
                "/// </summary>" & vbCrLf & _
                "public static FORM_NAME Default" & vbCrLf & _
                "{" & vbCrLf & _
                "get" & vbCrLf & _
                "{" & vbCrLf & _
                "if (defaultInstance == null)" & vbCrLf & _
                "{" & vbCrLf & _
                "defaultInstance = new FORM_NAME();" & vbCrLf & _
                "defaultInstance.FormClosed += new FormClosedEventHandler(defaultInstance_FormClosed);" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "return defaultInstance;" & vbCrLf & _
                "}" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "static void defaultInstance_FormClosed(object sender, FormClosedEventArgs e)" & vbCrLf & _
                "{" & vbCrLf & _
                "defaultInstance = null;" & vbCrLf & _
                "}" & vbCrLf & vbCrLf & _
                "#endregion"
            Case Else
                Throw New Exception("Invalid Language")

        End Select

    End Function

    ''' <summary>
    ''' Probes a fixed list of Windows directories in order and returns the first that exists, with
    ''' its trailing backslash, so a caller can append a file or folder name directly. Returns an
    ''' empty string when none of them exists, and callers must check for that before building
    ''' paths.
    ''' </summary>
    Public Function GACPath() As String
        Dim path As String

        path = "c:\windows\assembly\gac\"

        If Directory.Exists(path) Then Return path

        path = "c:\winnt\assembly\gac\"

        If Directory.Exists(path) Then Return path

        If Directory.Exists(path) Then Return path

        path = "c:\win2000\assembly\gac\"

        If Directory.Exists(path) Then Return path

        path = "c:\windows2000\assembly\gac\"

        If Directory.Exists(path) Then Return path

        ' An empty result means none of the probed directories exists.
        Return ""

    End Function

    ''' <summary>
    ''' Sets the global IsTrialVersion from ApplicationSettings.Registered. If reading that setting
    ''' throws, the exception goes to HandleException and IsTrialVersion keeps whatever value it
    ''' held before, False by default.
    ''' </summary>
    Public Sub DetermineIfTrialVersion()

        Try
            If ApplicationSettings.Registered Then
                IsTrialVersion = False
            Else
                IsTrialVersion = True
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A read-only property with parameters, used like a function. On a tie it returns num2, which
    ''' has the same value as num1.
    ''' </summary>
    Public ReadOnly Property Max(ByVal num1 As Integer, ByVal num2 As Integer) As Integer
        Get
            If num1 > num2 Then
                Return num1
            Else
                Return num2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Accepts a String, so only the one-character strings "0" to "9" return True; longer text, an
    ''' empty string or Nothing returns False. It reuses IsOctalDigit for 0 to 7 and adds 8 and 9
    ''' itself.
    ''' </summary>
    Public Function IsDigit(ByVal c As String) As Boolean

        If IsOctalDigit(c) Then Return True

        Select Case c
            Case "8"
                Return True
            Case "9"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Builds on IsDigit and accepts only the upper-case letters A to F, so "a" returns False.
    ''' Callers that need lower-case hex must upper-case the character first.
    ''' </summary>
    Public Function IsHexDigit(ByVal c As String) As Boolean

        If IsDigit(c) Then Return True

        Select Case c
            Case "A"
                Return True
            Case "B"
                Return True
            Case "C"
                Return True
            Case "D"
                Return True
            Case "E"
                Return True
            Case "F"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Exact comparison against the eight one-character strings "0" to "7"; anything else,
    ''' including "8" or a longer string, returns False.
    ''' </summary>
    Public Function IsOctalDigit(ByVal c As String) As Boolean

        Select Case c
            Case "0"
                Return True
            Case "1"
                Return True
            Case "2"
                Return True
            Case "3"
                Return True
            Case "4"
                Return True
            Case "5"
                Return True
            Case "6"
                Return True
            Case "7"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Looks only at the first character, so "-5" and "+x" return True and " -5" returns False.
    ''' Nothing fails on s.Length, is reported through HandleException, and gives False.
    ''' </summary>
    Public Function HasLeadingSign(ByVal s As String) As Boolean

        Try
            ' An empty string has no first character, so it is handled before Left is called.
            If s.Length = 0 Then
                Return False
            Else
                Select Case Left(s, 1)
                    Case "-"
                        Return True
                    Case "+"
                        Return True
                    Case Else
                        Return False
                End Select
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function


    ' will find the match by searching all subnodes it finds
    Public Function XmlAttributesNamed(ByVal node As XmlNode, ByVal nodeName As String, ByVal attributeName As String) As ArrayList
        ' Walks the whole subtree depth-first and returns the values, not the XmlAttribute
        ' objects, of every attribute called attributeName on nodes called nodeName. The node's
        ' own values come before its children's, and children are visited in document order, so
        ' the list follows document order. Both names are compared exactly, with case.
        Dim attributes As New ArrayList

        Try
            Dim searchKeys(7) As String
            ' Text, comment and other non-element nodes have no attribute collection, so
            ' Attributes is tested for Nothing before it is counted.
            If node.Name = nodeName AndAlso Not node.Attributes Is Nothing AndAlso node.Attributes.Count > 0 Then
                Dim i As Integer

                For i = 0 To node.Attributes.Count - 1
                    Dim attribute As XmlAttribute = node.Attributes.Item(i)
                    If attribute.Name = attributeName Then
                        attributes.Add(attribute.Value)
                    End If
                Next
            End If

            ' Each child's results are collected by a recursive call and appended, so deeper
            ' matches follow their ancestors' matches in the list.
            If node.HasChildNodes Then
                Dim i As Integer
                For i = 0 To node.ChildNodes.Count - 1
                    Dim attribs As ArrayList = XmlAttributesNamed(node.ChildNodes.Item(i), nodeName, attributeName)
                    For Each attribute As String In attribs
                        attributes.Add(attribute)
                    Next
                Next
            End If

            Return attributes

        Catch ex As Exception
            ' On an exception the values gathered so far are returned, so a partial list is
            ' possible.
            HandleException(ex)
            Return attributes
        End Try

    End Function


    ''' <summary>
    ''' Reads one attribute value from this node only, without searching children. A missing
    ''' attribute returns an empty string, and so does any exception, for example when node is
    ''' Nothing or has no attribute collection. Because no exception is passed to HandleException
    ''' here, a missing attribute and a failure look the same to the caller.
    ''' </summary>
    Public Function XmlNodeAttributeValue(ByVal node As XmlNode, ByVal attributeName As String) As String

        Try
            If Not IsNothing(node.Attributes(attributeName)) = True Then
                Return node.Attributes(attributeName).Value
            Else
                Return ""
            End If
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the InnerText of the first node found by XmlNodeNamed, which may be node itself.
    ''' When no node matches, XmlNodeNamed returns Nothing, reading InnerText then throws, and the
    ''' Catch turns that into an empty string.
    ''' </summary>
    Public Function XmlNodeInnerText(ByVal node As XmlNode, ByVal nodeName As String) As String

        Try
            Return XmlNodeNamed(node, nodeName).InnerText
        Catch
            Return ""
        End Try

    End Function

    ' will find the match by searching in a recursive fashion just accross the child nodes
    Public Function XmlNodeNamed(ByVal node As XmlNode, ByVal nodeName As String) As XmlNode

        ' Pre-order depth-first search that returns the first node, in document order, whose name
        ' equals nodeName exactly. It returns Nothing when the subtree has no match.
        Try
            ' The starting node is tested first, so calling this on a node that already has the
            ' wanted name returns that node and never looks at its descendants.
            If node.Name = nodeName Then
                Return node
            End If
            ' Children are searched in order and the first non-Nothing result ends the search, so
            ' later siblings are skipped once a match is found.
            If node.HasChildNodes Then
                Dim i As Integer
                For i = 0 To node.ChildNodes.Count - 1
                    Dim myNode As XmlNode = XmlNodeNamed(node.ChildNodes.Item(i), nodeName)
                    If Not IsNothing(myNode) Then
                        Return myNode
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ' will find all the matches by searching in a recursive fashion just accross the child nodes
    Public Function XmlNodesNamed(ByVal node As XmlNode, ByVal nodeName As String) As ArrayList
        ' Collects every descendant named nodeName, compared exactly, in document order. Unlike
        ' XmlNodeNamed it never includes the starting node itself, and it keeps searching below a
        ' match, so nested nodes with the same name are all returned.
        Dim nodes As New ArrayList

        Try
            ' Nothing gives an empty list instead of an exception, so results can be passed
            ' straight back in.
            If IsNothing(node) Then
                Return nodes
            End If

            If node.HasChildNodes Then
                Dim i As Integer
                For i = 0 To node.ChildNodes.Count - 1

                    ' A matching child is added before its own matching descendants, which keeps
                    ' parents ahead of their nested matches.
                    If node.ChildNodes.Item(i).Name = nodeName Then
                        nodes.Add(node.ChildNodes.Item(i))
                    End If

                    For Each myNode As XmlNode In XmlNodesNamed(node.ChildNodes.Item(i), nodeName)
                        If Not IsNothing(myNode) Then
                            nodes.Add(myNode)
                        End If
                    Next

                Next
            End If

            Return nodes

        Catch ex As Exception
            HandleException(ex)
            Return nodes
        End Try

    End Function

    ''' <summary>
    ''' Two identifiers match when they are equal after trimming, removing every occurrence of
    ''' TargetSpecialChar and upper-casing. For example " Count" and "COUNT" match. Nothing in
    ''' either argument makes Trim, Replace or ToUpper fail in a way that ends in HandleException
    ''' and False.
    ''' </summary>
    Public Function IdentifierMatch(ByVal id1 As String, ByVal id2 As String) As Boolean

        Try
            If (Replace(Trim(id1), TargetSpecialChar, "")).ToUpper = _
                (Replace(Trim(id2), TargetSpecialChar, "")).ToUpper Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ' if the spelling is just wrong, return the get the corrected spelling
    Public Function ShouldCorrectSpelling(ByVal definitionName As String, ByVal referenceName As String) As Boolean

        ' Unlike IdentifierMatch, TargetSpecialChar is removed only from the definition name and
        ' the reference name keeps it. The definition name is also trimmed after the removal
        ' rather than before. A result of True therefore means the reference differs from the
        ' definition only in case, surrounding spaces or the special character: "MyName" against
        ' "myname" gives True.
        Try
            Dim dnMungedName As String = Trim(Replace(definitionName, TargetSpecialChar, "")).ToUpper
            If dnMungedName = Trim(referenceName).ToUpper Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the leading text that ExpressionLength accepts. For example "a + b, c" gives "a +
    ''' b". On an exception it returns an empty string.
    ''' </summary>
    Public Function ExpressionStartingAt(ByVal s As String) As String

        Try
            Dim i As Integer
            i = ExpressionLength(s)
            Return Left(s, i)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ' This determines the length of the expression until one of the
    ' boolean operators shows up.  This is used to produce expressions
    ' like:
    '   CInt(x+1)==Cint(3)
    '
    Public Function ExpressionLengthUntilBoolOperator(ByVal s As String) As Integer

        ' Example: for "CInt(x+1)==CInt(3)", ExpressionLength reads all 18 characters, because a
        ' doubled "=" does not end its scan. InStr then finds "==" at position 10, and 10 - 1 = 9
        ' gives "CInt(x+1)".
        Dim i As Integer
        Dim j As Integer

        ' Get the longest expression matching
        i = ExpressionLength(s)

        ' then taking the longest expression, truncate it down by what preceds
        ' the boolean operator
        j = InStr(Left(s, i), "!=")
        ' InStr is 1-based, so the position minus one is the number of characters before the
        ' operator, which is the length wanted.
        If j > 0 Then
            Return j - 1
        End If

        ' "!=" is tested before "==", so when both occur the "!=" position is used even if "=="
        ' comes first.
        j = InStr(Left(s, i), "==")
        If j > 0 Then
            Return j - 1
        End If

        ' in case there is no boolean operator returned
        Return i

    End Function


    ''' <summary>
    ''' Counts how many leading characters of s form one expression. The scan stops, without
    ''' counting the stopping character, at a character that separates expressions when it is
    ''' outside a string literal and not nested in parentheses: , : &amp; | ! &lt; &gt; ; a single
    ''' =, an operator followed by = such as +=, a ")" or "]" that closes nothing opened in s, and a
    ''' "(" right after ")". For example "x + 1) * 2" gives 5 and "a = b" gives 2. On an exception
    ''' it returns the count reached so far.
    ''' </summary>
    Public Function ExpressionLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            Dim c, c1, c2 As Char
            Dim i As Integer
            ' pcount is the parenthesis depth. Most stop rules apply only at depth 0, so
            ' separators inside a call's argument list are counted as part of the expression.
            Dim pcount As Integer = 0               'number of outstanding left parenthesis
            Dim bcount As Integer = 0               'number of outstanding left brackets
            Dim quotes As Boolean = False

            ' c1 and c2 are the neighbouring characters, with a space standing in at either end,
            ' so the "=" and operator tests can look one character back and ahead without index
            ' checks.
            For i = 0 To s.Length - 1
                c = s.Chars(i)
                If i > 0 Then
                    c1 = s.Chars(i - 1)
                Else
                    c1 = " "
                End If
                If i < s.Length - 1 Then
                    c2 = s.Chars(i + 1)
                Else
                    c2 = " "
                End If
                Select Case c
                    ' Inside a string literal a backslash and the character after it are counted
                    ' together and the loop index skips ahead one, so an escaped quote does not
                    ' end the literal. Outside a literal the backslash counts as one ordinary
                    ' character.
                    Case "\"
                        If quotes Then
                            length = length + 2
                            i = i + 1
                        Else
                            length = length + 1
                        End If
                    ' Every quote toggles the literal state and is counted; the separator rules
                    ' below look at this flag.
                    Case """"
                        quotes = Not quotes
                        length = length + 1
                    ' A "(" in a literal is counted but does not change the depth.
                    Case "("
                        If Not quotes Then
                            If i <> 0 AndAlso s.Chars(i - 1) = ")" Then
                                Exit For    'a call on a function pointer, i.e. (Function())(x,y,...)
                            Else
                                pcount = pcount + 1
                            End If
                        End If
                        length = length + 1
                    ' Reaching depth -1 means this ")" closes a parenthesis opened before s began,
                    ' which is where the expression ends; e.g. when s starts inside an argument
                    ' list.
                    Case ")"
                        If Not quotes Then
                            pcount = pcount - 1
                            If pcount = -1 Then
                                Exit For
                            End If
                        End If
                        length = length + 1
                    ' Brackets are counted without regard to literals. Only an unmatched "]" ends
                    ' the scan; the bracket depth does not stop the other separators, which test
                    ' only pcount.
                    Case "]"
                        bcount = bcount - 1
                        If bcount < 0 Then
                            Exit For
                        End If
                        length = length + 1
                    Case "["
                        bcount = bcount + 1
                        length = length + 1
                    ' A comma outside literals at depth 0 ends the expression, which is how one
                    ' argument in a list is measured.
                    Case ","
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case ":"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case "&"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case "|"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    ' An arithmetic operator directly followed by "=" is a compound assignment
                    ' such as "+=", which ends the expression at depth 0. Otherwise the operator
                    ' is part of the expression.
                    Case "*", "+", "-", "/"
                        If c2 = "=" AndAlso pcount = 0 Then
                            Exit For
                        Else
                            length = length + 1
                        End If
                    ' A single "=" ends the expression, but each character of "==" has "=" as a
                    ' neighbour, so both characters are kept and the comparison stays inside.
                    Case "="
                        If Not quotes AndAlso c1 <> "=" AndAlso c2 <> "=" AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    ' "!", "<" and ">" stop the scan at depth 0 outside literals, so "!=", "<="
                    ' and ">=" also end the expression at their first character.
                    Case "!"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case "<"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case ">"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case ";"
                        If Not quotes AndAlso pcount = 0 Then Exit For
                        length = length + 1
                    Case Else
                        length = length + 1
                End Select
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return length

    End Function

    ''' <summary>
    ''' A looser version of ExpressionLength for boolean conditions: comparison and logical
    ''' operators never stop it. It stops only at a top-level "," (which also needs bracket depth
    ''' 0), ":" or ";", at a ")" that closes nothing opened in s, and at a "(" right after ")".
    ''' Example: "x &gt; 1 &amp;&amp; y, z" gives 10, the length of "x &gt; 1 &amp;&amp; y". Quotes
    ''' are not tracked, so separators inside literals count the same as outside them.
    ''' </summary>
    Public Function BooleanExpressionLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            Dim c As Char
            Dim i As Integer
            Dim pcount As Integer = 0               'number of outstanding left parenthesis
            Dim bcount As Integer = 0               'number of outstanding left brackets

            For i = 0 To s.Length - 1
                c = s.Chars(i)
                Select Case c
                    ' A "(" right after ")" ends the scan, as in ExpressionLength; any other "("
                    ' raises the depth and is counted.
                    Case "("
                        If i <> 0 AndAlso s.Chars(i - 1) = ")" Then
                            Exit For    'a call on a function pointer, i.e. (Function())(x,y,...)
                        Else
                            pcount = pcount + 1
                            length = length + 1
                        End If
                    Case ")"
                        pcount = pcount - 1
                        If pcount = -1 Then
                            Exit For
                        End If
                        length = length + 1
                    Case "["
                        bcount = bcount + 1
                        length = length + 1
                    Case "]"
                        bcount = bcount - 1
                        length = length + 1
                    ' Only this comma test looks at the bracket depth, so a comma inside an index
                    ' such as a[i, j] does not end the expression.
                    Case ","
                        If pcount = 0 AndAlso bcount = 0 Then Exit For
                        length = length + 1
                    ' ":" and ";" end the expression at parenthesis depth 0 regardless of
                    ' brackets.
                    Case ":"
                        If pcount = 0 Then Exit For
                        length = length + 1
                    Case ";"
                        If pcount = 0 Then Exit For
                        length = length + 1
                    Case Else
                        length = length + 1
                End Select
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return length

    End Function

    ' This is the value of the member that is being passed as a valid member of VB.  Note
    ' That the length of the member is not passed.  This is done to simplify the look 
    ' up algorythm. 
    ' Example: c.mycollection.firstOne.Number
    ' In this case c is a memeber and mycollection, firstOne and Number are also members
    Public Function IdentifierStartingAt(ByVal s As String) As String

        ' The leading run of s that IdentifierLength accepts; an exception gives an empty string.
        Try
            Return Left(s, IdentifierLength(s))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Counts leading characters up to the first of ( ) [ ] , ; space - + * / : &gt;. The dot is
    ''' not a stop, so "c.mycollection.firstOne.Number(1)" gives the length of the whole dotted
    ''' chain, 30. "&lt;" and "=" are not stops either. Nothing returns 0.
    ''' </summary>
    Public Function IdentifierLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            If IsNothing(s) Then
                Return 0
            End If

            Dim c As Char
            Dim i As Integer
            For i = 0 To s.Length - 1
                c = s.Chars(i)
                Select Case c
                    ' Chr(32) is the space character; the set is compared with "=" so each
                    ' character is tested as one case.
                    Case "(", ")", "]", "[", ",", ";", Chr(32), "-", "+", "*", "/", ":", ">"
                        Exit For
                    Case Else
                        length = length + 1
                End Select
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return length

    End Function

    ''' <summary>
    ''' Counts trailing characters of s, scanning from the end, up to the first of ( ) , ; space - +
    ''' * / : &lt; &gt;. This set differs from IdentifierLength: brackets are not stops, so an
    ''' indexer such as a[i] stays with its identifier, and "&lt;" is a stop. Example: "x = foo.Bar"
    ''' gives 7, the length of "foo.Bar". Nothing fails on s.Length and gives 0 after
    ''' HandleException.
    ''' </summary>
    Public Function IdentifierLengthBackwords(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            Dim c As Char
            Dim i As Integer
            For i = s.Length - 1 To 0 Step -1
                c = s.Chars(i)
                Select Case c
                    Case "(", ")", ",", ";", Chr(32), "-", "+", "*", "/", ":", "<", ">"
                        Exit For
                    Case Else
                        length = length + 1
                End Select
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return length

    End Function


    ''' <summary>
    ''' Treats fileName as a backslash-separated path, drops the last segment and creates the
    ''' remaining directory chain if it does not exist. Directory.CreateDirectory builds all missing
    ''' intermediate folders in one call.
    ''' </summary>
    Public Sub CreateDirectoryIfNeeded(ByVal fileName As String)

        Try
            ' Only backslashes split the path; forward slashes stay inside the segments.
            Dim dirs() As String = Split(fileName, "\")
            Dim i As Integer
            Dim path As String = ""

            ' The loop stops one segment short of the end, so "C:\out\sub\a.cs" gives
            ' "C:\out\sub". With no backslash in fileName the loop does not run, path stays empty,
            ' and CreateDirectory fails on it, which ends in HandleException.
            For i = 0 To UBound(dirs) - 1
                If i = 0 Then
                    path = dirs(i)
                Else
                    path = path & "\" & dirs(i)
                End If
            Next

            If Not Directory.Exists(path) Then
                Directory.CreateDirectory(path)
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies one file, overwriting any existing target, after making sure the target's folder
    ''' exists. Every failure, whether from the copy or from the folder step, is swallowed without
    ''' HandleException or console output, so the caller cannot tell whether the copy happened.
    ''' </summary>
    Public Sub CopyFile(ByVal fromFile As String, ByVal toFile As String)

        Try
            CreateDirectoryIfNeeded(toFile)
            Try
                File.Copy(fromFile, toFile, True)
            Catch ex As FileNotFoundException
                ' just means this file wasn't copied
            Catch ex As UnauthorizedAccessException
                'just means this file wasn't copied 
            Catch ex As Exception
                'what ever happened wasn't expected, but no other actions should be
                'hindered just because a file couldn't be copied
            End Try
        Catch ex As Exception
        End Try

    End Sub

    ' Converts the actual event handler code to the form needed to add or remove
    ' the handler.
    Public Function EventHandlerClassCreation(ByVal eventName As String, ByVal eventHandler As String) As String

        ' Builds the target-language delegate construction used to attach or detach a handler. The
        ' event name is matched case-insensitively against a fixed list of names, e.g.
        ' ("MouseDown", "Form1_MouseDown") gives "new MouseEventHandler(Form1_MouseDown)". The
        ' handler text is inserted unchanged. Select Case takes the first matching label.
        Try
            Select Case eventName.ToUpper
                Case "AFTERCHECK"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTERCLOSING"
                    Return "new EnvDTE._dispSolutionEvents_AfterClosingEventHandler(" & eventHandler & ")"
                Case "AFTERCOLLAPSE"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTEREXPAND"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "AFTERLABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"
                Case "AFTERSELECT"
                    Return "new TreeViewEventHandler(" & eventHandler & ")"
                Case "BEFORECHECK"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFORECOLLAPSE"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFOREEXPAND"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEFORELABELEDIT"
                    Return "new LabelEditEventHandler(" & eventHandler & ")"
                Case "BEFORESELECT"
                    Return "new TreeViewCancelEventHandler(" & eventHandler & ")"
                Case "BEGINPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"
                Case "CHANGEUICUES"
                    Return "new UICuesEventHandler(" & eventHandler & ")"
                Case "CLICK"
                    Return "new System.EventHandler(" & eventHandler & ")"
                Case "CLOSING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"
                Case "COLLECTIONCHANGED"
                    Return "new System.ComponentModel.CollectionChangeEventHandler(" & eventHandler & ")"
                Case "CONTENTSRESIZED"
                    Return "new ContentsResizedEventHandler(" & eventHandler & ")"
                Case "CONTROLADDED"
                    Return "new ControlEventHandler(" & eventHandler & ")"
                Case "CONTROLREMOVED"
                    Return "new ControlEventHandler(" & eventHandler & ")"
                Case "DATECHANGED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"
                Case "DATESELECTED"
                    Return "new DateRangeEventHandler(" & eventHandler & ")"
                Case "DRAGDROP"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAGENTER"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAGOVER"
                    Return "new DragEventHandler(" & eventHandler & ")"
                Case "DRAWITEM"
                    Return "new DrawItemEventHandler(" & eventHandler & ")"
                Case "DRILLDOWNSUBREPORT"
                    Return "new DrillSubreportEventHandler(" & eventHandler & ")"
                Case "ENDPRINT"
                    Return "new PrintEventHandler(" & eventHandler & ")"
                Case "FILEOK"
                    Return "new CancelEventHandler(" & eventHandler & ")"
                Case "FORMAT"
                    Return "new ConvertEventHandler(" & eventHandler & ")"
                Case "GIVEFEEDBACK"
                    Return "new GiveFeedbackEventHandler(" & eventHandler & ")"
                Case "HANDLEEXCEPTION"
                    Return "new ExceptionEventHandler(" & eventHandler & ")"
                Case "HELPREQUESTED"
                    Return "new HelpEventHandler(" & eventHandler & ")"
                Case "HYPERLINK"
                    Return "new Viewer.HyperLinkEventHandler(" & eventHandler & ")"
                Case "INPUTLANGUAGECHANGING"
                    Return "new InputLanguageChangingEventHandler(" & eventHandler & ")"
                Case "INVALIDATED"
                    Return "new InvalidateEventHandler(" & eventHandler & ")"
                Case "GIVEFEEDBACK"
                    Return "new GiveFeedbackEventHandler(" & eventHandler & ")"
                Case "HELPREQUESTED"
                    Return "new HelpEventHandler(" & eventHandler & ")"
                Case "INPUTLANGUAGECHANGED"
                    Return "new InputLanguageChangedEventHandler(" & eventHandler & ")"
                Case "ITEMCHECK"
                    Return "new ItemCheckEventHandler(" & eventHandler & ")"
                Case "ITEMDRAG"
                    Return "new ItemDragEventHandler(" & eventHandler & ")"
                Case "KEYDOWN"
                    Return "new KeyEventHandler(" & eventHandler & ")"
                Case "KEYPRESS"
                    Return "new KeyPressEventHandler(" & eventHandler & ")"
                Case "KEYUP"
                    Return "new KeyEventHandler(" & eventHandler & ")"
                Case "LAYOUT"
                    Return "new LayoutEventHandler(" & eventHandler & ")"
                Case "LINKCLICKED"
                    Return "new LinkClickedEventHandler(" & eventHandler & ")"
                Case "MEASUREITEM"
                    Return "new MeasureItemEventHandler(" & eventHandler & ")"
                Case "MOUSEDOWN"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEUP"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEMOVE"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "MOUSEWHEEL"
                    Return "new MouseEventHandler(" & eventHandler & ")"
                Case "NAVIGATE"
                    Return "new NavigateEventHandler(" & eventHandler & ")"
                Case "ONBUILDBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildBeginEventHandler(" & eventHandler & ")"
                Case "ONBUILDDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildDoneEventHandler(" & eventHandler & ")"
                Case "ONBUILDPROJCONFIGBEGIN"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigBeginEventHandler(" & eventHandler & ")"
                Case "ONBUILDPROJCONFIGDONE"
                    Return "new EnvDTE._dispBuildEvents_OnBuildProjConfigDoneEventHandler(" & eventHandler & ")"
                Case "OPENED"
                    Return "new EnvDTE._dispSolutionEvents_OpenedEventHandler(" & eventHandler & ")"
                Case "PAINT"
                    Return "new PaintEventHandler(" & eventHandler & ")"
                Case "PANELCLICK"
                    Return "new StatusBarPanelClickEventHandler(" & eventHandler & ")"
                Case "PARSE"
                    Return "new ConvertEventHandler(" & eventHandler & ")"
                Case "PRINTPAGE"
                    Return "new PrintPageEventHandler(" & eventHandler & ")"
                Case "PROJECTADDED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectAddedEventHandler(" & eventHandler & ")"
                Case "PROJECTREMOVED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRemovedEventHandler(" & eventHandler & ")"
                Case "PROJECTRENAMED"
                    Return "new EnvDTE._dispSolutionEvents_ProjectRenamedEventHandler(" & eventHandler & ")"
                Case "QUERYACCESSIBILITYHELP"
                    Return "new QueryAccessibilityHelpEventHandler(" & eventHandler & ")"
                Case "QUERYCONTINUEDRAG"
                    Return "new QueryContinueDragEventHandler(" & eventHandler & ")"
                Case "QUERYPAGESETTINGS"
                    Return "new QueryPageSettingsEventHandler(" & eventHandler & ")"
                Case "RENAMED"
                    Return "new EnvDTE._dispSolutionEvents_RenamedEventHandler(" & eventHandler & ")"
                Case "REPORTREFRESH"
                    Return "new RefreshEventHandler(" & eventHandler & ")"
                Case "SCROLL"
                    Return "new ScrollEventHandler(" & eventHandler & ")"
                Case "SEARCH"
                    Return "new SearchEventHandler(" & eventHandler & ")"
                Case "SPLITTERMOVED"
                    Return "new SplitterEventHandler(" & eventHandler & ")"
                Case "SPLITTERMOVING"
                    Return "new SplitterEventHandler(" & eventHandler & ")"
                Case "TOOLCLICK"
                    Return "new Toolbar.ToolClickEventHandler(" & eventHandler & ")"
                Case "VALIDATING"
                    Return "new System.ComponentModel.CancelEventHandler(" & eventHandler & ")"
                Case "VIEWZOOM"
                    Return "new ZoomEventHandler(" & eventHandler & ")"
                ' Any event name not in the list is given the general System.EventHandler
                ' delegate, which fits only handlers with the standard (sender, EventArgs)
                ' signature.
                Case Else
                    Return "new System.EventHandler(" & eventHandler & ")"
            End Select
        Catch ex As Exception
            HandleException(ex)
            ' A Nothing event name fails on ToUpper and ends here, with the same general delegate
            ' as an unknown name.
            Return "new System.EventHandler(" & eventHandler & ")"
        End Try

    End Function

    ''' <summary>
    ''' Returns target-language text for a type's default value, matched on the upper-cased type
    ''' name. Numeric names give "0", the target boolean type gives "false", "Void" gives an empty
    ''' string and any unlisted type gives "null". For example "SizeF" gives "new
    ''' System.Drawing.SizeF(0.0f, 0.0f)".
    ''' </summary>
    Public Function DefaultValueForType(ByVal typeName As String) As String

        Try
            Select Case typeName.ToUpper
                ' The first label is TargetBooleanType read when the call runs, not a constant, so
                ' the boolean name depends on the current target language.
                Case TargetBooleanType.ToUpper
                    Return "false"
                Case "INT"
                    Return "0"
                Case "SHORT"
                    Return "0"
                Case "LONG"
                    Return "0"
                Case "FLOAT"
                    Return "0"
                Case "DOUBLE"
                    Return "0"
                Case "INT16"
                    Return "0"
                Case "INT32"
                    Return "0"
                Case "INT64"
                    Return "0"
                Case "UINT16"
                    Return "0"
                Case "UINT32"
                    Return "0"
                Case "UINT64"
                    Return "0"
                Case "INTEGER"
                    Return "0"
                Case "CHAR"
                    ' Text form of a zero char, built with System.Convert.
                    Return "System.Convert.ToChar(0)"
                Case "STRING"
                    ' This literal holds two quote characters, so the generated code gets an empty
                    ' string literal "".
                    Return """"""
                Case "SIZEF"
                    Return "new System.Drawing.SizeF(0.0f, 0.0f)"
                Case "VOID"
                    Return ""
                Case "DATETIME"
                    Return "Convert.ToDateTime(null)"
                Case "SYSTEM.DATETIME"
                    Return "Convert.ToDateTime(null)"
                Case "TIMESPAN"
                    Return "new TimeSpan(0)"
                Case "SYSTEM.TIMESPAN"
                    Return "new System.TimeSpan(0)"
                Case "SYSTEM.DRAWING.POINT"
                    Return "new System.Drawing.Point()"
                ' Unlisted types, including structures and enums not named above, get "null".
                Case Else
                    Return "null"
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return "null"
        End Try

    End Function

    ''' <summary>
    ''' Removes a doubled pair of parentheses where the inner pair exactly spans the inside of the
    ''' outer pair, such as "f((a+b))" to "f(a+b)". After each removal the whole line is scanned
    ''' again from the start, so "(((x)))" shrinks to "(x)" over two passes. Parentheses inside
    ''' double-quoted literals and a "(" right after a single quote are ignored. On an exception the
    ''' original line is returned.
    ''' </summary>
    Public Function RemoveRedundantParenthesis(ByVal line As String) As String

        Try
            Dim s As String = line
            Dim c, lastC As Char
            Dim j As Integer
            Dim k As Integer
            Dim isQuote As Boolean

            ' The Do loop runs again only through Continue Do after a change; a pass that changes
            ' nothing reaches Exit Do.
            Do
                lastC = " "c
                isQuote = False
                For j = 0 To s.Length - 1
                    c = s.Chars(j)
                    If c = "(" AndAlso Not isQuote AndAlso lastC <> "'" Then
                        ' j is the 0-based index of this "(", and k is the 0-based index of its
                        ' matching ")" in the current text.
                        k = FindMatchingRightParen(s, j)
                        ' An unbalanced "(" ends the work at once, returning the text with any
                        ' removals already made in earlier passes.
                        If k = TOKEN_NOT_FOUND Then
                            Return s
                        End If

                        ' if there are two redundant sets then get completely rid of one
                        If s.Chars(j + 1) = "(" AndAlso s.Chars(k - 1) = ")" Then
                            ' The inner pair counts as redundant only when its own closing
                            ' parenthesis sits right before the outer one. "((a)+(b))" starts and
                            ' ends with two parentheses, but the inner match falls at "(a)", so
                            ' that pair is kept.
                            If FindMatchingRightParen(s, j + 1) = k - 1 Then
                                ' Trace for "f((a+b))": j = 1, k = 7. Left(s, 2) is "f(", Mid(s,
                                ' 4, 4) is "a+b)" and Right(s, 0) is empty, so the text becomes
                                ' "f(a+b)": the inner "(" and one ")" are gone.
                                s = Left(s, j + 1) & Mid(s, j + 3, k - j - 2) & Right(s, (s.Length - k - 1))
                                ' The text has changed length, so the scan restarts from the
                                ' beginning instead of continuing with indexes that no longer fit.
                                Continue Do
                            End If
                        End If
                    End If

                    ' A quote preceded by a backslash is treated as escaped and does not switch
                    ' the literal state.
                    If c = """" AndAlso lastC <> "\" Then
                        If Not isQuote Then
                            isQuote = True
                        Else
                            isQuote = False
                        End If
                    End If

                    lastC = c
                Next

                Exit Do
            Loop

            Return s

        Catch ex As Exception
            HandleException(ex)
            Return line
        End Try

    End Function

    ''' <summary>
    ''' pos is the 0-based index of an opening parenthesis; the character at pos itself is not read.
    ''' Returns the 0-based index of the ")" that closes it, or TOKEN_NOT_FOUND. Example: "a(b(c))d"
    ''' with pos 1 passes "(" at 3 (depth 1), ")" at 5 (depth 0), and returns 6. Parentheses inside
    ''' double-quoted literals are skipped, and a backslash before a quote keeps the literal open.
    ''' </summary>
    Public Function FindMatchingRightParen(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim pcount As Integer = 0
            Dim c, lastC As Char
            Dim i As Integer
            Dim quotes As Boolean

            lastC = " "c
            quotes = False
            For i = pos + 1 To s.Length - 1
                c = s.Chars(i)
                If Not quotes Then
                    If c = "(" Then
                        pcount = pcount + 1
                    End If

                    If c = ")" Then
                        pcount = pcount - 1
                        ' Depth -1 means this ")" closes the parenthesis at pos, since the nested
                        ' pairs opened after pos have all been closed.
                        If pcount = -1 Then
                            Return i
                        End If
                    End If
                End If

                ' The literal state is updated after the parenthesis tests, so a quote character
                ' itself never counts as a parenthesis.
                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If

                lastC = c

            Next

            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' Same algorithm as FindMatchingRightParen, applied to "&lt;" and "&gt;": pos is the 0-based
    ''' index of an opening "&lt;", and the result is the 0-based index of the "&gt;" that balances
    ''' it, or TOKEN_NOT_FOUND. For example "List&lt;Dictionary&lt;a,b&gt;&gt;x" with pos 4 returns
    ''' 20.
    ''' </summary>
    Public Function FindMatchingGreaterThan(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim pcount As Integer = 0
            Dim c, lastC As Char
            Dim i As Integer
            Dim quotes As Boolean

            lastC = " "c
            quotes = False
            For i = pos + 1 To s.Length - 1
                c = s.Chars(i)
                If Not quotes Then
                    If c = "<" Then
                        pcount = pcount + 1
                    End If

                    If c = ">" Then
                        pcount = pcount - 1
                        If pcount = -1 Then
                            Return i
                        End If
                    End If
                End If

                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If

                lastC = c

            Next

            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' Scans leftward from pos - 1, with pos usually the 0-based index of a ")", and returns the
    ''' index of the first "(" not balanced by a ")" met on the way, or TOKEN_NOT_FOUND. Example:
    ''' "f(a(b))" with pos 6 meets ")" at 5 (depth -1), "(" at 3 (depth 0) and returns "(" at 1.
    ''' </summary>
    Public Function FindMatchingLeftParen(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim pcount As Integer = 0
            Dim c, lastC As Char
            Dim i As Integer
            Dim quotes As Boolean

            lastC = " "c
            quotes = False
            For i = pos - 1 To 0 Step -1
                c = s.Chars(i)
                If Not quotes Then
                    If c = "(" Then
                        pcount = pcount + 1
                        ' Depth reaches 1 only at a "(" with no ")" between it and pos left to
                        ' pair with, which makes it the matching opener.
                        If pcount = 1 Then
                            Return i
                        End If
                    End If

                    If c = ")" Then
                        pcount = pcount - 1
                    End If
                End If

                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If

                lastC = c
            Next

            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' Bracket version of FindMatchingLeftParen: scans leftward from pos - 1 and returns the
    ''' 0-based index of the first "[" not balanced by a "]" found on the way, or TOKEN_NOT_FOUND.
    ''' Brackets inside double-quoted literals are skipped.
    ''' </summary>
    Public Function FindMatchingLeftBracket(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim c, lastC As Char
            Dim i As Integer
            Dim quotes As Boolean
            Dim bcount As Integer

            quotes = False
            lastC = " "c
            bcount = 0
            For i = pos - 1 To 0 Step -1
                c = s.Chars(i)
                If Not quotes Then
                    If c = "[" Then
                        bcount = bcount + 1
                        If bcount = 1 Then
                            Return i
                        End If
                    End If
                    If c = "]" Then
                        bcount = bcount - 1
                    End If
                End If
                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If
                lastC = c
            Next

            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' Bracket version of FindMatchingRightParen: pos is the 0-based index of a "[", not itself
    ''' read, and the result is the 0-based index of the "]" that closes it, or TOKEN_NOT_FOUND.
    ''' Example: "a[b[0]]" with pos 1 returns 6.
    ''' </summary>
    Public Function FindMatchingRightBracket(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim c, lastC As Char
            Dim i As Integer
            Dim quotes As Boolean
            Dim bcount As Integer

            lastC = " "c
            quotes = False
            bcount = 0
            For i = pos + 1 To s.Length - 1
                c = s.Chars(i)
                If Not quotes Then
                    If c = "[" Then
                        bcount = bcount + 1
                    End If
                    If c = "]" Then
                        bcount = bcount - 1
                        If bcount = -1 Then
                            Return i
                        End If
                    End If
                End If
                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If
                lastC = c

            Next

            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' True for the six VB type suffix characters that can end an identifier or literal, as in
    ''' count% or name$. The test is an exact one-character comparison.
    ''' </summary>
    Public Function IsTypeCharacter(ByVal ch As String) As Boolean

        Try
            Select Case ch
                Case "%"
                    Return True
                Case "&"
                    Return True
                Case "@"
                    Return True
                Case "!"
                    Return True
                Case "#"
                    Return True
                Case "$"
                    Return True
                Case Else
                    Return False
            End Select

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps a VB type suffix character to the VB type name it declares, using the same six
    ''' characters as IsTypeCharacter; anything else returns an empty string.
    ''' </summary>
    Public Function GetTypeFromCharacter(ByVal ch As String) As String

        Try
            Select Case ch
                Case "%"
                    Return "Integer"
                Case "&"
                    Return "Long"
                Case "@"
                    Return "Decimal"
                Case "!"
                    Return "Single"
                Case "#"
                    Return "Double"
                Case "$"
                    Return "String"
                Case Else
                    Return ""
            End Select

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ' Find all the matches of the searchString in the line
    ' return as a collection of integer values
    Public Function AllTargetLineMatchesFor(ByVal line As String, ByVal searchString As String) As ArrayList

        ' Returns the 1-based positions, in the original line, of every occurrence of searchString
        ' outside double-quoted literals, as Integers in an ArrayList. Example: "a,b,c" with ","
        ' gives {2, 4}.
        Dim matches As New ArrayList
        Dim pos As Integer
        Dim subPos As Integer
        Dim s As String = line

        subPos = 0
        Do
            ' Each search runs on the remaining tail s, so the position returned is relative to
            ' that tail; subPos holds how many leading characters have been cut off.
            pos = SearchTargetLineFor(s, searchString)
            If pos = 0 Then
                Exit Do
            End If
            ' Adding subPos turns the tail-relative position back into a position in the original
            ' line.
            matches.Add(pos + subPos)
            ' The next tail starts one character after the start of the match, not after its end,
            ' so overlapping matches are found: "aaa" searched for "aa" gives {1, 2}.
            s = Mid(s, pos + 1)
            subPos = subPos + pos
        Loop

        Return matches

    End Function

    ' This searches the source line for the search string making sure that
    ' not to count characters that are included in double quotes
    ' when it is included with a quote.
    ' it returns the position + 1 of the match.
    Public Function SearchTargetLineFor(ByVal line As String, ByVal searchString As String) As Integer

        ' Returns the 1-based position of the first occurrence of searchString that starts outside
        ' a double-quoted literal, or 0 when there is none. Example: for x = "a(b)" + f(c),
        ' searching "(" skips the parenthesis in the literal and returns 15, the one after f. A
        ' backslash before a quote keeps the literal open.
        Try
            Dim c, lastC As Char
            Dim i As Integer

            ' InStr returns 0 for a Nothing or empty line as well as for a line without the text,
            ' so those cases return before the character scan.
            If InStr(line, searchString) = 0 Then
                Return 0
            End If

            lastC = " "c
            Dim quotes As Boolean = False
            ' Only the first character is compared at every position; the full Mid comparison runs
            ' only where it already matches. An empty searchString makes this line throw, which
            ' ends in HandleException and 0.
            Dim firstChar As Char = Left(searchString, 1).Chars(0)
            For i = 0 To line.Length - 1
                c = line.Chars(i)

                ' The literal state is tested before it is updated for c, so a search string that
                ' starts with a quote can match at an opening quote but not at a closing one.
                If Not quotes AndAlso firstChar = c Then
                    If Mid(line, i + 1, searchString.Length) = searchString Then
                        Return i + 1
                    End If
                End If

                If c = """" AndAlso lastC <> "\" Then
                    If Not quotes Then
                        quotes = True
                    Else
                        quotes = False
                    End If
                End If

                lastC = c
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

        Return 0

    End Function

    ' This will replace all occurrances of toString into fromString 
    ' and return the result.
    Public Function TargetLineReplace(ByVal str As String, ByVal fromString As String, ByVal toString As String) As String

        ' Replaces occurrences of fromString that lie outside double-quoted literals with toString
        ' and returns the new text. Each pass searches again from the start of the already-changed
        ' text, so the inserted text is searched too. Example: replacing "=" with "==" in "a = b"
        ' gives "a == b" and then finds "=" at 3 again, which ends the loop. On an exception the
        ' original str is returned.
        Try
            Dim s As String = str
            Dim loc As Integer = 0
            Dim oldLoc As Integer = 0

            Do
                loc = SearchTargetLineFor(s, fromString)

                ' A match at the same position as the previous replacement ends the loop, unless
                ' toString is empty. This
                ' happens when toString begins with fromString: replacing "a" with "ab" in "a"
                ' gives "ab" and then finds "a" again at 1, which would otherwise repeat forever.
                If loc = oldLoc AndAlso toString <> "" Then
                    Return s
                End If

                ' No match left outside literals, so every replacement has been made.
                If loc = 0 Then
                    Return s
                End If

                ' loc is 1-based, so Left takes the loc - 1 characters before the match and Mid
                ' resumes just after it. Example: "x+y" with "+" becomes "x" & toString & "y".
                s = Left(s, loc - 1) & toString & Mid(s, loc + fromString.Length)

                ' Any later match found at this same position also ends the loop when toString is
                ' not empty, so replacing "ab" with "a" in "abb" returns "ab".
                oldLoc = loc
            Loop

        Catch ex As Exception
            HandleException(ex)
            Return str
        End Try

    End Function

    ''' <summary>
    ''' Central reporting routine for the caught exceptions in this module. It restores the default
    ''' cursor, raises an Exception conversion event on the project when one is given, writes the
    ''' exception to the console and, when LogExceptions is True, appends a line to Exception.Log.
    ''' Errors raised while reporting go only to the console.
    ''' </summary>
    Public Sub HandleException(ByVal project As VBProjectFile, ByVal ex As Exception)

        ' The cursor reset and DoEvents are in their own Try so that a failure there, e.g. with no
        ' Windows Forms message loop, does not prevent the reporting below.
        Try
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        Catch
        End Try

        Try
            ' With no project, for example when called through the one-argument overload, only the
            ' console and log outputs happen.
            If Not IsNothing(project) Then
                project.RaiseConversionEvent(ConversionEventType.Exception, ex, Nothing, ex.ToString())
            End If
            Console.WriteLine(ex.ToString())

            ' Exception.Log is a relative path, so it lands in the process's current working
            ' directory. The StreamWriter opens in append mode, and each line is the short date,
            ' the project file name (empty without a project) and the full exception text,
            ' separated by commas.
            If LogExceptions Then
                Dim file As New StreamWriter("Exception.Log", True)
                Dim fileName As String = ""
                If Not IsNothing(project) Then
                    fileName = project.FileName
                End If
                file.WriteLine(Now.ToShortDateString & "," & fileName & "," & ex.ToString())
                file.Close()
            End If

        Catch ex2 As Exception
            ' The exception text is not separated by quotes, and it can span several lines and
            ' hold commas, so a log line is not guaranteed to split into exactly three fields.
            Console.WriteLine(ex2.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Reports an exception with no project. Most helpers in this module call this overload, so
    ''' their failures reach the console and the log but raise no conversion event.
    ''' </summary>
    Public Sub HandleException(ByVal ex As Exception)

        Try
            HandleException(Nothing, ex)
        Catch ex2 As Exception
            Console.WriteLine(ex2.ToString())
        End Try

    End Sub


    ''' <summary>
    ''' Characters trimmed by StripWhitespace: tab, line feed, vertical tab, form feed, carriage
    ''' return, space and Chr(160).
    ''' </summary>
    Private WhitespaceChars() As Char = New Char() {vbTab, Microsoft.VisualBasic.ControlChars.Lf, vbVerticalTab, vbFormFeed, Microsoft.VisualBasic.ControlChars.Cr, " "c, Chr(160)}
    ''' <summary>
    ''' Removes the characters in WhitespaceChars from both ends of s; characters inside are kept.
    ''' Nothing returns an empty string, so callers can pass an unset value.
    ''' </summary>
    Public Function StripWhitespace(ByVal s As String) As String

        If s Is Nothing Then
            Return ""
        End If
        Return s.Trim(WhitespaceChars)

    End Function

    ''' <summary>
    ''' Returns the length of the first argument in a comma-separated argument list, which is how
    ''' CountArguments and ArgumentPos move from argument to argument. It stops at a comma at
    ''' parenthesis depth 0, or at a ")" or "]" that closes something opened before s. Example: "a,
    ''' f(b, c)" gives 1 and "f(b, c), d" gives 7. Quotes are not tracked. An exception returns 0,
    ''' not the partial count.
    ''' </summary>
    Public Function ArgLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            Dim c As Char
            Dim i As Integer
            Dim pcount As Integer = 0       'number of outstanding left parenthesis
            Dim bcount As Integer = 0       'number of outstanding left brackets

            ' Both depths start at 0; only pcount decides whether a comma ends the argument, so
            ' brackets on their own do not protect a comma.
            For i = 0 To s.Length - 1
                c = s.Chars(i)
                Select Case c
                    Case "["
                        bcount = bcount + 1
                        length = length + 1
                    Case "("
                        pcount = pcount + 1
                        length = length + 1
                    ' Depth -1 means this ")" closes the argument list itself, which ends the last
                    ' argument.
                    Case ")"
                        pcount = pcount - 1
                        If pcount = -1 Then
                            Exit For
                        End If
                        length = length + 1
                    Case "]"
                        bcount = bcount - 1
                        If bcount = -1 Then
                            Exit For
                        End If
                        length = length + 1
                    ' A top-level comma ends the argument; the comma is not counted, so callers
                    ' skip length + 1 characters to reach the next argument.
                    Case ","
                        If pcount = 0 Then Exit For
                        length = length + 1
                    Case Else
                        length = length + 1
                End Select
            Next
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

        Return length

    End Function

    ''' <summary>
    ''' Reads a text file into an ArrayList with one entry per non-blank line, each trimmed. Any
    ''' failure, such as a missing file, returns an empty list without going through
    ''' HandleException, so a missing file and an empty file look alike to the caller.
    ''' </summary>
    Public Function LoadArrayList(ByVal fileName As String) As ArrayList

        Try
            Dim file As New StreamReader(fileName)
            Dim impNames As String = Trim(file.ReadToEnd())
            file.Close()
            ' Lines are split on CR LF pairs only; a file whose lines end in a bare LF comes back
            ' as a single entry holding the whole trimmed text.
            Dim arrOfNames() As String = Split(impNames, vbCrLf)
            Dim n As String

            Dim arrayList As ArrayList = New ArrayList

            For Each n In arrOfNames
                ' Blank and whitespace-only lines are skipped, so the list never holds an empty
                ' entry.
                If Trim(n).Length > 0 Then
                    arrayList.Add(Trim(n))
                End If
            Next

            Return arrayList

        Catch
            ' This fallback is a new empty list; changes the caller makes to it are not connected
            ' to any file.
            Return New ArrayList
        End Try

    End Function

    ''' <summary>
    ''' Writes each non-blank entry of a, trimmed, on its own line, replacing any existing file;
    ''' this is the format LoadArrayList reads back. Entries must be strings; a non-string entry
    ''' fails the For Each conversion and the rest is reported through HandleException.
    ''' </summary>
    Public Sub SaveArrayList(ByVal a As ArrayList, ByVal fileName As String)

        Try
            ' The StreamWriter constructor without an append flag truncates an existing file.
            Dim file As New StreamWriter(fileName)
            Dim r As String

            For Each r In a
                If Trim(r).Length > 0 Then
                    file.WriteLine(Trim(r))
                End If
            Next

            file.Close()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the last occurrence of s2 in s1, or 0 when there is none.
    ''' Example: ("a.b.c", ".") finds 2, keeps "b.c" with total 2, finds 2 again for a total of 4,
    ''' then finds nothing and returns 4. total starts at its Integer default of 0.
    ''' </summary>
    Public Function InStrLast(ByVal s1 As String, ByVal s2 As String) As Integer
        Dim i, total As Integer
        Dim s As String = s1

        Do
            i = InStr(s, s2)
            If i = 0 Then
                Return total
            End If
            ' A match at the last character of the remaining text returns at once, since cutting
            ' after it would leave an empty string to search.
            If i = s.Length Then
                Return total + i
            End If
            ' The search continues one character after the match start, so for a multi-character
            ' s2 overlapping occurrences are found, and the last of them is returned.
            s = Mid(s, i + 1)
            total = total + i
        Loop

    End Function

    ''' <summary>
    ''' Reflection cache used by GetMember: keys are upper-cased full type names, and values are
    ''' Hashtables that map upper-cased member names to a MemberInfo. Entries are never removed, so
    ''' the cache lasts for the process.
    ''' </summary>
    Private members As New Hashtable
    Private methods As New Hashtable

    Public Function GetMember(ByVal t As Type, ByVal name As String, Optional ByVal includeProtected As Boolean = False) As MemberInfo

        Try
            If IsNothing(t) Then
                Return Nothing
            End If

            Dim h As Hashtable
            ' Members are cached per upper-cased full type name (t.ToString(), with namespace). The
            ' set is built once and reused for later calls with that name, whatever
            ' includeProtected is. For overloads and for names that differ only in case, only the
            ' first member GetMembers returns is kept.
            Dim fullTypeName As String = t.ToString().ToUpper
            If Not members.ContainsKey(fullTypeName) Then
                h = New Hashtable

                ' flags starts at zero, its default value, so the Or steps build it up from
                ' nothing; Public, Instance and Static are always included, and NonPublic only
                ' when includeProtected is True.
                Dim flags As BindingFlags
                If includeProtected Then
                    flags = flags Or BindingFlags.NonPublic
                End If
                flags = flags Or BindingFlags.Public Or BindingFlags.Instance
                flags = flags Or BindingFlags.Static

                ' GetMembers returns fields, properties, methods, events, constructors and nested
                ' types together, so a name can resolve to any kind of member.
                For Each m As MemberInfo In t.GetMembers(flags)
                    Dim memName As String = m.Name.ToUpper
                    If Not h.ContainsKey(memName) Then
                        h.Add(memName, m)
                    End If
                Next

                members.Add(fullTypeName, h)

            End If

            h = CType(members(fullTypeName), Hashtable)
            ' The requested name is upper-cased the same way as the keys, which makes the lookup
            ' case-insensitive.
            Dim mn As String = name.ToUpper

            If h.ContainsKey(mn) Then
                Return CType(h(mn), MemberInfo)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    Public Function GetMethod(ByVal t As Type, ByVal name As String, Optional ByVal includeProtected As Boolean = False) As MethodInfo

        Try
            If IsNothing(t) Then
                Return Nothing
            End If

            Dim flags As BindingFlags

            ' includeProtected adds NonPublic, which also lets private and internal methods match.
            If includeProtected Then
                flags = BindingFlags.IgnoreCase Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
            Else
                flags = BindingFlags.IgnoreCase Or BindingFlags.Public Or BindingFlags.Instance
            End If

            ' Type.GetMethod throws AmbiguousMatchException when the name has several overloads
            ' matching these flags; the Catch then reports it and returns Nothing, the same result
            ' as a missing method.
            Return t.GetMethod(name, flags)

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the first "^^" outside literals as Math.Pow(left, right), then calls itself on the
    ''' result until no "^^" remains, one operator per call. Example: "y = a^^2 + 1" gives "y
    ''' =Math.Pow(a, 2)+ 1"; the spaces next to the operands are dropped because the operands are
    ''' trimmed. On an exception the current call's input is returned.
    ''' </summary>
    Public Function ConvertExponent(ByVal s As String) As String
        Try
            Dim carrotPos As Integer
            Dim leftExpPos As Integer
            Dim rightExpEnd As Integer
            Dim rightExpBeg As Integer
            Dim LeftExp As String
            Dim RightExp As String
            Dim RightSideExp As String
            Dim LeftSideExp As String
            Dim NewExp As String
            Dim i As Integer, c As String

            ' carrotPos is the 1-based position of the first "^"; the right operand begins at
            ' carrotPos + 2.
            carrotPos = SearchTargetLineFor(s, "^^")
            If carrotPos = 0 Then
                Return s
            End If

            'determine beginning of left side of expression 
            leftExpPos = 1
            ' Walks left from just before "^^" to find where the left operand begins. An "=", an
            ' arithmetic operator or an unmatched opening "(" or "[" ends the walk, and leftExpPos
            ' is set just after it. In the example the walk stops at "=" in position 3, so
            ' leftExpPos is 4.
            For i = carrotPos - 1 To 1 Step -1
                c = Mid(s, i, 1)
                If c = "=" Then
                    leftExpPos = i + 1
                    Exit For
                End If
                ' search beginning of left hand side of expression
                If c = ")" Then
                    i = FindMatchingLeftParen(s, i)
                ElseIf c = "]" Then
                    i = FindMatchingLeftBracket(s, i)
                ElseIf c = "[" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "(" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "+" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "-" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "*" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "/" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "%" Then
                    leftExpPos = i + 1
                    Exit For
                ElseIf c = "\" Then
                    leftExpPos = i + 1
                    Exit For
                End If
            Next

            'determine end of right side of expression
            rightExpEnd = Len(s) 'default to length of statement
            ' Walks right from the first character after "^^" until an operator or an unmatched
            ' closing ")" or "]". In the example it stops at "+" in position 10, so rightExpEnd is
            ' 9, the last position that belongs to the right operand.
            For i = carrotPos + 2 To Len(s)
                c = Mid(s, i, 1)
                If c = "(" Then
                    i = FindMatchingRightParen(s, i) + 1
                ElseIf c = "[" Then
                    i = FindMatchingRightBracket(s, i) + 1

                ElseIf c = "^" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "+" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "-" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "*" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "/" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "%" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "\" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = "]" Then
                    rightExpEnd = i - 1
                    Exit For
                ElseIf c = ")" Then
                    rightExpEnd = i - 1
                    Exit For
                End If
            Next
            ' Characters from leftExpPos up to just before "^^", trimmed; in the example Mid(s, 4,
            ' 2) is " a", which gives "a".
            LeftExp = Trim(Mid(s, leftExpPos, carrotPos - leftExpPos))
            RightExp = Trim(Mid(s, carrotPos + 2, rightExpEnd - carrotPos - 1))
            LeftSideExp = ""
            ' Text before the left operand is kept unchanged, here "y =".
            If leftExpPos > 1 Then LeftSideExp = Left(s, leftExpPos - 1)
            RightSideExp = ""
            ' Text after the right operand is kept; when the walk reached the end of the line
            ' there is none. In the example Right(s, 3) is "+ 1".
            If rightExpEnd <> Len(s) Then RightSideExp = Right(s, Len(s) - rightExpEnd)
            NewExp = LeftSideExp & "Math.Pow(" & LeftExp & ", " & RightExp & ")" & RightSideExp
            ' The recursion ends when SearchTargetLineFor finds no "^^", which returns the text
            ' unchanged.
            Return ConvertExponent(NewExp)
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Flips the case of the first character and leaves the rest as it is: "myVar" gives "MyVar"
    ''' and "Name" gives "name". A first character that is not a lower-case letter goes through
    ''' ToLower, so a digit or "_" is unchanged.
    ''' </summary>
    Public Function ChangeCase(ByVal s As String) As String

        Try
            If s = "" Then
                Return ""
            End If
            Dim newString As String
            ' Char.IsLower is given the string and index 0 and reads the first character directly.
            If Char.IsLower(s, 0) Then
                newString = Left(s, 1).ToUpper
            Else
                newString = Left(s, 1).ToLower
            End If
            newString = newString & Right(s, s.Length - 1)
            Return newString
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Converts to TargetBooleanType, whose name depends on the target language, through the same
    ''' rules as ConvertToType.
    ''' </summary>
    Public Function ConvertToBool(ByVal exp As String, Optional ByVal fromType As String = "") As String

        Return ConvertToType(exp, TargetBooleanType, fromType)

    End Function

    ''' <summary>
    ''' Converts to C#'s "int" through ConvertToType; fromType decides whether a cast or a
    ''' System.Convert call is produced.
    ''' </summary>
    Public Function ConvertToInt(ByVal exp As String, Optional ByVal fromType As String = "") As String

        Return ConvertToType(exp, "int", fromType)

    End Function

    ''' <summary>
    ''' Returns target-language text that converts the expression exp to toType, choosing by the
    ''' upper-cased toType. When the source type is a known numeric type a cast is produced;
    ''' otherwise the text calls System.Convert, with special forms for literals. For example
    ''' ConvertToType("a + b", "int", "double") gives "(int) (a + b)", and with fromType "" it gives
    ''' "System.Convert.ToInt32(a + b)". On an exception it returns a plain cast "(toType) exp".
    ''' </summary>
    Public Function ConvertToType(ByVal exp As String, ByVal toType As String, Optional ByVal fromType As String = "") As String

        Try

            ' This comparison is exact and case-sensitive, so "int" against "Int" still goes
            ' through the conversion rules below.
            If toType = fromType Then
                Return exp
            End If

            Select Case toType.ToUpper

                Case "STRING"
                    ' A numeric exp becomes a quoted string literal, so 42 becomes "42" without
                    ' any runtime call.
                    If IsNumeric(exp) Then
                        Return """" & exp & """"
                    ElseIf exp.Length = 3 AndAlso Left(exp, 1) = "'" AndAlso Right(exp, 1) = "'" Then
                        ' A three-character char literal such as 'a' becomes the string literal
                        ' "a".
                        Return """" & Mid(exp, 2, 1) & """"
                    ElseIf exp = "null" Then
                        ' A null value converts to an empty string literal rather than to text
                        ' that would call a method on null.
                        Return """"""
                    ElseIf IsTargetIdentifier(exp) Then
                        ' A plain identifier gets .ToString().
                        Return exp & ".ToString()"
                    Else
                        ' Anything else, such as a call or an arithmetic expression, goes through
                        ' System.Convert.ToString.
                        Return "System.Convert.ToString(" & exp & ")"
                    End If

                ' The inner Select upper-cases fromType, and listed numeric source types get an
                ' explicit cast; any other source, including an empty fromType, uses
                ' System.Convert.ToInt32.
                Case "INT"
                    Select Case fromType.ToUpper
                        Case "DOUBLE"
                            Return CastToInt(exp)
                        Case "FLOAT"
                            Return CastToInt(exp)
                        Case "LONG"
                            Return CastToInt(exp)
                        Case "SHORT"
                            Return CastToInt(exp)
                        Case "UINT"
                            Return CastToInt(exp)
                        Case "INT64"
                            Return CastToInt(exp)
                        Case "SINGLE"
                            Return CastToInt(exp)
                        Case Else
                            Return "System.Convert.ToInt32(" & exp & ")"
                    End Select

                ' The label is TargetBooleanType upper-cased when the call runs. The literals 1
                ' and 0 become true and false, so text such as "1" never reaches a Convert call.
                Case TargetBooleanType.ToUpper 'handle differently 1 = TRUE, not -1 = TRUE
                    If exp = "1" Then Return "true"
                    If exp = "0" Then Return "false"
                    Return "System.Convert.ToBoolean(" & exp & ")"

                Case "BYTE"
                    Return "System.Convert.ToByte(" & exp & ")"
                Case "SYSTEM.BYTE"
                    Return "System.Convert.ToByte(" & exp & ")"

                ' A numeric exp is wrapped in single quotes, and a three-character string literal
                ' such as "a" becomes the char literal 'a'; everything else goes through
                ' System.Convert.ToChar.
                Case "CHAR"
                    If IsNumeric(exp) Then
                        Return "'" & exp & "'"
                    ElseIf exp.Length = 3 Then
                        If Left(exp, 1) = """" AndAlso Right(exp, 1) = """" Then
                            Return "'" & Mid(exp, 2, 1) & "'"
                        End If
                    End If
                    Return "System.Convert.ToChar(" & exp & ")"

                ' Char array targets call ToCharArray on the expression, which assumes exp is a
                ' string value.
                Case "CHAR[]"
                    Return exp & ".ToCharArray()"
                Case "SYSTEM.CHAR[]"
                    Return exp & ".ToCharArray()"

                Case "DATETIME"
                    Return "System.Convert.ToDateTime(" & exp & ")"

                Case "SYSTEM.DATETIME"
                    Return "System.Convert.ToDateTime(" & exp & ")"

                Case "DECIMAL"
                    Return "System.Convert.ToDecimal(" & exp & ")"

                Case "SYSTEM.DECIMAL"
                    Return "System.Convert.ToDecimal(" & exp & ")"

                ' FLOAT, DOUBLE and SHORT follow the same pattern as INT: a cast for the listed
                ' source types and a System.Convert call otherwise.
                Case "FLOAT"
                    Select Case fromType.ToUpper
                        Case "INT"
                            Return CastToFloat(exp)
                        Case "DOUBLE"
                            Return CastToFloat(exp)
                        Case "LONG"
                            Return CastToFloat(exp)
                        Case "SHORT"
                            Return CastToFloat(exp)
                        Case "INT16"
                            Return CastToFloat(exp)
                        Case "INT32"
                            Return CastToFloat(exp)
                        Case "INT64"
                            Return CastToFloat(exp)
                        Case "SINGLE"
                            Return CastToFloat(exp)
                        Case "UINT"
                            Return CastToFloat(exp)
                        Case Else
                            Return "System.Convert.ToSingle(" & exp & ")"
                    End Select

                Case "DOUBLE"
                    Select Case fromType.ToUpper
                        Case "INT"
                            Return CastToDouble(exp)
                        Case "FLOAT"
                            Return CastToDouble(exp)
                        Case "SHORT"
                            Return CastToDouble(exp)
                        Case "INT16"
                            Return CastToDouble(exp)
                        Case "INT32"
                            Return CastToDouble(exp)
                        Case "INT64"
                            Return CastToDouble(exp)
                        Case "SINGLE"
                            Return CastToDouble(exp)
                        Case "UINT"
                            Return CastToDouble(exp)
                        Case "LONG"
                            Return CastToDouble(exp)
                        Case Else
                            Return "System.Convert.ToDouble(" & exp & ")"
                    End Select

                Case "SHORT"
                    Select Case fromType.ToUpper
                        Case "INT"
                            Return CastToShort(exp)
                        Case "FLOAT"
                            Return CastToShort(exp)
                        Case "SHORT"
                            Return CastToShort(exp)
                        Case "INT16"
                            Return CastToShort(exp)
                        Case "INT32"
                            Return CastToShort(exp)
                        Case "UINT"
                            Return CastToShort(exp)
                        Case "INT64"
                            Return CastToShort(exp)
                        Case "SINGLE"
                            Return CastToShort(exp)
                        Case "LONG"
                            Return CastToShort(exp)
                        Case Else
                            Return "System.Convert.ToInt16(" & exp & ")"
                    End Select

                Case "INT16"
                    Return "System.Convert.ToInt16(" & exp & ")"

                Case "SYSTEM.INT16"
                    Return "System.Convert.ToInt16(" & exp & ")"

                Case "INT32"
                    Return "System.Convert.ToInt32(" & exp & ")"

                Case "SYSTEM.INT32"
                    Return "System.Convert.ToInt32(" & exp & ")"

                Case "INT64"
                    Return "System.Convert.ToInt64(" & exp & ")"

                Case "SYSTEM.INT64"
                    Return "System.Convert.ToInt64(" & exp & ")"

                Case "SBYTE"
                    Return "System.Convert.ToSByte(" & exp & ")"

                Case "SYSTEM.SBYTE"
                    Return "System.Convert.ToSByte(" & exp & ")"

                Case "SINGLE"
                    Return "System.Convert.ToSingle(" & exp & ")"

                Case "SYSTEM.SINGLE"
                    Return "System.Convert.ToSingle(" & exp & ")"

                Case "UINT16"
                    Return "System.Convert.ToUInt16(" & exp & ")"

                Case "SYSTEM.UINT16"
                    Return "System.Convert.ToUInt16(" & exp & ")"

                Case "UINT32"
                    Return "System.Convert.ToUInt32(" & exp & ")"

                Case "SYSTEM.UINT32"
                    Return "System.Convert.ToUInt32(" & exp & ")"

                Case "UINT64"
                    Return "System.Convert.ToUInt64(" & exp & ")"

                Case "SYSTEM.UINT64"
                    Return "System.Convert.ToUInt64(" & exp & ")"

                Case "MICROSOFT.VISUALBASIC.MSGBOXSTYLE"
                    Return "(Microsoft.VisualBasic.MsgBoxStyle) (" & exp & ")"

                    ' this is a quick hack to fix a bug.  should in reality
                    ' find this type and be able to handle it correctly
                Case "SYSTEM.WINDOWS.FORMS.LISTVIEWITEM.LISTVIEWSUBITEM"
                    Return exp & ".ToString()"

                Case Else
                    ' The pseudo type "REF" turns exp into a by-reference argument, e.g. "ref x".
                    If toType.ToUpper = "REF" Then Return "ref " & exp
                    ' An expression with a space is passed to CastTo, which wraps it in
                    ' parentheses, so the cast applies to the whole expression and not just its
                    ' first operand.
                    If InStr(exp, " ") > 0 Then
                        'place parenthesis around it
                        Return CastTo(exp, toType)
                    Else
                        ' A single token gets a plain prefix cast, e.g. toType "Form1" and exp "o"
                        ' gives "(Form1) o".
                        Return "(" & toType & ") " & exp
                    End If
            End Select

        Catch ex As Exception
            HandleException(ex)
            Return "(" & toType & ") " & exp

        End Try

    End Function

    ''' <summary>
    ''' A single letter counts. Otherwise the text must start with a letter or underscore followed
    ''' by at least one letter, digit, dot or underscore, up to its end: "a.b1" matches, while "_",
    ''' "1a", "ab(1)" and "ab+c" do not.
    ''' </summary>
    Public Function IsTargetIdentifier(ByVal s As String) As Boolean

        ' Char.IsLetter is used here, so a single non-ASCII letter also counts, while the pattern
        ' below accepts only ASCII letters.
        If s.Length = 1 AndAlso Char.IsLetter(s.ToCharArray()(0)) Then
            Return True
        End If

        ' An empty string fails the pattern too, since it needs at least two characters. A Nothing
        ' argument makes the first check throw, and nothing here catches that.
        Dim myRegEx As New Regex("^[a-zA-Z_]{1}[a-zA-Z.0-9_]+$")
        Dim m As Match = myRegEx.Match(s)
        Return m.Success

    End Function

    ''' <summary>
    ''' Each of these four wrappers passes a C# primitive type name to CastTo.
    ''' </summary>
    Private Function CastToInt(ByVal exp As String) As String

        Return CastTo(exp, "int")

    End Function

    Private Function CastToShort(ByVal exp As String) As String

        Return CastTo(exp, "short")

    End Function

    Private Function CastToDouble(ByVal exp As String) As String

        Return CastTo(exp, "double")

    End Function

    Private Function CastToFloat(ByVal exp As String) As String

        Return CastTo(exp, "float")

    End Function

    ''' <summary>
    ''' Returns a C# cast of exp to type. Text with no space that IsTargetIdentifier accepts gets a
    ''' bare cast, "(int) count"; anything else gets its own parentheses, so "a+b" gives "(int)
    ''' (a+b)" and "x[0]" gives "(int) (x[0])", since "[" fails the identifier pattern.
    ''' </summary>
    Public Function CastTo(ByVal exp As String, ByVal type As String) As String

        If InStr(exp, " ") = 0 AndAlso IsTargetIdentifier(exp) Then
            Return "(" & type & ")" & " " & exp
        End If

        Return "(" & type & ") (" & exp & ")"

    End Function

    ''' <summary>
    ''' Returns the text before the first dot: "System.IO.File" gives "System". Text without a dot
    ''' is returned whole, and the empty string returns an empty string before Split is called.
    ''' </summary>
    Public Function FirstTerm(ByVal s As String) As String

        Try
            If s = "" Then
                Return ""
            End If
            Dim terms() As String
            ' The binary compare method makes this a plain character split, with no limit on the
            ' number of pieces.
            terms = Split(s, ".", , CompareMethod.Binary)
            Return terms(0)
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Returns the text after the last dot: "System.IO.File" gives "File". A trailing dot gives an
    ''' empty string, since Split then yields an empty last piece.
    ''' </summary>
    Public Function LastTerm(ByVal s As String) As String

        Try
            If s = "" Then
                Return ""
            End If
            Dim terms() As String
            terms = Split(s, ".", , CompareMethod.Binary)
            Return terms(UBound(terms))
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Same case flip as ChangeCase; it builds the rest with Mid, and a one-character string
    ''' returns only the flipped character.
    ''' </summary>
    Public Function ChangeCaseFirstLetter(ByVal s As String) As String

        Try
            If s = "" Then
                Return ""
            End If

            Dim newString As String = ""
            If Char.IsLower(s, 0) Then
                newString = Left(s, 1).ToUpper
            Else
                newString = Left(s, 1).ToLower
            End If
            If s.Length > 1 Then
                newString = newString & Mid(s, 2)
            End If
            Return newString
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Flips the case of the character at 1-based position i and keeps everything else: ("abc", 2)
    ''' gives "aBc". An i of 1 or less flips the first character; an i beyond the end returns s
    ''' unchanged, because Mid then yields an empty string.
    ''' </summary>
    Public Function ChangeCaseAt(ByVal s As String, ByVal i As Integer) As String

        Try
            Dim newString As String = ""
            If i > 1 Then
                newString = Left(s, i - 1)
            End If
            ' ChangeCaseFirstLetter flips only the first character of the tail Mid(s, i), which is
            ' the character at position i.
            newString = newString & ChangeCaseFirstLetter(Mid(s, i))
            Return newString
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ' will return true if the method is a default string method
    Public Function IsStringMethod(ByVal methodName As String) As Boolean

        Try
            ' Case-sensitive comparison against a fixed list of String member names, so "length"
            ' returns False while "Length" returns True. The list includes the Length property and
            ' the static Format and Join.
            Select Case methodName
                Case "EndsWith"
                    Return True
                Case "Format"
                    Return True
                Case "IndexOf"
                    Return True
                Case "IndexOfAny"
                    Return True
                Case "Insert"
                    Return True
                Case "Join"
                    Return True
                Case "LastIndexOf"
                    Return True
                Case "LastIndexOfAny"
                    Return True
                Case "Length"
                    Return True
                Case "PadLeft"
                    Return True
                Case "PadRight"
                    Return True
                Case "Replace"
                    Return True
                Case "Split"
                    Return True
                Case "StartsWith"
                    Return True
                Case "Substring"
                    Return True
                Case "ToCharArray"
                    Return True
                Case "ToLower"
                    Return True
                Case "ToUpper"
                    Return True
                Case "Trim"
                    Return True
                Case "TrimEnd"
                    Return True
                Case "TrimStart"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Scores how well a definition fits a call's arguments, for choosing among overloads: 0 means
    ''' the call cannot fit, and higher means a better fit. A fitting positional call scores 1 plus
    ''' ScoreTypes for each supplied argument, from 1 to 5 each. Example: for two arguments typed
    ''' int and string, a definition (int, string) scores 1 + 5 + 5 = 11, and one with (double,
    ''' object) scores 1 + 4 + 1 = 6.
    ''' </summary>
    Public Function ScoreDefinition(ByVal def As IIdentifierDefinition, ByVal a As ArgumentCollection) As Integer

        Dim args As ArgumentCollection
        ' A Nothing argument collection is treated as a call with no arguments.
        If IsNothing(a) Then
            args = New ArgumentCollection
        Else
            args = a
        End If

        Dim argsCount As Integer = args.ContentsCount
        'If there is only one parameter and it is arguements then reset paramCount to zero for arguements to score for its self
        If def.IsTypeDefinition AndAlso argsCount > 0 AndAlso args.IsConstructorArguments Then
            ' For a type definition that receives constructor arguments, those arguments are set
            ' aside and the type is scored as if called with none.
            args = New ArgumentCollection
            argsCount = 0
        End If
        Dim defArgs As ArgumentDefinitionCollection
        Dim defArgsCount As Integer
        defArgs = def.Arguments
        defArgsCount = defArgs.ContentsCount
        ' A definition with no parameters that can be indexed gets the minimum fitting score,
        ' whatever arguments were passed.
        If defArgsCount = 0 AndAlso def.IsIndexable Then
            Return 1
        End If
        ' More arguments than parameters fits only when a ParamArray parameter can absorb the
        ' extra ones.
        If defArgsCount < argsCount AndAlso Not defArgs.HasParamArrayArgument Then
            Return 0
        End If

        ' Named-argument calls are scored by ScoreDefinitionForNamedArguments, which has no base
        ' score of 1.
        If args.HasNamedArguments Then
            Return ScoreDefinitionForNamedArguments(def, args)
        End If

        Dim i As Integer
        ' Each parameter past the supplied arguments must be Optional or ParamArray; one required
        ' leftover parameter means 0.
        If defArgsCount > argsCount Then
            For i = argsCount To defArgsCount - 1
                Dim arg As ArgumentDefinition = CType(defArgs.Index(i), ArgumentDefinition)
                If Not arg.IsOptional And Not arg.IsParamArray Then
                    Return 0
                End If
            Next
        End If

        ' No parameters and no arguments counts as a fit with the base score.
        If defArgsCount = 0 Then
            Return 1
        End If

        Dim score As Integer = 1
        Dim TotalCount As Integer = defArgsCount
        ' With a ParamArray, extra arguments extend the loop; a is not Nothing here, since
        ' argsCount can exceed the parameter count only when arguments were supplied.
        If argsCount > TotalCount Then
            TotalCount = a.ContentsCount
        End If

        Dim defArg As ArgumentDefinition
        Dim argType As String
        For i = 0 To TotalCount - 1
            defArg = Nothing
            If defArgsCount > i Then
                defArg = CType(defArgs.Index(i), ArgumentDefinition)
            End If
            ' Only positions with a supplied argument add to the score. Arguments past the last
            ' parameter have no definition type, which ScoreTypes treats as OBJECT.
            If i < argsCount Then
                Dim defArgType As IIdentifierDefinition = Nothing
                If Not defArg Is Nothing Then defArgType = defArg.Type
                Dim callingArg As CallingArgumentTokenCollection = Nothing
                If Not args.Index(i) Is Nothing Then
                    callingArg = CType(args.Index(i), CallingArgumentTokenCollection)
                End If
                argType = ""
                If Not IsNothing(callingArg) Then
                    argType = callingArg.TypeToTargetType
                End If
                ' Each comparison adds from 1 to 5, so a longer parameter list matched exactly
                ' outscores a shorter one.
                score = score + ScoreTypes(defArgType, argType)
            End If
        Next

        ' The score starts at 1, so a fitting call always scores above 0.
        Return score

    End Function

    ''' <summary>
    ''' Scores a call that uses named arguments by looking up each definition parameter by its
    ''' upper-cased name. A required parameter with no named argument gives 0 at once; otherwise
    ''' each parameter adds ScoreTypes for the argument found, and a missing optional one is scored
    ''' as an unknown type. There is no base score, so a definition without parameters scores 0, and
    ''' named arguments matching no parameter do not change the total.
    ''' </summary>
    Public Function ScoreDefinitionForNamedArguments(ByVal def As IIdentifierDefinition, ByVal a As ArgumentCollection) As Integer

        Dim count As Integer = 0
        Dim defArg As ArgumentDefinition
        Dim callArg As CallingArgumentTokenCollection

        For i As Integer = 0 To def.Arguments.ContentsCount - 1
            defArg = CType(def.Arguments(i), ArgumentDefinition)
            callArg = Nothing
            callArg = a.ArgumentNamed(CType(defArg.Name, IdentifierToken).Value.ToUpper)
            If Not defArg.IsOptional And IsNothing(callArg) Then
                Return 0
            End If
            Dim argType As String = ""
            If Not IsNothing(callArg) Then
                argType = callArg.TypeToTargetType
            End If
            count = count + ScoreTypes(defArg.Type, argType)
        Next

        Return count

    End Function

    ''' <summary>
    ''' Compares a parameter type with an argument type using only the last dotted part of each
    ''' name, upper-cased, so "System.String" and "string" both become STRING. Scores: 5 for the
    ''' same name, 4 when both are numeric, 3 when the parameter is STRING and the argument numeric,
    ''' 2 when the argument type is unknown or OBJECT, and 1 otherwise. Example: double against int
    ''' gives 4. An exception gives 1.
    ''' </summary>
    Public Function ScoreTypes(ByVal defType As IIdentifierDefinition, ByVal argType As String) As Integer

        Try
            Dim types() As String = Nothing
            Dim dt As String
            Dim at As String

            ' A missing parameter type, as for extra ParamArray arguments in ScoreDefinition,
            ' counts as OBJECT.
            If IsNothing(defType) Then
                dt = "OBJECT"
            Else
                types = Split(CType(defType, IVBConverterObject).ToTargetLanguage("").ToUpper, ".", , CompareMethod.Binary)

                dt = types(types.GetUpperBound(0))
            End If

            ' An empty argument type means the caller could not tell the type; OBJECT then earns
            ' 2, unless the parameter is also OBJECT, which makes them equal and earns 5.
            If argType = "" Then
                at = "OBJECT"
            Else
                Try
                    types = Split(argType.ToUpper, ".", , CompareMethod.Binary)
                    at = types(types.GetUpperBound(0))
                Catch
                    at = "OBJECT"
                End Try
            End If

            If dt = at Then
                Return 5
            Else
                If IsNumericType(dt) AndAlso IsNumericType(at) Then
                    Return 4
                Else
                    If dt = "STRING" AndAlso IsNumericType(at) Then
                        Return 3
                    Else
                        If at = "OBJECT" Then
                            Return 2
                        Else
                            Return 1
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
            Return 1
        End Try

    End Function

    ''' <summary>
    ''' Expects an upper-cased name such as ScoreTypes produces, so "int" in lower case returns
    ''' False. Returns True only for the listed names.
    ''' </summary>
    Public Function IsNumericType(ByVal typeStr As String) As Boolean

        Select Case typeStr
            Case "INT"
                Return True
            Case "INT32"
                Return True
            Case "INT16"
                Return True
            Case "SHORT"
                Return True
            Case "DOUBLE"
                Return True
            Case "FLOAT"
                Return True
            Case "LONG"
                Return True
            Case "DECIMAL"
                Return True
            Case "INTEGER"
                Return True
            Case "UINT"
                Return True
            Case "UINT16"
                Return True
            Case "UINT32"
                Return True
            Case "UINT64"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Counts the arguments inside the first "(" outside literals and its matching ")". Example:
    ''' "f(a, g(b, c), d)" gives 3, because the comma inside g(...) is nested. Returns 0 when there
    ''' is no such parenthesis, when it is the last character, when the list is empty "()", or when
    ''' it is never closed.
    ''' </summary>
    Public Function CountArguments(ByVal line As String) As Integer

        Dim count As Integer = 0

        Try
            Dim length As Integer
            Dim t As String
            Dim args As String
            Dim start As Integer
            Dim last As Integer

            ' start is the 1-based position of "(", so start - 1 below is its 0-based index, as
            ' FindMatchingRightParen expects.
            start = SearchTargetLineFor(line, "(")

            If start = 0 OrElse start = line.Length Then
                Return 0
            End If

            ' Adding 1 turns the 0-based index of ")" into a 1-based position, and turns
            ' TOKEN_NOT_FOUND into 0, which the next test catches.
            last = FindMatchingRightParen(line, start - 1) + 1

            ' last = start + 1 means ")" follows "(" directly, so there are no arguments.
            If last = start + 1 OrElse last = 0 Then
                Return 0
            End If

            ' The text strictly between the parentheses; in the example Mid(line, 3, 13) is "a,
            ' g(b, c), d".
            args = Mid(line, start + 1, last - start - 1)

            Do
                length = ArgLength(args)
                count = count + 1
                ' An argument that reaches the end of the text, or stops one character short of
                ' it, is the last one. Otherwise the rest starts after the argument and its comma;
                ' in the example the lengths are 1, 8 and 2, giving 3.
                If length >= args.Length - 1 Then
                    Return count
                Else
                    t = Mid(args, length + 2)
                End If
                args = t
            Loop
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return count

    End Function

    ''' <summary>
    ''' Returns the 1-based position in line where argument number argNbr, counted from 1, begins,
    ''' or 0 when the call has fewer arguments. The position points just after the previous comma,
    ''' so it may fall on a space: in "f(a, g(b, c), d)" argument 1 is at 3 and argument 2 at 5, the
    ''' space before g. An argNbr of 0 or less never matches and returns 0.
    ''' </summary>
    Public Function ArgumentPos(ByVal line As String, ByVal argNbr As Integer) As Integer

        Dim count As Integer = 0

        Try
            Dim length As Integer
            Dim t As String
            Dim args As String
            Dim pos As Integer
            Dim start As Integer
            Dim last As Integer

            start = SearchTargetLineFor(line, "(")

            If start = 0 OrElse start = line.Length Then
                Return 0
            End If

            last = FindMatchingRightParen(line, start - 1) + 1

            If last = start + 1 OrElse last = -1 Then
                Return 0
            End If

            args = Mid(line, start + 1, last - start - 1)
            ' The first argument begins right after "(", at start + 1.
            pos = start + 1

            Do
                count = count + 1
                If count = argNbr Then
                    Return pos
                End If
                length = ArgLength(args)
                If length >= args.Length - 1 Then
                    Return 0
                Else
                    t = Mid(args, length + 2)
                End If
                ' Moving to the next argument skips its length plus one for the comma, matching
                ' the Mid(args, length + 2) step above, so pos stays in step with args.
                pos = pos + length + 1
                args = t
            Loop
        Catch ex As Exception
            HandleException(ex)
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' A writer held for the module's lifetime. CloseCompilerErrorLogFile closes it and sets it
    ''' back to Nothing; calling the close while it is Nothing fails and goes to HandleException.
    ''' </summary>
    Private m_CompilerErrorLogFile As StreamWriter = Nothing
    Public Sub CloseCompilerErrorLogFile()

        Try
            m_CompilerErrorLogFile.Close()
            m_CompilerErrorLogFile = Nothing
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Appended to ApplicationDataPath() by plain concatenation in CompilerErrorFixLog, so that
    ''' path must end in a directory separator.
    ''' </summary>
    Public Const CompilerErrorLogFileName As String = "CompilerErrorLog.txt"

    ''' <summary>
    ''' Reads the compiler error log under ApplicationDataPath() and returns its lines split on CR
    ''' LF. Unlike LoadArrayList, it keeps blank lines and leaves them untrimmed, so a trailing CR
    ''' LF gives a final empty entry. A missing or unreadable file goes to HandleException and gives
    ''' an empty list.
    ''' </summary>
    Public Function CompilerErrorFixLog() As ArrayList

        Try
            Dim file As StreamReader = New StreamReader(ApplicationDataPath() + CompilerErrorLogFileName)
            Dim logText As String = file.ReadToEnd
            file.Close()
            Dim lineArray() As String = Split(logText, vbCrLf)
            Dim line As String
            Dim lines As New ArrayList()

            For Each line In lineArray
                lines.Add(line)
            Next

            Return lines

        Catch ex As Exception
            HandleException(ex)
            Return New ArrayList()
        End Try

    End Function

    ''' <summary>
    ''' Returns the part after the last backslash, e.g. "C:\src\Form1.vb" gives "Form1.vb". Forward
    ''' slashes are not treated as separators, and a name ending in a backslash gives an empty
    ''' string.
    ''' </summary>
    Public Function FileNameWithoutDirectory(ByVal fileName As String) As String

        Try
            If fileName = "" Then
                Return ""
            End If
            Dim terms() As String
            terms = Split(fileName, "\", , CompareMethod.Binary)
            Return terms(UBound(terms))
        Catch ex As Exception
            HandleException(ex)
            Return fileName
        End Try

    End Function

    ''' <summary>
    ''' Sets IsDotNetFramework20 when the running assembly's full name starts with one of two fixed
    ''' prefixes. It only ever sets the flag to True and never clears it.
    ''' </summary>
    Public Sub CheckDotNetFrameworkVersion()

        Dim name As String = System.Reflection.Assembly.GetExecutingAssembly.FullName

        If name Like "vbtocsdll2*" OrElse _
                name Like "vbtojs2*" Then
            IsDotNetFramework20 = True
        End If

    End Sub

    ''' <summary>
    ''' False until CheckDotNetFrameworkVersion finds a matching assembly name.
    ''' </summary>
    Public IsDotNetFramework20 As Boolean = False

    Public Function IsVS2005ProjectFile(ByVal projectFileName As String) As Boolean

        ' Checks for the <ProductVersion tag in the file and returns true if it finds it.

        Try
            ' The whole project file is read into memory and searched for the tag anywhere in it,
            ' with a case-sensitive InStr. Read errors go to HandleException and give False, the
            ' same as a file without the tag.
            If File.Exists(projectFileName) Then
                Dim reader As System.IO.StreamReader
                reader = New System.IO.StreamReader(projectFileName)
                Dim projectText As String = reader.ReadToEnd
                reader.Close()

                If InStr(projectText, "<ProductVersion>") <> 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Depth-first search for fileName: the given directory is checked before its subdirectories,
    ''' which are visited in the order Directory.GetDirectories returns them. Returns the full path
    ''' of the first hit or an empty string. Nothing here catches exceptions, so a directory that
    ''' cannot be listed makes the whole search throw to the caller.
    ''' </summary>
    Public Function SearchSubDirectoriesForFile(ByVal dirName As String, _
                                                ByVal fileName As String) As String

        If dirName = "" Then
            Return ""
        End If

        Dim dName As String = dirName
        ' A trailing backslash is ensured so the directory and file name can be joined by plain
        ' concatenation.
        If Right(dName, 1) <> "\" Then dName = dName & "\"

        If Not Directory.Exists(dName) Then
            Return ""
        End If

        If File.Exists(dName & fileName) Then
            Return dName & fileName
        End If

        Dim fName As String
        For Each subDirectory As String In Directory.GetDirectories(dName)
            fName = SearchSubDirectoriesForFile(subDirectory, fileName)
            If fName <> "" Then
                Return fName
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Strips one outer pair of parentheses only when the first "(" is matched by the final ")".
    ''' "((a))" gives "(a)", while "(a)+(b)" is returned unchanged, because its first "(" closes at
    ''' index 2 and not at the end.
    ''' </summary>
    Public Function RemoveOutsideParenthesis(ByVal s As String) As String

        Dim newString As String = s
        ' In a Like pattern "(" and ")" are literal characters, so this tests only that the text
        ' starts with "(" and ends with ")"; the matching check then proves they are a pair.
        If newString Like "(*)" AndAlso FindMatchingRightParen(newString, 0) = newString.Length - 1 Then
            newString = Mid(newString, 2, newString.Length - 2)
        End If
        Return newString

    End Function

    ''' <summary>
    ''' Rewrites a markup or configuration file in place so it refers to the target language. It
    ''' changes .vb code-behind file references to TargetLanguageFileExtension and replaces fixed VB
    ''' language markers with TargetLanguageName. A missing file is skipped silently, and other
    ''' failures go to HandleException.
    ''' </summary>
    Public Sub ChangeLanguageReferencesToTargetLanguage(ByVal fileName As String)

        Try
            If Not File.Exists(fileName) Then
                Return
            End If

            Dim reader As New StreamReader(fileName)
            Dim fileText As String = reader.ReadToEnd()
            reader.Close()

            Dim myRegEx As New Regex("Codebehind=""[^""]+\.vb""")
            ' m.Index is 0-based and Mid is 1-based, so m.Index + m.Length - 2 is the "v" of the
            ' closing .vb": the two characters "vb" are overwritten, e.g. Codebehind="Page1.vb"
            ' becomes Codebehind="Page1.cs" when the extension is "cs". The Mid statement never
            ' changes the string length, so later match positions stay valid, and an extension
            ' longer than two characters is cut to its first two.
            For Each m As Match In myRegEx.Matches(fileText)
                Mid(fileText, m.Index + m.Length - 2, 2) = TargetLanguageFileExtension
            Next

            myRegEx = New Regex("CodeFile=""[^""]+\.vb""")
            For Each m As Match In myRegEx.Matches(fileText)
                Mid(fileText, m.Index + m.Length - 2, 2) = TargetLanguageFileExtension
            Next

            ' Replace compares with case here, so only these exact spellings of the markers are
            ' changed.
            fileText = Replace(fileText, "defaultLanguage=""vb""", "defaultLanguage=""" & TargetLanguageName.ToLower & """")
            fileText = Replace(fileText, " Language=""VB""", " Language=""" & TargetLanguageName & """")
            fileText = Replace(fileText, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.1"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")
            fileText = Replace(fileText, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.0"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")
            fileText = Replace(fileText, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")

            ' The StreamWriter overwrites the original file with the changed text.
            Dim writer As New StreamWriter(fileName)
            writer.Write(fileText)
            writer.Close()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a C# type name back to its VB name. "+" is first replaced with "." so a
    ''' reflection-style nested type name such as "Outer+Inner" becomes "Outer.Inner". Only the
    ''' exact lower-case keywords listed are translated; other names, such as "Int32", are returned
    ''' after that replacement only.
    ''' </summary>
    Public Function ConvertTargetLanguageTypeToVB(ByVal csType As String) As String

        Dim vbType As String = Replace(csType, "+", ".")

        Select Case vbType
            Case "int"
                Return "Integer"
            Case "double"
                Return "Double"
            Case "float"
                Return "Single"
            Case "short"
                Return "Short"
            Case "int16"
                Return "Short"
            Case "int32"
                Return "Integer"
            Case "string"
                Return "String"
            Case "char"
                Return "Char"
            Case Else
                Return vbType
        End Select

    End Function

    ''' <summary>
    ''' Case-sensitive check against a fixed set of target-language keywords, plus TargetBooleanType
    ''' and TargetMeKeyword read when the call runs.
    ''' </summary>
    Public Function IsTargetLanguageReserveWord(ByVal s As String) As Boolean

        Try
            Select Case s
                Case TargetBooleanType
                    Return True
                Case "int"
                    Return True
                Case "fixed"
                    Return True
                Case "continue"
                    Return True
                Case "params"
                    Return True
                Case "switch"
                    Return True
                Case "void"
                    Return True
                Case "checked"
                    Return True
                Case "unchecked"
                    Return True
                Case "params"
                    Return True
                Case "ref"
                    Return True
                Case TargetMeKeyword
                    Return True
                Case "operator"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Turns the expression of a VB Case clause into a target-language if header that tests
    ''' switchExp. A single term gives equality: ("x", "5") gives "if (x == 5)". A range with To
    ''' gives ("x", "1 To 10") as "if (x &gt;= 1 &amp; x &lt;= 10)". Other multi-term clauses are
    ''' appended directly to switchExp, so "&gt; 5" gives "if (x&gt; 5)".
    ''' </summary>
    Public Function MakeIfStatementFromCase(ByVal switchExp As String, ByVal caseExp As String) As String

        Try
            ' Terms are split on single spaces, so a literal or expression that contains spaces is
            ' split across terms as well.
            Dim terms() As String = Split(caseExp, " ")

            If UBound(terms) = 0 Then
                Return "if (" & switchExp & " == " & caseExp & ")"
            End If

            Dim lowerExp As String = ""
            Dim upperExp As String = ""
            Dim isRange As Boolean = False
            Dim i As Integer

            For i = 0 To UBound(terms)
                ' "To" counts as the range keyword only when it is neither the first nor the last
                ' term, so both bounds are non-empty; the terms before it form the lower bound and
                ' those after it the upper bound.
                If terms(i).ToUpper = "TO" AndAlso i < UBound(terms) AndAlso i > 0 Then
                    isRange = True
                ElseIf isRange Then
                    If upperExp = "" Then
                        upperExp = terms(i)
                    Else
                        upperExp = upperExp & " " & terms(i)
                    End If
                ElseIf lowerExp = "" Then
                    lowerExp = terms(i)
                Else
                    lowerExp = lowerExp & " " & terms(i)
                End If
            Next

            If isRange Then
                Return "if (" & switchExp & " >= " & lowerExp & " & " & switchExp & " <= " & upperExp & ")"
            End If

            Return "if (" & switchExp & caseExp & ")"

        Catch ex As Exception
            HandleException(ex)
            Return "if (" & switchExp & caseExp & ")"
        End Try

    End Function

#Region "Constants"
    ''' <summary>
    ''' File name TEMP_VB_FILE_NAME, held as a constant so every user refers to the same name.
    ''' </summary>
    Public Const TEMP_VB_FILE_NAME As String = "__Temp_VB_File.vb"

    ' constants used when reading lines of code
    Public Const MULTIPLICATION As Char = "*"c
    Public Const DIVISION As Char = "/"c
    Public Const ADDITION As Char = "+"c
    Public Const SUBTRACTION As Char = "-"c
    Public Const EQUALS_INDICATOR As Char = "="c
    Public Const CONCATENATION As Char = "&"c
    Public Const END_OF_LABEL_INDICATOR As String = ":"
    Public Const LINE_CONTINUATION As Char = "_"c
    Public Const LINE_SPLIT As Char = ":"c
    Public Const COMMA As Char = ","c
    Public Const DOUBLE_QUOTE As Char = """"c
    Public Const SINGLE_QUOTE As Char = "'"c
    Public Const LEFT_PAREN As Char = "("c
    Public Const RIGHT_PAREN As Char = ")"c
    Public Const SPACE As Char = " "c
    Public Const HEX_CONSTANT_INDICATOR As String = "&H"
    Public Const OCTAL_CONSTANT_INDICATOR As String = "&O"
    Public Const DATE_CONSTANT_INDICATOR As Char = "#"c
    Public Const CHAR_CONSTANT_INDICATOR As String = "C"
    Public Const ARRAY_START_INDICATOR As Char = "{"c
    Public Const ARRAY_END_INDICATOR As Char = "}"c
    Public Const ATTRIBUTE_START_INDICATOR As Char = "<"c
    Public Const ATTRIBUTE_END_INDICATOR As Char = ">"c
    Public Const LESS_THAN As String = "<"
    Public Const GREATER_THAN As String = ">"

    Public Const Rename_Suffix As String = "_Renamed"
    Public Const FunctionReturnVariable As String = "returnValue"
    ''' <summary>
    ''' Returned by every FindMatching function when no match exists; adding 1 to it gives 0, which
    ''' CountArguments tests for.
    ''' </summary>
    Public Const TOKEN_NOT_FOUND As Integer = -1
#End Region

#Region "Member Variables"

    Public TrialDays As Integer = 15
    ''' <summary>
    ''' Set by DetermineIfTrialVersion from the registration setting.
    ''' </summary>
    Public IsTrialVersion As Boolean = False
    Public TrialLines As Integer = 700
    Public IsBulkTest As Boolean = False
    Public MaxTargetLineLength As Integer = 500
    Public LogExternalAssemblyResolutions As Boolean = False
    Public CacheExternalAssemblyRejects As Boolean = False

    ''' <summary>
    ''' When True, HandleException appends each reported exception to Exception.Log in the current
    ''' directory.
    ''' </summary>
    Public LogExceptions As Boolean = False
    Public LogCompilerErrorFixes As Boolean = True
    Public CacheResolutions As Boolean = True
    Public LogStatsForWeb As Boolean = False

    Public ConvertTypesDuringConversion As Boolean = False

#End Region

End Module
