' Provides shared helpers for converting VB code into C# or J# text: constants naming VB
' punctuation, module-wide settings flags, and scanners that walk target-language lines while
' tracking string literals, parentheses and brackets. Many functions build on each other:
' SearchTargetLineFor is the quote-aware search behind TargetLineReplace, ConvertExponent,
' CountArguments and ArgumentPos, and the FindMatching* functions and ArgLength measure bracketed
' spans that callers then cut out with Left and Mid. ScoreDefinition,
' ScoreDefinitionForNamedArguments and ScoreTypes together rank candidate definitions for a call
' by comparing argument type names. Most routines catch their own exceptions, pass them to
' HandleException and return a neutral value such as an empty string, 0, TOKEN_NOT_FOUND or
' Nothing, so callers get a fallback instead of an exception. Module state consists of the
' GetMember cache and the compiler error log writer.
Option Explicit On 

Imports System.Text
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Public Module ModMain

#Region "Declarations"

    Public Const TEMP_VB_FILE_NAME As String = "__Temp_VB_File.vb"
    ''' <summary>
    ''' Single-character VB operator and punctuation tokens; LINE_SPLIT and END_OF_LABEL_INDICATOR
    ''' both hold the colon, one typed as Char and the other as String.
    ''' </summary>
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
    ''' <summary>
    ''' Two-character prefixes of VB hexadecimal and octal literals, followed by the character that
    ''' delimits VB date literals.
    ''' </summary>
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
    Public Const Rename_Suffix As String = "_Renamed"   'suffix used when an operator is renamed
    Public Const FunctionReturnVariable As String = "returnValue"
    Public Const CompilerErrorLogFileName As String = "CompilerErrorLog.txt"
    ''' <summary>
    ''' Returned by the FindMatching* scanners when no partner is found; because those scanners
    ''' return zero-based indices, -1 cannot be mistaken for a real position.
    ''' </summary>
    Public Const TOKEN_NOT_FOUND As Integer = -1

    Public Enum ResolutionErrorType
        FirstTerm
        TermFromDefinition
        TermFromNamespace
    End Enum

    Public MaxTargetLineLength As Integer = 500

    'Syntax Problems are reported only with a High Severity, all others may be usefull as well
    'So they may be reported with the rest of the reports for this conversion, not in a special list of problems
    Public Enum Severity
        ''' <summary>
        ''' Numbered from 1, so a lower value means a more severe problem.
        ''' </summary>
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum

    'A syntax problem occurs when a block of code cannot be converted due to lack of user input
    'Performance problems occur when a block of code may conver5t, but may perform poorly
    Public Enum ProblemType
        Conversion_Problem
        Performance_Problem
    End Enum

    Public IsTrialVersion As Boolean = False 'If True No registration is done(Developer version)
    Public TrialDays As Integer = 15
    Public TrialLines As Integer = 700
    Public IsBulkTest As Boolean = False 'If True, errors are logged in the working directory
    Public IsDotNetFramework20 As Boolean = False 'if true, we are using the 2.0 framework
    Public LogExternalAssemblyResolutions As Boolean = False 'If True, log assembly references in a log file
    Public CacheExternalAssemblyRejects As Boolean = False 'If True, cache those references that were successfully resoveld
    Public LogExceptions As Boolean = False
    Public LogCompilerErrorFixes As Boolean = True 'Tell the converter whether to perform compiler error fixes or not
    Public CacheResolutions As Boolean = True 'Cache resolutions achieved during non bulk convesrsions
    Public LogStatsForWeb As Boolean = False 'Tell the converter whether to log statistics for the web or not
    Public ConvertTypesDuringConversion As Boolean = False 'Convert types during the conversion process

    ''' <summary>
    ''' Tab, line feed, vertical tab, form feed, carriage return, space and non-breaking space (code
    ''' 160); StripWhitespace trims exactly this set from both ends.
    ''' </summary>
    Private WhitespaceChars() As Char = {Chr(9), Chr(10), Chr(11), Chr(12), Chr(13), Chr(32), Chr(160)}

    ''' <summary>
    ''' Cache used by GetMember: the key is the upper-cased full type name and the value is a
    ''' Hashtable mapping upper-cased member names to MemberInfo. It is private to the module and
    ''' nothing in the module clears it, so each table persists once it is built.
    ''' </summary>
    Private members As New Hashtable
    Private methods As New Hashtable
    ''' <summary>
    ''' CloseCompilerErrorLogFile closes this writer and resets it to Nothing; closing while it is
    ''' Nothing raises an exception, which goes to HandleException.
    ''' </summary>
    Private m_CompilerErrorLogFile As System.IO.StreamWriter = Nothing

#End Region

#Region "Target Language Specifics"

    Public Enum TargetLanguageType
        CSharp
        JSharp
    End Enum

    ''' <summary>
    ''' Returns a snippet, preceded by two line breaks, that stores the current instance in the
    ''' static defaultInstance field when that field is still null. The C# and J# texts differ only
    ''' in their comment line. Any other TargetLanguage value throws.
    ''' </summary>
    Public Function DefaultInstanceInitialization() As String

        Select Case ModCSharp.TargetLanguage

            Case TargetLanguageType.CSharp

                Return vbCrLf & vbCrLf & _
                    "//Added to support default instance behavour in C#" & vbCrLf & _
                    "if (defaultInstance == null)" & vbCrLf & _
                    "defaultInstance = this;"

            Case TargetLanguageType.JSharp

                Return vbCrLf & vbCrLf & _
                    "//Added to support default instance behavour in J#" & vbCrLf & _
                    "if (defaultInstance == null)" & vbCrLf & _
                    "defaultInstance = this;"

            Case Else

                Throw New Exception("Invalid Language")

        End Select

    End Function

    ''' <summary>
    ''' Returns a region that declares a static defaultInstance field and a static Default property.
    ''' The property creates the form lazily and hooks FormClosed so that closing the form clears
    ''' the field, which makes the next access build a fresh form. FORM_NAME appears verbatim in the
    ''' returned text and is not substituted here. Both branches return identical text.
    ''' </summary>
    Public Function DefaultInstanceRegion() As String

        Select Case ModCSharp.TargetLanguage

            Case TargetLanguageType.CSharp

                Return vbCrLf & vbCrLf & _
                    "#region Default Instance" & vbCrLf & vbCrLf & _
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

            Case TargetLanguageType.JSharp

                Return vbCrLf & vbCrLf & _
                    "#region Default Instance" & vbCrLf & vbCrLf & _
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

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Probes a fixed list of Windows folders for a global assembly cache directory and returns the
    ''' first one that exists, with its trailing backslash. If none exists it returns an empty
    ''' string, so a caller that appends a file name to the result would get a bare file name.
    ''' </summary>
    Public Function GACPath() As String

        Dim p As String = "c:\windows\assembly\gac\"

        If (System.IO.Directory.Exists(p) = True) Then
            Return p
        End If

        p = "c:\winnt\assembly\gac\"
        If (System.IO.Directory.Exists(p) = True) Then
            Return p
        End If

        If (System.IO.Directory.Exists(p) = True) Then
            Return p
        End If

        p = "c:\win2000\assembly\gac\"

        If (System.IO.Directory.Exists(p) = True) Then
            Return p
        End If

        p = "c:\windows2000\assembly\gac\"

        If (System.IO.Directory.Exists(p) = True) Then
            Return p
        End If

        Return ""

    End Function

#End Region

#Region "Registration"

    ''' <summary>
    ''' Sets IsTrialVersion to the opposite of ApplicationSettings.Registered. If reading that
    ''' setting throws, the flag keeps its previous value and the exception goes to HandleException.
    ''' </summary>
    Public Sub DetermineIfTrialVersion()
        Try
            If ApplicationSettings.Registered Then
                'A converter is registered
                IsTrialVersion = False
            Else
                'No converter is registered, hence this is definitely a trail version
                IsTrialVersion = True
            End If
        Catch ex As Exception
            'If something goes wrong, just report it
            HandleException(ex)
        End Try

    End Sub

#End Region

#Region "Parsing Functions"

    ''' <summary>
    ''' A parameterized read-only property used like a function, for example Max(3, 7) gives 7; on a
    ''' tie num2 is returned, which is the same value.
    ''' </summary>
    Public ReadOnly Property Max(ByVal num1 As Integer, ByVal num2 As Integer) As Integer
        Get
            If num1 > num2 Then
                Return num1
            End If
            Return num2
        End Get
    End Property

    ''' <summary>
    ''' Accepts the single-character strings "0" through "9" by reusing IsOctalDigit for 0 to 7 and
    ''' adding 8 and 9. Longer strings and empty strings give False.
    ''' </summary>
    Public Function IsDigit(ByVal c As String) As Boolean

        If IsOctalDigit(c) Then Return True

        Select Case c
            Case "8"
                Return True
            Case "9"
                Return True
        End Select

        Return False

    End Function

    ''' <summary>
    ''' Builds on IsDigit and adds only the upper-case letters A to F as case labels, so "7" and "C"
    ''' give True and "G" gives False.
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
        End Select

        Return False

    End Function

    ''' <summary>
    ''' Recognises the eight characters "0" to "7" as single-character strings; IsDigit and
    ''' IsHexDigit both start from this check.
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
        End Select

        Return False

    End Function

    ''' <summary>
    ''' True when the first character is a plus or minus sign, so "-5" gives True and "5-" gives
    ''' False.
    ''' </summary>
    Public Function HasLeadingSign(ByVal s As String) As Boolean

        Try
            ' An empty string returns False here. A Nothing argument makes s.Length throw, and the
            ' Catch logs it and also returns False.
            If s.Length = 0 Then Return False

            Select Case Left(s, 1)
                Case "-", "+"
                    Return True
            End Select

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    'Return the values of all attributes with the given name, on nodes with the given name
    Public Function XmlAttributesNamed(ByVal node As System.Xml.XmlNode, ByVal nodeName As String, ByVal attributeName As String) As ArrayList

        ' values is declared outside the Try so that attributes collected before an exception are
        ' still returned by the Catch.
        Dim values As New ArrayList

        Try
            Dim attribute As System.Xml.XmlAttribute
            Dim childValues As ArrayList
            Dim i As Integer

            ' Attributes is checked for Nothing first because non-element nodes, such as text
            ' nodes, have no attribute collection.
            If node.Name = nodeName AndAlso Not node.Attributes Is Nothing AndAlso node.Attributes.Count > 0 Then
                For i = 0 To node.Attributes.Count - 1
                    attribute = DirectCast(node.Attributes.Item(i), System.Xml.XmlAttribute)
                    If attribute.Name = attributeName Then
                        values.Add(attribute.Value)
                    End If
                Next
            End If

            ' Recurses depth-first over every child and appends their values after this node's
            ' own, so results come out in document order. For example, <a id="1"><a id="2"/></a>
            ' with nodeName "a" and attributeName "id" yields 1 and then 2.
            If node.HasChildNodes Then
                For i = 0 To node.ChildNodes.Count - 1
                    childValues = XmlAttributesNamed(node.ChildNodes.Item(i), nodeName, attributeName)
                    For Each value As String In childValues
                        values.Add(value)
                    Next
                Next
            End If

            Return values

        Catch ex As Exception
            HandleException(ex)
            Return values
        End Try

    End Function

    ''' <summary>
    ''' Returns the attribute value, or an empty string when the attribute is absent, so an absent
    ''' attribute and an empty one look the same to callers. A Nothing node, or a node without an
    ''' attribute collection, throws inside the Try, and the bare Catch returns an empty string
    ''' without calling HandleException.
    ''' </summary>
    Public Function XmlNodeAttributeValue(ByVal node As System.Xml.XmlNode, ByVal attributeName As String) As String

        Try
            If Not IsNothing(node.Attributes(attributeName)) Then
                Return node.Attributes(attributeName).Value
            End If
            Return ""
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Uses XmlNodeNamed, so the node itself counts if its name matches; otherwise the first match
    ''' in a depth-first search is used. When nothing matches, calling InnerText on the Nothing
    ''' result throws and the Catch returns an empty string.
    ''' </summary>
    Public Function XmlNodeInnerText(ByVal node As System.Xml.XmlNode, ByVal nodeName As String) As String

        Try
            Return XmlNodeNamed(node, nodeName).InnerText
        Catch
            Return ""
        End Try

    End Function

    'Return the first node with the given name, searching the node and its children
    Public Function XmlNodeNamed(ByVal node As System.Xml.XmlNode, ByVal nodeName As String) As System.Xml.XmlNode

        Try
            Dim childNode As System.Xml.XmlNode

            ' A match on the node itself is returned before any child is visited. The search is
            ' therefore pre-order depth-first and returns the first match in document order.
            If node.Name = nodeName Then Return node

            If node.HasChildNodes Then
                For i As Integer = 0 To node.ChildNodes.Count - 1
                    childNode = XmlNodeNamed(node.ChildNodes.Item(i), nodeName)
                    ' Stops at the first child subtree that contains a match; later siblings are
                    ' not searched.
                    If Not IsNothing(childNode) Then
                        Return childNode
                    End If
                Next
            End If

            Return Nothing

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    'Return all descendant nodes with the given name
    Public Function XmlNodesNamed(ByVal node As System.Xml.XmlNode, ByVal nodeName As String) As ArrayList

        ' Unlike XmlNodeNamed, the starting node itself is never included; only its descendants
        ' are returned.
        Dim nodes As New ArrayList

        Try
            ' A Nothing node returns the empty list directly instead of going through the
            ' exception handler.
            If IsNothing(node) Then Return nodes

            If node.HasChildNodes Then
                For i As Integer = 0 To node.ChildNodes.Count - 1
                    ' Each child is added before its own matching descendants, which keeps
                    ' document order. For example, root > a > a returns the outer a and then the
                    ' inner a.
                    If node.ChildNodes.Item(i).Name = nodeName Then
                        nodes.Add(node.ChildNodes.Item(i))
                    End If
                    For Each childNode As System.Xml.XmlNode In XmlNodesNamed(node.ChildNodes.Item(i), nodeName)
                        If Not IsNothing(childNode) Then
                            nodes.Add(childNode)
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
    ''' Compares two identifiers ignoring surrounding spaces, case, and every occurrence of the
    ''' target special character on both sides; for example, " Total" and "TOTAL" match.
    ''' </summary>
    Public Function IdentifierMatch(ByVal id1 As String, ByVal id2 As String) As Boolean

        Try
            If Replace(Trim(id1), ModCSharp.TargetSpecialChar, "").ToUpper() = Replace(Trim(id2), ModCSharp.TargetSpecialChar, "").ToUpper() Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike IdentifierMatch, the special character is removed only from definitionName. A
    ''' reference that still contains that character therefore does not match, and True means the
    ''' names are equal apart from case, surrounding spaces and that character in the definition.
    ''' </summary>
    Public Function ShouldCorrectSpelling(ByVal definitionName As String, ByVal referenceName As String) As Boolean

        Try
            Dim definition As String = Trim(Replace(definitionName, ModCSharp.TargetSpecialChar, "")).ToUpper()
            If definition = Trim(referenceName).ToUpper() Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the leading expression as measured by ExpressionLength. For "a + b, c" the count
    ''' stops at the comma, giving "a + b".
    ''' </summary>
    Public Function ExpressionStartingAt(ByVal s As String) As String

        Try
            Dim length As Integer = ExpressionLength(s)
            Return Left(s, length)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' ExpressionLength does not stop on == (each = sees an adjacent =) or on != nested inside
    ''' parentheses. This function trims at the first != or, failing that, the first == in the
    ''' measured text. For "x == 3)" the expression length is 6, == is found at position 3, and the
    ''' result is 2.
    ''' </summary>
    Public Function ExpressionLengthUntilBoolOperator(ByVal s As String) As Integer

        Dim length As Integer = ExpressionLength(s)
        Dim pos As Integer = InStr(Left(s, length), "!=")
        If pos > 0 Then Return pos - 1

        pos = InStr(Left(s, length), "==")
        If pos > 0 Then Return pos - 1

        Return length

    End Function

    'Get the length of the expression at the start of a target line
    Public Function ExpressionLength(ByVal s As String) As Integer

        ' length is declared outside the Try so that a partial count survives an exception and is
        ' returned by the Catch.
        Dim length As Integer = 0

        Try
            Dim parenCount As Integer
            Dim bracketCount As Integer
            Dim inQuotes As Boolean
            Dim currentChar As Char
            Dim previousChar As Char
            Dim nextChar As Char
            Dim i As Integer

            parenCount = 0
            bracketCount = 0
            inQuotes = False

            ' One left-to-right pass. Top-level separators, an assignment, a compound assignment,
            ' an unmatched closing bracket, or a ( directly after ) end the expression. The
            ' character that ends it is not counted.
            For i = 0 To s.Length - 1

                currentChar = s.Chars(i)

                ' At the ends of the string, previousChar and nextChar default to a space, so the
                ' lookbehind and lookahead tests never index outside the string.
                If i > 0 Then
                    previousChar = s.Chars(i - 1)
                Else
                    previousChar = " "c
                End If

                If i < s.Length - 1 Then
                    nextChar = s.Chars(i + 1)
                Else
                    nextChar = " "c
                End If

                Select Case currentChar
                    ' Inside a string literal, a backslash escape is counted together with the
                    ' next character, and the loop variable is advanced to skip that character, so
                    ' an escaped quote does not end the literal.
                    Case "\"c
                        If inQuotes Then
                            length += 2
                            i += 1
                        Else
                            length += 1
                        End If
                    Case DOUBLE_QUOTE
                        inQuotes = Not inQuotes
                        length += 1
                    Case LEFT_PAREN
                        If Not inQuotes Then
                            ' A ( right after ) ends the expression before the second call, so
                            ' "a(1)(2)" measures 4, covering "a(1)".
                            If i <> 0 AndAlso s.Chars(i - 1) = RIGHT_PAREN Then Exit For
                            parenCount += 1
                        End If
                        length += 1
                    Case RIGHT_PAREN
                        If Not inQuotes Then
                            ' A ) that was not opened here belongs to an enclosing construct, so
                            ' parenCount reaching -1 ends the expression without counting it; "x +
                            ' 1) y" measures 5.
                            parenCount -= 1
                            If parenCount = -1 Then Exit For
                        End If
                        length += 1
                    ' Brackets are counted even inside quotes, and an unmatched ] ends the
                    ' expression in the same way as an unmatched ).
                    Case "]"c
                        bracketCount -= 1
                        If bracketCount < 0 Then Exit For
                        length += 1
                    Case "["c
                        bracketCount += 1
                        length += 1
                    ' These separators and comparison or logical characters end the expression
                    ' only at parenthesis depth 0 and outside quotes. "f(a, b), c" keeps the first
                    ' comma because the depth is 1 there, and stops at the second comma, measuring
                    ' 7.
                    Case ","c, ":"c, "&"c, "|"c, "!"c, "<"c, ">"c, ";"c
                        If Not inQuotes AndAlso parenCount = 0 Then Exit For
                        length += 1
                    ' An arithmetic character followed by = is a compound assignment such as +=,
                    ' so at depth 0 the expression stops before it; this test does not look at
                    ' quote state.
                    Case "*"c, "+"c, "-"c, "/"c
                        If nextChar = "="c AndAlso parenCount = 0 Then Exit For
                        length += 1
                    ' A lone = at depth 0 outside quotes is an assignment and ends the expression;
                    ' an = with = on either side is part of == and is kept.
                    Case "="c
                        If Not inQuotes AndAlso previousChar <> "="c AndAlso nextChar <> "="c AndAlso parenCount = 0 Then Exit For
                        length += 1
                    Case Else
                        length += 1
                End Select

            Next

            Return length

        Catch ex As Exception
            HandleException(ex)
            Return length
        End Try

    End Function

    ''' <summary>
    ''' A variant of ExpressionLength with no quote tracking. It stops at an unmatched ), at a (
    ''' directly after ), at a comma outside both parentheses and brackets, and at : or ; outside
    ''' parentheses. Operators such as ==, &amp;&amp; and &lt; do not stop it, so "a == b &amp;&amp;
    ''' c &lt; d) {" measures 15. An unmatched ] is counted instead of ending the scan.
    ''' </summary>
    Public Function BooleanExpressionLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            Dim parenCount As Integer
            Dim bracketCount As Integer
            Dim currentChar As Char

            parenCount = 0
            bracketCount = 0

            For i As Integer = 0 To s.Length - 1

                currentChar = s.Chars(i)

                Select Case currentChar
                    Case "("c
                        If i <> 0 AndAlso s.Chars(i - 1) = ")"c Then Exit For
                        parenCount += 1
                        length += 1
                    Case ")"c
                        parenCount -= 1
                        If parenCount = -1 Then Exit For
                        length += 1
                    Case "["c
                        bracketCount += 1
                        length += 1
                    Case "]"c
                        bracketCount -= 1
                        length += 1
                    Case ","c
                        If parenCount = 0 AndAlso bracketCount = 0 Then Exit For
                        length += 1
                    Case ":"c
                        If parenCount = 0 Then Exit For
                        length += 1
                    Case ";"c
                        If parenCount = 0 Then Exit For
                        length += 1
                    Case Else
                        length += 1
                End Select

            Next

            Return length

        Catch ex As Exception
            HandleException(ex)
            Return length
        End Try

    End Function

    ''' <summary>
    ''' Returns the leading identifier as measured by IdentifierLength; for example, "count + 1"
    ''' gives "count".
    ''' </summary>
    Public Function IdentifierStartingAt(ByVal s As String) As String

        Try
            Return Left(s, IdentifierLength(s))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Counts characters up to the first delimiter in the list. Dots, quotes, = and &lt; are not
    ''' delimiters, so "obj.Name = 1" gives 8 (the space stops it) and "a&lt;b" gives 3. A Nothing
    ''' string returns 0.
    ''' </summary>
    Public Function IdentifierLength(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            If IsNothing(s) Then Return 0

            For i As Integer = 0 To s.Length - 1
                Select Case s.Chars(i)
                    Case "("c, ")"c, "]"c, "["c, ","c, ";"c, " "c, "-"c, "+"c, "*"c, "/"c, ":"c, ">"c
                        Exit For
                End Select
                length += 1
            Next

            Return length

        Catch ex As Exception
            HandleException(ex)
            Return length
        End Try

    End Function

    ''' <summary>
    ''' Scans from the end toward the start, counting characters until a delimiter is reached. Its
    ''' set differs from IdentifierLength by including &lt; and leaving out [ and ], so "x = arr[i]"
    ''' counts back 6 characters, covering "arr[i]".
    ''' </summary>
    Public Function IdentifierLengthBackwords(ByVal s As String) As Integer

        Dim length As Integer = 0

        Try
            For i As Integer = s.Length - 1 To 0 Step -1
                Select Case s.Chars(i)
                    Case "("c, ")"c, ","c, ";"c, " "c, "-"c, "+"c, "*"c, "/"c, ":"c, "<"c, ">"c
                        Exit For
                End Select
                length += 1
            Next

            Return length

        Catch ex As Exception
            HandleException(ex)
            Return length
        End Try

    End Function

    ''' <summary>
    ''' Treats fileName as a backslash-separated file path and rebuilds its parent folder by joining
    ''' every part except the last; "C:\out\sub\a.cs" gives "C:\out\sub". Directory.CreateDirectory
    ''' creates any missing intermediate folders, so one call covers the whole chain.
    ''' </summary>
    Public Sub CreateDirectoryIfNeeded(ByVal fileName As String)

        Try
            Dim parts() As String = Split(fileName, "\")
            Dim dirName As String = ""

            For i As Integer = 0 To UBound(parts) - 1
                If i = 0 Then
                    dirName = parts(i)
                Else
                    dirName = dirName & "\" & parts(i)
                End If
            Next

            ' With no backslash in fileName, the rebuilt name is empty; creating a directory with
            ' an empty name throws, and HandleException logs it.
            If Not System.IO.Directory.Exists(dirName) Then
                System.IO.Directory.CreateDirectory(dirName)
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure the destination folder exists, then copies and overwrites any existing
    ''' destination file. Every exception, including a missing source or denied access, is caught
    ''' and discarded without reaching HandleException.
    ''' </summary>
    Public Sub CopyFile(ByVal fromFile As String, ByVal toFile As String)

        Try
            CreateDirectoryIfNeeded(toFile)
            Try
                System.IO.File.Copy(fromFile, toFile, True)
            Catch notFound As System.IO.FileNotFoundException
            Catch denied As UnauthorizedAccessException
            Catch copyError As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Code Generation Functions"

    ''' <summary>
    ''' Maps an event name, compared upper-cased, to the text of a delegate creation around
    ''' eventHandler; ("KeyPress", "Form1_KeyPress") gives "new
    ''' KeyPressEventHandler(Form1_KeyPress)". Names not in the list, and an exception such as a
    ''' Nothing eventName, fall back to System.EventHandler. Most delegate names are emitted
    ''' unqualified, so the generated code resolves them only where their namespaces are imported.
    ''' </summary>
    Public Function EventHandlerClassCreation(ByVal eventName As String, ByVal eventHandler As String) As String

        Try
            Select Case eventName.ToUpper()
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
                Case "FORMAT"       'Probably System.DataGrid.ConvertEventHandler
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
                Case "PARSE" 'Probably System.DataGrid.ConvertEventHandler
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
                Case Else
                    Return "new System.EventHandler(" & eventHandler & ")"
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return "new System.EventHandler(" & eventHandler & ")"
        End Try

    End Function


    ''' <summary>
    ''' Returns target-language text for the default value of a type name, compared upper-cased. The
    ''' boolean case uses the configurable TargetBooleanType and gives false; the numeric names give
    ''' 0; VOID gives an empty string; unlisted types and exceptions give null. Select Case takes
    ''' the first matching label, so the boolean label is tested before the fixed names below it.
    ''' </summary>
    Public Function DefaultValueForType(ByVal typeName As String) As String
        'when used to just clear the value, many null values can be confused with 0, False, etc.
        '(not so when used for initialization)
        Try
            Select Case typeName.ToUpper()
                Case ModCSharp.TargetBooleanType.ToUpper()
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
                    Return "System.Convert.ToChar(0)"
                Case "STRING"
                    ' The literal holds two double-quote characters, which is an empty string
                    ' literal in the generated code.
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
                    Return "new TimeSpan(null)"
                Case "SYSTEM.TIMESPAN"
                    Return "new System.TimeSpan(null)"
                Case "SYSTEM.DRAWING.POINT"
                    Return "new System.Drawing.Point()"
                Case Else
                    Return "null"
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return "null"
        End Try

    End Function

    'Return a string in which the following redundant instances have been eliminated:
    'Extra outside parenthesis : ((line)) => (line)
    'Extra opening parenthesis : ((line) => (line)
    'Extra closing parenthesis : (line)) => (line)
    Public Function RemoveRedundantParenthesis(ByVal line As String) As String

        Try
            Dim currentChar As Char
            Dim inQuotes As Boolean
            Dim lastCurrentChar As Char
            Dim lastMatchingPos As Integer
            ' correctedLine is edited in place, and after every removal the scan restarts from the
            ' beginning through reParse. Nested layers are therefore peeled one at a time:
            ' "(((x)))" becomes "((x))" and then "(x)".
            Dim correctedLine As String = line

reParse:

            lastCurrentChar = " "c
            inQuotes = False

            For i As Integer = 0 To correctedLine.Length - 1

                currentChar = correctedLine.Chars(i)

                ' Parentheses inside string literals are skipped, and a ( right after a single
                ' quote is left alone because it is part of a character literal such as '('.
                If (currentChar = LEFT_PAREN) AndAlso inQuotes = False AndAlso lastCurrentChar <> SINGLE_QUOTE Then

                    'It is a left paren, find its matching right paren
                    lastMatchingPos = FindMatchingRightParen(correctedLine, i)

                    ' An unbalanced ( stops all further work, and the text is returned as
                    ' corrected so far.
                    If lastMatchingPos = TOKEN_NOT_FOUND Then
                        Return correctedLine
                    End If

                    ' The outer pair is redundant only when the next character opens a group whose
                    ' partner is the character just before the outer closer, so the inner group
                    ' spans the whole content. "((a)+(b))" fails this test because the inner (
                    ' closes right after a. The rebuild keeps the outer ( and drops the inner (
                    ' and the outer ).
                    If correctedLine.Chars(i + 1) = LEFT_PAREN AndAlso _
                        correctedLine.Chars(lastMatchingPos - 1) = RIGHT_PAREN AndAlso _
                        FindMatchingRightParen(correctedLine, i + 1) = lastMatchingPos - 1 Then

                        'The contents of the LeftPar-RightPar are enclosed in parenthesis eliminate the outer layer
                        correctedLine = Left(correctedLine, i + 1) & Mid(correctedLine, i + 3, lastMatchingPos - i - 2) & Right(correctedLine, correctedLine.Length - lastMatchingPos - 1)
                        GoTo reParse

                    End If

                End If

                ' A double quote toggles the string state unless the previous character is a
                ' backslash, using the same rule as the FindMatching* scanners.
                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            Return correctedLine

        Catch ex As Exception
            HandleException(ex)
            Return line
        End Try

    End Function

    'Given a string and position pos of a left paren, return position of the matching right paren.
    Public Function FindMatchingRightParen(ByVal s As String, ByVal pos As Integer) As Integer

        ' Uses zero-based indices and starts just after pos, so the character at pos is never
        ' examined. parenCount tracks nesting below that level, and the first ) that drives it to
        ' -1 is the partner. In "f(a(b), c)" with pos 1 the result is 9. Parentheses between
        ' unescaped double quotes are ignored.
        Try
            Dim parenCount As Integer
            Dim currentChar As Char
            Dim lastCurrentChar As Char
            Dim inQuotes As Boolean

            parenCount = 0
            lastCurrentChar = " "c
            inQuotes = False

            For i As Integer = pos + 1 To s.Length - 1

                currentChar = s.Chars(i)

                If Not inQuotes Then
                    If currentChar = LEFT_PAREN Then
                        parenCount = parenCount + 1
                    End If
                    If currentChar = RIGHT_PAREN Then
                        parenCount = parenCount - 1
                        If parenCount = -1 Then
                            Return i
                        End If
                    End If
                End If

                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'if we got here then there isn't a matching right paren
            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    'Given a string and position pos of a left greater than (for a template), return position of the matching greater than .
    Public Function FindMatchingGreaterThan(ByVal s As String, ByVal pos As Integer) As Integer

        ' Same algorithm as FindMatchingRightParen with < and > as the pair, for generic argument
        ' lists; "List<Dictionary<int, string>> x" with pos 4 returns 28. Every < and > outside
        ' quotes is counted, so a comparison between pos and the partner changes the count.
        Try
            Dim parenCount As Integer
            Dim currentChar As Char
            Dim lastCurrentChar As Char
            Dim inQuotes As Boolean

            parenCount = 0
            lastCurrentChar = " "c
            inQuotes = False

            For i As Integer = pos + 1 To s.Length - 1

                currentChar = s.Chars(i)

                If Not inQuotes Then
                    If currentChar = "<"c Then
                        parenCount = parenCount + 1
                    End If
                    If currentChar = ">"c Then
                        parenCount = parenCount - 1
                        If parenCount = -1 Then
                            Return i
                        End If
                    End If
                End If

                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'if we got here then there isn't a matching greater than
            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function


    ''' <summary>
    ''' Mirror of FindMatchingRightParen that scans backwards from pos - 1. Each ) decrements the
    ''' count, each ( increments it, and the first ( that raises it to 1 is returned. In "f(a(b),
    ''' c)" with pos 9, the scan passes ) at 5 (count -1) and ( at 3 (count 0), then returns 1.
    ''' </summary>
    Public Function FindMatchingLeftParen(ByVal s As String, ByVal pos As Integer) As Integer

        Try
            Dim parenCount As Integer
            Dim currentChar As Char
            Dim lastCurrentChar As Char = " "c
            Dim inQuotes As Boolean = False

            parenCount = 0

            For i As Integer = pos - 1 To 0 Step -1

                currentChar = s.Chars(i)

                If Not inQuotes Then

                    If currentChar = LEFT_PAREN Then
                        parenCount = parenCount + 1
                        If parenCount = 1 Then
                            Return i
                        End If
                    End If

                    If currentChar = RIGHT_PAREN Then
                        parenCount = parenCount - 1
                    End If

                End If

                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'If we get here then there is no matching left paren
            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    'Given a string and a position of a right bracket, find its matching left bracket
    Public Function FindMatchingLeftBracket(ByVal s As String, ByVal pos As Integer) As Integer

        ' Same backward counting as FindMatchingLeftParen, applied to [ and ]; "a[b[0]]" with pos
        ' 6 passes ] at 5 and [ at 3, then returns 1.
        Try
            Dim currentChar As Char
            Dim inQuotes As Boolean = False
            Dim lastCurrentChar As Char = " "c
            Dim bracketCount As Integer = 0

            For i As Integer = pos - 1 To 0 Step -1

                currentChar = s.Chars(i)

                If Not inQuotes Then

                    If currentChar = "["c Then
                        bracketCount += 1
                        If bracketCount = 1 Then
                            Return i
                        End If
                    End If

                    If currentChar = "]"c Then
                        bracketCount -= 1
                    End If

                End If

                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'If we get here then there is no matching left bracket
            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function


    'Given a string and a position of a left bracket, return the position of its matching right bracket
    Public Function FindMatchingRightBracket(ByVal s As String, ByVal pos As Integer) As Integer

        ' Forward counterpart of FindMatchingLeftBracket, using zero-based indices: "a[b[0]]" with
        ' pos 1 returns 6, skipping the inner pair at 3 and 5.
        Try
            Dim currentChar As Char
            Dim inQuotes As Boolean
            Dim lastCurrentChar As Char
            Dim bracketCount As Integer

            lastCurrentChar = " "c
            inQuotes = False
            bracketCount = 0

            For i As Integer = pos + 1 To s.Length - 1

                currentChar = s.Chars(i)

                If Not inQuotes Then
                    If currentChar = "["c Then
                        bracketCount = bracketCount + 1
                    End If

                    If currentChar = "]"c Then
                        bracketCount = bracketCount - 1
                        If bracketCount = -1 Then
                            Return i
                        End If
                    End If
                End If

                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inQuotes = False Then
                            inQuotes = True
                        Else
                            inQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'if we got here then there isn't a matching right bracket
            Return TOKEN_NOT_FOUND

        Catch ex As Exception
            HandleException(ex)
            Return TOKEN_NOT_FOUND
        End Try

    End Function

    ''' <summary>
    ''' Recognises the six VB type-declaration suffix characters (% &amp; @ ! # $) passed as
    ''' one-character strings; GetTypeFromCharacter maps the same six characters to type names.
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
            End Select

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    'Get the VB data type that a type character stands for.
    Public Function GetTypeFromCharacter(ByVal ch As String) As String

        ' "%" gives "Integer", "&" gives "Long" and "$" gives "String"; any other input, including
        ' longer strings, gives an empty string.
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
            End Select

            Return ""

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

#End Region

#Region "Target Line String Functions"

    'Given a target line (a line of code in the target langauge) and
    'a search string, return the position of all occurances 
    'of the searchString in the line (returned in an ArrayList)
    Public Function AllTargetLineMatchesFor(ByVal line As String, ByVal searchString As String) As ArrayList

        ' Calls SearchTargetLineFor repeatedly on the part of the line not yet searched, and
        ' converts each hit back to a 1-based position in the original line by adding the length
        ' already cut away. Searching "ab" in "xabab" finds 2, then finds 2 again in the remainder
        ' "bab", which is recorded as 4. The remainder starts one character after each hit, so
        ' overlapping matches are found, and quote tracking restarts at the start of each
        ' remainder.
        Dim targetLinetextOffset As Integer
        Dim targetLineOffset As Integer
        Dim aMatch As New ArrayList

        targetLinetextOffset = 0
        Do
            targetLineOffset = SearchTargetLineFor(line, searchString)
            If targetLineOffset = 0 Then Exit Do
            aMatch.Add(targetLineOffset + targetLinetextOffset)
            line = Mid(line, targetLineOffset + 1)
            targetLinetextOffset = targetLinetextOffset + targetLineOffset
        Loop
        Return aMatch

    End Function
    'Given a VB line and another string in the same VB code, search for "searchString" taking into account strings and
    'delimters thus preventing the following:
    ' "KeyCode ="  will not match  KeyCode = MyKeyCode   (there is no space btw keycode and =)
    ' "Text ="     will not match  TextData ="  abc       (in fact it will, unless we disregard the word Data)
    Public Function SearchTargetLineFor(ByVal line As String, ByVal searchString As String) As Integer

        ' The result is 1-based, matching InStr, with 0 meaning not found. The search text is
        ' compared literally, so any word boundary has to be written into searchString by the
        ' caller, for example as a trailing space.
        Try

            Dim currentChar As Char
            Dim inDoubleQuotes As Boolean
            Dim lastCurrentChar As Char
            Dim searchStartChar As Char

            ' A plain InStr test first avoids the character scan when the text does not appear
            ' anywhere, even inside quotes.
            If InStr(line, searchString) = 0 Then Return 0

            lastCurrentChar = " "c
            inDoubleQuotes = False 'we are tracking weather a double quote is found, but not weather a single quote is found (single quote marks comments)


            ' Only positions whose character equals the first search character get the full Mid
            ' comparison.
            searchStartChar = Left(searchString, 1).Chars(0)

            For i As Integer = 0 To line.Length - 1

                currentChar = line.Chars(i)

                ' A match is accepted only while the scan is outside a double-quoted literal.
                If inDoubleQuotes = False _
                    AndAlso searchStartChar = currentChar _
                    AndAlso Mid(line, i + 1, searchString.Length()) = searchString Then

                    Return i + 1

                End If

                ' The quote toggle runs after the match test, so a search string that starts with
                ' a double quote can still match at the opening quote of a literal.
                If currentChar = DOUBLE_QUOTE Then
                    If lastCurrentChar <> "\"c Then
                        If inDoubleQuotes = False Then
                            inDoubleQuotes = True
                        Else
                            inDoubleQuotes = False
                        End If
                    End If
                End If

                lastCurrentChar = currentChar

            Next

            'match not found
            Return 0

        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Replaces every occurrence outside string literals by searching the updated line again from
    ''' the start after each substitution. Replacing "Me." with "this." in "Me.x = Me.y" gives
    ''' "this.x = this.y". The original str is returned if an exception occurs.
    ''' </summary>
    Public Function TargetLineReplace(ByVal str As String, ByVal fromString As String, ByVal toString As String) As String


        Try

            Dim newStr As String
            Dim findLoc As Integer
            Dim lastfindLoc As Integer

            newStr = str
            findLoc = 0
            lastfindLoc = 0

            'find itertively next location
            Do
                findLoc = SearchTargetLineFor(newStr, fromString)
                ' Because each search restarts from the beginning, a replacement that still
                ' contains fromString would be found again at the same place. Stopping when the
                ' hit position repeats ends the loop: replacing "=" with "==" in "a = b" stops
                ' after one substitution, giving "a == b".
                If findLoc = lastfindLoc Then
                    Return newStr
                End If
                If findLoc = 0 Then
                    Return newStr
                End If
                newStr = Left(newStr, findLoc - 1) & _
                toString & _
                Mid(newStr, findLoc + fromString.Length)
                lastfindLoc = findLoc
            Loop

        Catch ex As Exception
            HandleException(ex)
            Return str
        End Try

    End Function

#End Region

#Region "Exception Handling"

    ''' <summary>
    ''' Full handler. It restores the default cursor, lets pending window messages run, raises an
    ''' Exception conversion event on the project when one is given, writes the exception to the
    ''' console, and appends to Exception.Log when LogExceptions is True.
    ''' </summary>
    Public Sub HandleException(ByVal project As VBProjectFile, ByVal ex As Exception)
        Try
            'In case the application is used with a gui, restore the default mouse pointer
            ' and let system controls refresh and update.

            Cursor.Current = Cursors.Default
            ' Without a GUI, the cursor or DoEvents call may throw; the empty Catch lets reporting
            ' continue anyway.
            Application.DoEvents()

        Catch
            'In case the gui is not available, just continue .
        End Try

        Try
            'NOte: If the conversion event exists, use it to communicate problems.
            '      Otherwise this handler is a last resort, write to the console
            '      and to an error logwhen requested.
            If Not IsNothing(project) Then
                project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.Exception, ex, Nothing, ex.ToString)
            End If

            System.Console.WriteLine(ex.ToString())

            If LogExceptions = True Then
                ' The log is opened in append mode (second argument True) relative to the current
                ' working directory. Each entry holds the date, the project file name (empty
                ' without a project) and the full exception text, separated by commas.
                Dim streamWriter As New System.IO.StreamWriter("Exception.Log", True)
                Dim fileName As String = ""
                If Not IsNothing(project) Then
                    fileName = project.FileName
                End If
                streamWriter.WriteLine(Now.ToShortDateString & "," & fileName & "," & ex.ToString)
                streamWriter.Close()
            End If

        Catch exc As Exception
            ' Failures inside the handler, such as an unwritable log file, are only written to the
            ' console and are not raised to the caller.
            System.Console.WriteLine(exc.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Overload used throughout the module. It passes no project, so no conversion event is raised
    ''' and any log entry has an empty file name.
    ''' </summary>
    Public Sub HandleException(ByVal ex As Exception)
        Try
            HandleException(Nothing, ex)
        Catch exc As Exception
            System.Console.WriteLine(exc.ToString())
        End Try
    End Sub

#End Region

#Region "String Manipulation"

    ''' <summary>
    ''' A Nothing argument becomes an empty string instead of throwing; the trim set is
    ''' WhitespaceChars, which includes the non-breaking space.
    ''' </summary>
    Public Function StripWhitespace(ByVal s As String) As String

        If s Is Nothing Then Return ""
        Return s.Trim(WhitespaceChars)

    End Function

    ' Get the length of the next either VB translation or Arg (i.e. either a comma or an right paren)
    ' Note that an ArrayList is a translation not an arg
    Public Function ArgLength(ByVal s As String) As Integer

        ' Scans to the end of the current argument: a comma at parenthesis depth 0, or an
        ' unmatched ) or ]. Commas inside brackets still end the argument when the parenthesis
        ' depth is 0, because only parenCount is tested there. "a, f(b, c))" gives 1 and "f(b, c))
        ' x" gives 7. On an exception it returns 0, not the partial count.
        Try
            Dim currentChar As Char
            Dim bracketCount As Integer
            Dim parenCount As Integer
            Dim i As Integer
            Dim length As Integer

            parenCount = 0
            bracketCount = 0
            length = 0

            For i = 0 To s.Length - 1

                currentChar = s.Chars(i)

                Select Case currentChar
                    Case "["c
                        bracketCount = bracketCount + 1
                        length = length + 1
                    Case "("c
                        parenCount = parenCount + 1
                        length = length + 1
                    Case ")"c
                        parenCount = parenCount - 1
                        If parenCount = -1 Then Exit For
                        length = length + 1
                    Case "]"c
                        bracketCount = bracketCount - 1
                        If bracketCount = -1 Then Exit For
                        length = length + 1
                    Case ","c
                        If parenCount = 0 Then Exit For
                        length = length + 1
                    Case Else
                        length = length + 1
                End Select

            Next

            Return length

        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Reads a whole text file and returns its non-blank lines, trimmed. The text is split on CR LF
    ''' pairs, and trimming the whole text first removes leading and trailing blank lines.
    ''' </summary>
    Public Function LoadArrayList(ByVal fileName As String) As ArrayList

        Try
            Dim streamReader As System.IO.StreamReader
            Dim line As String
            Dim a() As String
            Dim al As ArrayList

            streamReader = New System.IO.StreamReader(fileName)
            line = Trim(streamReader.ReadToEnd())
            streamReader.Close()
            a = Split(line, vbCrLf)
            al = New ArrayList

            For Each s As String In a
                If Trim(s).Length > 0 Then
                    al.Add(Trim(s))
                End If
            Next

            Return al

        Catch
            'Expected exception if file is not found, file may not exist yet
            'Just return an empty list, and do not bother the user an unnecissary
            'error message. 
            Return New ArrayList
        End Try

    End Function

    ''' <summary>
    ''' Writes each entry trimmed on its own line, skips blank entries, and overwrites the file. A
    ''' list saved here and read back with LoadArrayList therefore comes back trimmed and without
    ''' empty entries.
    ''' </summary>
    Public Sub SaveArrayList(ByVal a As ArrayList, ByVal fileName As String)

        Try
            Dim streamWriter As System.IO.StreamWriter
            Dim s As String

            streamWriter = New System.IO.StreamWriter(fileName)
            For Each s In a
                If Trim(s).Length > 0 Then
                    streamWriter.WriteLine(Trim(s))
                End If
            Next
            streamWriter.Close()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the 1-based position of the last occurrence of s2 in s1 by searching again after each
    ''' hit and adding up the offsets; 0 means not found. InStrLast("a.b.c", ".") finds 2, then 2 in
    ''' "b.c" for a running total of 4, then 0 in "c", and returns 4.
    ''' </summary>
    Public Function InStrLast(ByVal s1 As String, ByVal s2 As String) As Integer

        Dim inStrPos As Integer
        Dim newInStrPos As Integer
        Dim leftInstrPos As Integer
        Dim simS1 As String

        leftInstrPos = 0
        simS1 = s1
        Do
            newInStrPos = InStr(simS1, s2)
            If newInStrPos = 0 Then
                inStrPos = leftInstrPos
                Exit Do
            ElseIf newInStrPos = simS1.Length Then
                ' A hit on the final character of the remainder ends the loop at once, because Mid
                ' would leave nothing after it to search.
                inStrPos = leftInstrPos + newInStrPos
                Exit Do
            Else
                simS1 = Mid(simS1, newInStrPos + 1)
                leftInstrPos = leftInstrPos + newInStrPos
            End If
        Loop
        Return inStrPos

    End Function

    'Get a member of a type by name (case insensitive), caching the members of each type
    Public Function GetMember(ByVal t As System.Type, ByVal name As String, Optional ByVal includeProtected As Boolean = False) As System.Reflection.MemberInfo

        ' typeMembers maps upper-cased member names to MemberInfo, which makes the lookup
        ' case-insensitive: "tostring" finds ToString.
        Try
            Dim typeMembers As Hashtable
            Dim memberName As String
            Dim typeKey As String
            Dim flags As System.Reflection.BindingFlags
            Dim memberKey As String

            If IsNothing(t) Then Return Nothing

            ' The cache is keyed by the type's namespace-qualified name, upper-cased, so types with
            ' the same Name in different namespaces get separate member tables.
            typeKey = t.ToString().ToUpper()

            ' The table for a type is built once, with the flags of the first call. Later calls
            ' reuse it whatever includeProtected they pass, so whether non-public members are
            ' visible depends on the first call made for that type.
            If Not members.ContainsKey(typeKey) Then
                typeMembers = New Hashtable
                If includeProtected Then
                    flags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic
                Else
                    flags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public
                End If
                ' Static members are added whatever includeProtected is.
                flags = flags Or System.Reflection.BindingFlags.Static
                For Each member As System.Reflection.MemberInfo In t.GetMembers(flags)
                    memberKey = member.Name.ToUpper()
                    ' Overloads, and members whose names differ only in case, share one
                    ' upper-cased key. Only the first one listed by GetMembers is kept, so an
                    ' overloaded name resolves to that single member.
                    If Not typeMembers.ContainsKey(memberKey) Then
                        typeMembers.Add(memberKey, member)
                    End If
                Next
                members.Add(typeKey, typeMembers)
            End If

            typeMembers = DirectCast(members(typeKey), Hashtable)
            memberName = name.ToUpper()
            If typeMembers.ContainsKey(memberName) Then
                Return DirectCast(typeMembers(memberName), System.Reflection.MemberInfo)
            End If

            Return Nothing

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses reflection directly with IgnoreCase and no cache. Unlike GetMember, these flags do not
    ''' include static methods. For an overloaded name, Type.GetMethod throws
    ''' AmbiguousMatchException, which is logged and becomes Nothing.
    ''' </summary>
    Public Function GetMethod(ByVal t As System.Type, ByVal name As String, Optional ByVal includeProtected As Boolean = False) As System.Reflection.MethodInfo

        Try
            If IsNothing(t) Then Return Nothing

            Dim flags As System.Reflection.BindingFlags
            If includeProtected Then
                flags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic
            Else
                flags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public
            End If

            Return t.GetMethod(name, flags)

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the exponent marker ^^ as a Math.Pow call. It walks left from the marker to find
    ''' where the left operand starts and right to find where the right operand ends, places
    ''' Math.Pow(lhs, rhs) between the untouched prefix and suffix, and recurses until no marker
    ''' remains outside string literals. "x = (a ^^ 2)" becomes "x = (Math.Pow(a, 2))".
    ''' </summary>
    Public Function ConvertExponent(ByVal s As String) As String

        Try
            Dim lhs As String
            Dim rhs As String
            Dim prefix As String
            Dim suffix As String
            Dim power As String
            Dim pos1 As Integer
            Dim pos As Integer
            Dim lhsPos As Integer
            Dim rhsPos As Integer
            Dim currentChar As String

            ' The marker is found with SearchTargetLineFor, so ^^ inside string literals is not
            ' converted; positions in this function are 1-based, to suit Mid.
            pos1 = SearchTargetLineFor(s, "^^")

            If pos1 = 0 Then
                'Exponent character not found - nothing to do, return original string.
                Return s
            End If

            ' lhsPos defaults to 1, so when no delimiter is met the left operand runs from the
            ' start of the line.
            lhsPos = 1
            For pos = pos1 - 1 To 1 Step -1
                currentChar = Mid(s, pos, 1)
                Select Case currentChar
                    Case "="
                        lhsPos = pos + 1
                        Exit For
                    ' On a closing bracket the walk does not stop; it continues from the position
                    ' returned by the matching scanner, so a bracketed group such as f(x) stays
                    ' inside the operand.
                    Case ")"
                        'Skip over any balanced parenthesis.
                        pos = FindMatchingLeftParen(s, pos)
                    Case "]"
                        'Skip over any balanced square brackets.
                        pos = FindMatchingLeftBracket(s, pos)
                    Case "["
                        lhsPos = pos + 1
                        Exit For
                    Case "("
                        lhsPos = pos + 1
                        Exit For
                    Case "+"
                        lhsPos = pos + 1
                        Exit For
                    Case "-"
                        lhsPos = pos + 1
                        Exit For
                    Case "*"
                        lhsPos = pos + 1
                        Exit For
                    Case "/"
                        lhsPos = pos + 1
                        Exit For
                    Case "%"
                        lhsPos = pos + 1
                        Exit For
                    Case "\"
                        lhsPos = pos + 1
                        Exit For
                End Select
            Next


            ' rhsPos defaults to the line length, so an operand that reaches the end of the line
            ' leaves no suffix.
            rhsPos = s.Length
            For pos = pos1 + 2 To s.Length
                currentChar = Mid(s, pos, 1)
                Select Case currentChar
                    Case "("
                        'Skip any balanced parenthesis.
                        pos = FindMatchingRightParen(s, pos) + 1
                    Case "["
                        'Skip any balanced square brackets.
                        pos = FindMatchingRightBracket(s, pos) + 1
                    ' A further ^ ends the right operand, so with two markers the first one is
                    ' converted first and the recursive call handles the next.
                    Case "^"
                        rhsPos = pos - 1
                        Exit For
                    Case "+"
                        rhsPos = pos - 1
                        Exit For
                    Case "-"
                        rhsPos = pos - 1
                        Exit For
                    Case "*"
                        rhsPos = pos - 1
                        Exit For
                    Case "/"
                        rhsPos = pos - 1
                        Exit For
                    Case "%"
                        rhsPos = pos - 1
                        Exit For
                    Case "\"
                        rhsPos = pos - 1
                        Exit For
                    Case "]"
                        rhsPos = pos - 1
                        Exit For
                    Case ")"
                        rhsPos = pos - 1
                        Exit For
                End Select
            Next

            ' The operands are trimmed, so the generated call reads Math.Pow(a, 2) whatever
            ' spacing surrounded the marker. rhs covers the characters from just after the marker
            ' up to rhsPos.
            lhs = Trim(Mid(s, lhsPos, pos1 - lhsPos))
            rhs = Trim(Mid(s, pos1 + 2, rhsPos - pos1 - 1))
            prefix = ""
            If lhsPos > 1 Then
                prefix = Left(s, lhsPos - 1)
            End If
            suffix = ""

            If rhsPos <> s.Length Then
                suffix = Right(s, s.Length - rhsPos)
            End If

            power = prefix & "Math.Pow(" & lhs & ", " & rhs & ")" & suffix
            'Recurs to allow multiple conversions 
            Return ConvertExponent(power)

        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function


    ''' <summary>
    ''' Flips the case of the first character only. A lower-case letter becomes upper case, and any
    ''' other character goes through ToLower, so "name" gives "Name" and "Name" gives "name". The
    ''' result equals ChangeCaseFirstLetter's.
    ''' </summary>
    Public Function ChangeCase(ByVal s As String) As String
        Try

            If s = "" Then Return ""
            Dim changedCase As String = ""

            If Char.IsLower(s.Chars(0)) Then
                changedCase = Left(s, 1).ToUpper
            Else
                changedCase = Left(s, 1).ToLower
            End If

            changedCase = changedCase & Right(s, s.Length - 1)

            Return changedCase

        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Shorthand for ConvertToType, using the configured boolean type name as the target.
    ''' </summary>
    Public Function ConvertToBool(ByVal exp As String, Optional ByVal fromType As String = "") As String
        Return ConvertToType(exp, ModCSharp.TargetBooleanType, fromType)
    End Function

    ''' <summary>
    ''' Shorthand for ConvertToType with "int" as the target, so the fromType rules of the INT
    ''' branch apply.
    ''' </summary>
    Public Function ConvertToInt(ByVal exp As String, Optional ByVal fromType As String = "") As String
        Return ConvertToType(exp, "int", fromType)
    End Function

    
    ''' <summary>
    ''' Wraps an expression in target-language conversion text for toType, compared upper-cased. It
    ''' uses a C-style cast when fromType is a numeric type listed for a direct cast, and a
    ''' System.Convert call otherwise. If toType equals fromType exactly, including case, exp is
    ''' returned unchanged.
    ''' </summary>
    Public Function ConvertToType(ByVal exp As String, ByVal toType As String, Optional ByVal fromType As String = "") As String

        'NOTE: Be sure to account for different lengths betweem the languges where needed.
        Try
            If toType = fromType Then Return exp

            Select Case toType.ToUpper
                Case "STRING"
                    ' Numeric text is quoted (42 becomes "42"), a three-character single-quoted
                    ' literal such as 'a' becomes "a", null becomes an empty string literal, a
                    ' simple identifier gets .ToString(), and anything else goes through
                    ' System.Convert.ToString.
                    If IsNumeric(exp) Then
                        Return Chr(34) & exp & Chr(34)
                    ElseIf exp.Length = 3 AndAlso Left(exp, 1) = "'" AndAlso Right(exp, 1) = "'" Then
                        Return Chr(34) & Mid(exp, 2, 1) & Chr(34)
                    ElseIf exp = "null" Then
                        Return Chr(34) + Chr(34)
                    ElseIf IsTargetIdentifier(exp) Then
                        Return exp & ".ToString()"
                    Else
                        Return "System.Convert.ToString(" & exp & ")"
                    End If
                Case "INT"
                    ' Narrowing from the listed numeric types uses CastToInt, so "x + y" from
                    ' DOUBLE becomes "(int) (x + y)"; other sources, including an empty fromType,
                    ' use System.Convert.ToInt32.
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

                ' Case labels can be expressions, so the configured boolean type is matched here,
                ' after STRING and INT. The literal 1 becomes true and 0 becomes false.
                Case ModCSharp.TargetBooleanType.ToUpper
                    If exp = "1" Then
                        Return "true"
                    ElseIf exp = "0" Then
                        Return "false"
                    Else
                        Return "System.Convert.ToBoolean(" & exp & ")"
                    End If

                Case "BYTE"
                    Return "System.Convert.ToByte(" & exp & ")"
                Case "SYSTEM.BYTE"
                    Return "System.Convert.ToByte(" & exp & ")"
                Case "CHAR"
                    ' A numeric expression becomes a character literal (7 becomes '7'), and a
                    ' one-character string literal such as "a" becomes 'a'.
                    If IsNumeric(exp) Then
                        Return "'" & exp & "'"
                    ElseIf exp.Length = 3 AndAlso Left(exp, 1) = """" AndAlso Right(exp, 1) = """" Then
                        Return "'" & Mid(exp, 2, 1) & "'"
                    Else
                        Return "System.Convert.ToChar(" & exp & ")"
                    End If
                ' A string is converted to a character array by calling ToCharArray on the
                ' expression, with no parentheses added around it.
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
                ' FLOAT, DOUBLE and SHORT follow the INT pattern: cast when fromType is in the
                ' listed numeric names, otherwise a System.Convert call for the matching .NET
                ' type.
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

                ' Enum conversion is emitted as an explicit cast, with the expression in
                ' parentheses.
                Case "MICROSOFT.VISUALBASIC.MSGBOXSTYLE"
                    Return "(Microsoft.VisualBasic.MsgBoxStyle) (" & exp & ")"

                Case "SYSTEM.WINDOWS.FORMS.LISTVIEWITEM.LISTVIEWSUBITEM"
                    Return exp & ".ToString()"
                ' For unknown types, the pseudo-type REF prefixes the expression with ref for
                ' by-reference arguments. Otherwise a C-style cast is emitted, and the expression
                ' is parenthesised through CastTo when it contains a space: toType "Color" with
                ' "a" gives "(Color) a", and with "a | b" gives "(Color) (a | b)".
                Case Else
                    'OK, I dont know what this type is, so I assume an identifier in the tareget language is
                    'just a target language specific strign and return 
                    If toType.ToUpper() = "REF" Then
                        Return "ref " & exp
                    Else
                        If InStr(exp, " ") > 0 Then
                            Return CastTo(exp, toType)
                        Else
                            Return "(" & toType & ") " & exp
                        End If
                    End If
            End Select

        Catch ex As Exception
            HandleException(ex)
            ' On an exception the fallback is a cast without parentheses around the expression.
            Return "(" & toType & ") " & exp

        End Try

    End Function

    'This function returns true if the string is a simple identifier
    'i.e a local variabel only, no array or arguments
    Public Function IsTargetIdentifier(ByVal s As String) As Boolean

        ' A simple identifier here is a letter or underscore followed by one or more letters,
        ' digits, underscores or dots. Dotted names such as obj.Name pass, while "a[0]", "f()" and
        ' "x y" fail. A single letter passes through the shortcut below, but a single underscore
        ' fails both tests.
        Dim identifierRegex As Regex

        'sanity check - a single letter is an identifier
        If (s.Length = 1 AndAlso Char.IsLetter(s.ToCharArray()(0))) Then Return True

        Dim pattern As String = "^[a-zA-Z_]{1}[a-zA-Z.0-9_]+$"
        identifierRegex = New Regex(pattern)
        Dim m As Match
        m = identifierRegex.Match(s)
        Return m.Success

    End Function

    ''' <summary>
    ''' Fixed-type wrappers over CastTo, used by the numeric branches of ConvertToType.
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
    ''' Puts the expression in parentheses unless it is one simple identifier, so that the cast
    ''' applies to the whole expression. "n" gives "(int) n" and "a.b" gives "(int) a.b", while "a +
    ''' b" gives "(int) (a + b)" and "f(x)" gives "(int) (f(x))".
    ''' </summary>
    Public Function CastTo(ByVal exp As String, ByVal type As String) As String

        If InStr(exp, " ") = 0 AndAlso IsTargetIdentifier(exp) Then
            Return "(" & type & ") " & exp
        Else
            Return "(" & type & ") " & "(" & exp & ")"
        End If

    End Function

    ''' <summary>
    ''' Returns the text before the first dot, so "System.IO.File" gives "System"; a name without
    ''' dots comes back whole.
    ''' </summary>
    Public Function FirstTerm(ByVal s As String) As String

        Try
            If s = "" Then Return ""

            Dim a() As String = Split(s, ".")
            Return a(0)

        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Returns the text after the last dot, so "System.IO.File" gives "File"; a trailing dot gives
    ''' an empty string because Split produces an empty last part.
    ''' </summary>
    Public Function LastTerm(ByVal s As String) As String

        Try

            If s = "" Then Return ""

            Dim a() As String = Split(s, ".")
            Return a(UBound(a))

        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Flips the case of the first character as ChangeCase does; Mid appends the rest only when the
    ''' string is longer than one character.
    ''' </summary>
    Public Function ChangeCaseFirstLetter(ByVal s As String) As String

        Try
            If s = "" Then Return ""

            Dim changedCase As String
            changedCase = ""

            If Char.IsLower(s.Chars(0)) Then
                changedCase = Left(s, 1).ToUpper
            Else
                changedCase = Left(s, 1).ToLower
            End If

            If s.Length > 1 Then
                changedCase = changedCase & Mid(s, 2)
            End If

            Return changedCase
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Flips the case of the character at 1-based position i and keeps the rest, so ("myValue", 3)
    ''' gives "myvalue". With i of 0 or less, Mid throws, and s is returned unchanged after logging.
    ''' </summary>
    Public Function ChangeCaseAt(ByVal s As String, ByVal i As Integer) As String

        Try
            Dim changedCase As String
            changedCase = ""

            If i > 1 Then
                changedCase = Left(s, i - 1)
            End If

            changedCase = changedCase & ChangeCaseFirstLetter(Mid(s, i))

            Return changedCase
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    ''' <summary>
    ''' Checks the name against a fixed list of System.String member names written in their usual
    ''' casing; "Substring" gives True and "Contains" gives False.
    ''' </summary>
    Public Function IsStringMethod(ByVal methodName As String) As Boolean

        Try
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
    ''' Scores how well a candidate definition fits a call's arguments. 0 rules the definition out;
    ''' otherwise the score starts at 1 and ScoreTypes adds 1 to 5 per passed argument, so more
    ''' arguments and better matches rank higher. For a two-parameter definition where the first
    ''' argument's type name equals its parameter's and the second is a different numeric type, the
    ''' score is 1 + 5 + 4 = 10.
    ''' </summary>
    Public Function ScoreDefinition(ByVal def As IIdentifierDefinition, ByVal a As ArgumentCollection) As Integer

        'NOTE: CallingArgumentTokenCollection is used (as an argument type) in places where
        '      a value would typically be passed.

        Dim args As ArgumentCollection
        Dim defArgNbr As Integer
        Dim argNbr As Integer
        Dim argScore As Integer
        Dim i As Integer
        Dim defType As IIdentifierDefinition
        Dim cArg As CallingArgumentTokenCollection
        Dim argumentType As String

        '#################################
        '# Simple Checks to rule out def
        '#################################

        'If the arguments were not provided create a dummy structure to make the code more simple
        If IsNothing(a) Then
            ' A Nothing argument list is treated as a call with no arguments.
            args = New ArgumentCollection
        Else
            args = a
        End If
        argNbr = args.ContentsCount

        'ruling out constructor calls for types
        If def.IsTypeDefinition AndAlso argNbr > 0 AndAlso args.IsConstructorArguments Then
            ' When the definition is a type and the arguments are constructor arguments, they are
            ' ignored and the call is scored as if it had none.
            args = New ArgumentCollection
            argNbr = 0
        End If


        With def.Arguments()

            'Get get arg count
            defArgNbr = .ContentsCount

            ' A parameterless definition that is indexable scores 1 at once, so arguments passed
            ' to it as indices do not rule it out.
            If defArgNbr = 0 AndAlso def.IsIndexable Then
                Return 1
            End If

            'if we have less passed args than definition args, then its a definate NO since either an arg not provided
            If defArgNbr < argNbr AndAlso .HasParamArrayArgument = False Then
                Return 0
            End If

        End With

        '#################################
        '# Calculate the score
        '#################################

        'handle named parameters
        If args.HasNamedArguments Then
            ' Calls that use named arguments are scored by matching names instead of positions.
            Return ScoreDefinitionForNamedArguments(def, args)
        End If

        With def.Arguments()

            Dim defArg As ArgumentDefinition
            Dim j As Integer

            'Make sure any arguments not provided in the calling argument
            'list is either optional (has default values) or is param array
            If defArgNbr > argNbr Then
                ' Each parameter beyond the passed arguments must be optional or a ParamArray; a
                ' required one left unfilled means this definition cannot be the one being called.
                For j = argNbr To defArgNbr - 1
                    defArg = DirectCast(.Item(j), ArgumentDefinition)
                    If Not defArg.IsOptional And Not defArg.IsParamArray Then
                        'a non optional argument not provided in the reference, this cannot be the method referenced
                        Return 0
                    End If
                Next
            End If

            'In ambigous call situations, prefer to pick up methods with more arguments that match
            'than methods with less arguments.
            'Consider overiding the following method by reducing the length of the issue, while increasing chance (confusing)
            ' public void Write(string value, params object[] args)
            ' public void Write(char[] value)
            'However do not penalize too much for less match of param Array


            'Now see how each arg match up
            'Note: we start with 1, so that reference to a property that is not assigned is prefered to
            'a referece to a method that is not assigned. 

            argScore = 1

            ' A definition with no parameters that got past the checks above matches with the base
            ' score of 1.
            If defArgNbr = 0 Then

                'there are no params in the calllee defintion, the match is a success
                Return argScore

            Else
                'start with the definition arguments.
                'if we have calls with more args, then we proceed using excessive args
                Dim lastArgNbr As Integer = defArgNbr
                ' When extra arguments feed a ParamArray, the loop also covers them; their defArg
                ' is Nothing, so ScoreTypes compares them against OBJECT.
                If argNbr > lastArgNbr Then lastArgNbr = a.ContentsCount

                For i = 0 To lastArgNbr - 1 'now go through definition args and match up with call args

                    defArg = Nothing
                    If defArgNbr > i Then
                        defArg = DirectCast(.Item(i), ArgumentDefinition)
                    End If

                    If i < argNbr Then
                        'there are more args in the reference than non param Array args in the defintion
                        defType = Nothing
                        If Not defArg Is Nothing Then
                            defType = defArg.Type
                        End If

                        cArg = Nothing
                        ' An empty argument slot scores as an untyped argument, which ScoreTypes
                        ' treats as OBJECT.
                        If Not IsNothing(args(i)) Then
                            cArg = DirectCast(args(i), CallingArgumentTokenCollection)
                        End If

                        argumentType = ""
                        If Not IsNothing(cArg) Then
                            argumentType = cArg.TypeToTargetType
                        End If

                        ' Each passed argument adds between 1 and 5, so a single poor match lowers
                        ' the total without ruling the definition out.
                        argScore += ScoreTypes(defType, argumentType)

                    Else

                        ' No arguments are missing from the calling arguments
                        'By the above definition arguments are not missing from the definition, they only 
                        'contain more entries

                    End If

                Next

            End If

        End With

        Return argScore

    End Function

    ''' <summary>
    ''' Walks the definition's parameters in order and looks each one up in the call by upper-cased
    ''' name. A required parameter with no named argument returns 0. Every parameter otherwise adds
    ''' ScoreTypes, and an absent optional parameter is scored as OBJECT. Unlike ScoreDefinition
    ''' there is no base score of 1, and named arguments that match no parameter are not checked.
    ''' </summary>
    Public Function ScoreDefinitionForNamedArguments(ByVal def As IIdentifierDefinition, ByVal a As ArgumentCollection) As Integer

        'NOTE: CallingArgumentTokenCollection is used (as an argument type) in places where
        '      a value would typically be passed.

        Dim argScore As Integer = 0
        Dim defArg As ArgumentDefinition
        Dim callArg As CallingArgumentTokenCollection
        Dim argumentType As String
        Dim i As Integer

        For i = 0 To def.Arguments.ContentsCount - 1
            defArg = DirectCast(def.Arguments(i), ArgumentDefinition)
            callArg = Nothing
            ' The parameter name is read as an IdentifierToken value and upper-cased before
            ' lookup, so matching ignores case.
            callArg = a.ArgumentNamed(CType(defArg.Name, IdentifierToken).Value.ToUpper)

            'if the def does not contain a calling argument and is not optional
            'reject the calling argument
            If Not defArg.IsOptional AndAlso IsNothing(callArg) Then
                Return 0
            End If

            'Currently we are not implemeneting named arguments, just score then cautiously. 

            argumentType = ""
            If Not IsNothing(callArg) Then
                argumentType = callArg.TypeToTargetType
            End If

            argScore += ScoreTypes(defArg.Type, argumentType)

        Next

        Return argScore

    End Function

    ''' <summary>
    ''' Compares only the last dotted part of each type name, upper-cased, so System.String and
    ''' String count as equal. Scores: 5 for the same name, 4 when both are numeric by
    ''' IsNumericType, 3 for a string parameter given a numeric argument, 2 for an untyped (OBJECT)
    ''' argument, and 1 otherwise. System.Int32 against int gives INT32 and INT, which differ but
    ''' are both numeric, so the score is 4.
    ''' </summary>
    Public Function ScoreTypes(ByVal defType As IIdentifierDefinition, ByVal argType As String) As Integer


        'NOTE: defType is often passed as nothing. This indicates type of the target language.

        Try
            Dim defTypeStr As String
            Dim argTypeStr As String
            Dim a() As String
            ' A Nothing definition type is scored as OBJECT, so an OBJECT argument gets 5 against
            ' it and a numeric argument gets 1.
            If IsNothing(defType) Then
                'This is the only know condition that a null value will be passed.
                'Give it the target langauge type.
                defTypeStr = "OBJECT"
            Else
                ' The definition's type is rendered in the target language with an empty prefix,
                ' and only its last dotted part is kept.
                a = Split(DirectCast(defType, IVBConverterObject).ToTargetLanguage("").ToUpper, ".")
                defTypeStr = a(a.GetUpperBound(0))
            End If

            If argType = "" Then
                argTypeStr = "OBJECT"
            Else
                Try
                    a = Split(argType.ToUpper, ".")
                    argTypeStr = a(a.GetUpperBound(0))
                Catch
                    argTypeStr = "OBJECT"
                End Try
            End If

            ' An identical last part wins before the looser numeric and string rules are
            ' considered.
            If defTypeStr = argTypeStr Then
                Return 5
            End If


            'The following is an oversimplification, however it prevents some stability problems
            'during conversions.
            If IsNumericType(defTypeStr) AndAlso IsNumericType(argTypeStr) Then
                Return 4
            ElseIf defTypeStr = "STRING" AndAlso IsNumericType(argTypeStr) Then
                Return 3
            ElseIf argTypeStr = "OBJECT" Then
                Return 2
            End If

            Return 1

        Catch ex As Exception
            HandleException(ex)
            Return 1
        End Try

    End Function


    ''' <summary>
    ''' Expects an upper-cased name without a namespace, as produced by ScoreTypes. Only the listed
    ''' names count; INT64 and SINGLE, for example, are not among them and score as non-numeric.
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
    ''' Counts the arguments in the first parenthesised list found outside string literals; "()"
    ''' counts 0. "f(a, g(b, c), d)" gives 3: ArgLength stops at each top-level comma, and the
    ''' remainder after that comma is measured again.
    ''' </summary>
    Public Function CountArguments(ByVal line As String) As Integer

        Dim args As Integer = 0

        Try

            Dim leftParenPos As Integer = SearchTargetLineFor(line, "(")

            If leftParenPos = 0 OrElse leftParenPos = line.Length Then Return 0
            ' FindMatchingRightParen uses zero-based indices, so it is given leftParenPos - 1 and
            ' its result is shifted back to 1-based; rightParenPos equal to leftParenPos + 1 means
            ' empty parentheses.
            Dim rightParenPos As Integer = FindMatchingRightParen(line, leftParenPos - 1) + 1
            If rightParenPos = leftParenPos + 1 OrElse rightParenPos = TOKEN_NOT_FOUND Then
                Return 0
            End If

            Dim argList As String
            Dim argLen As Integer
            argList = Mid(line, leftParenPos + 1, rightParenPos - leftParenPos - 1)
ReCount:
            argLen = ArgLength(argList)
            args += 1
            ' Another argument follows only when the measured one stops before the last character;
            ' Mid then skips the argument and its comma.
            If argLen < argList.Length - 1 Then
                argList = Mid(argList, argLen + 2)
                GoTo ReCount
            Else
                Return args
            End If

        Catch ex As Exception
            HandleException(ex)
            Return args
        End Try

    End Function

    ''' <summary>
    ''' Returns the 1-based position in line where argument argNbr (counting from 1) starts, using
    ''' the same walk as CountArguments; 0 means there is no argument list or too few arguments. In
    ''' "f(a, b)", argNbr 1 gives 3 and argNbr 2 gives 5, the space after the comma.
    ''' </summary>
    Public Function ArgumentPos(ByVal line As String, ByVal argNbr As Integer) As Integer

        'Search for the location of a given argument number
        Dim arg As Integer = 0

        Try

            Dim leftParenPos As Integer = SearchTargetLineFor(line, "(")

            If leftParenPos = 0 OrElse leftParenPos = line.Length Then Return 0
            Dim rightParenPos As Integer = FindMatchingRightParen(line, leftParenPos - 1) + 1
            If rightParenPos = leftParenPos + 1 OrElse rightParenPos = TOKEN_NOT_FOUND Then
                Return 0
            End If

            Dim argList As String
            Dim argLen As Integer
            argList = Mid(line, leftParenPos + 1, rightParenPos - leftParenPos - 1)
            leftParenPos += 1
ReCount:
            arg += 1
            If arg = argNbr Then
                Return leftParenPos
            End If
            argLen = ArgLength(argList)
            If argLen < argList.Length - 1 Then
                argList = Mid(argList, argLen + 2)
                ' Moves past the measured argument and its comma, so leftParenPos stays aligned
                ' with the start of argList inside line.
                leftParenPos += argLen + 1
                GoTo ReCount
            Else
                Return 0
            End If

        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

    End Function

    Public Sub CloseCompilerErrorLogFile()

        'Close the error log file
        Try
            ' Called while the writer is Nothing, this line throws, the writer stays Nothing, and
            ' the exception goes to HandleException.
            m_CompilerErrorLogFile.Close()
            m_CompilerErrorLogFile = Nothing
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the compiler error log in the application data folder and returns its lines split on
    ''' CR LF. Unlike LoadArrayList it keeps blank lines, including the empty last entry that a
    ''' trailing line break produces. A missing file is logged through HandleException and gives an
    ''' empty list.
    ''' </summary>
    Public Function CompilerErrorFixLog() As ArrayList

        Dim aLog As ArrayList
        Dim s As String
        Dim a() As String

        Try

            Dim sr As System.IO.StreamReader
            sr = New System.IO.StreamReader(ModCSharp.ApplicationDataPath() & CompilerErrorLogFileName)
            s = sr.ReadToEnd()
            sr.Close()

            aLog = New ArrayList

            a = Split(s, vbCrLf)
            For Each s In a
                aLog.Add(s)
            Next

            Return aLog
        Catch ex As Exception
            HandleException(ex)
            Return New ArrayList
        End Try

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, so "C:\src\Form1.vb" gives "Form1.vb"; forward
    ''' slashes are not treated as separators.
    ''' </summary>
    Public Function FileNameWithoutDirectory(ByVal fileName As String) As String

        Try

            If fileName = "" Then Return ""
            Dim a() As String = Split(fileName, "\")
            Return a(UBound(a))

        Catch ex As Exception
            HandleException(ex)
            Return fileName
        End Try

    End Function

    ''' <summary>
    ''' Sets IsDotNetFramework20 when the executing assembly's full name fits one of two Like
    ''' patterns; nothing here sets it back to False.
    ''' </summary>
    Public Sub CheckDotNetFrameworkVersion()

        Dim fn As String = System.Reflection.Assembly.GetExecutingAssembly.FullName()
        If fn Like "vbtocsdll2*" OrElse fn Like "vbtojs2*" Then
            'In the future, when we support special functions for the .net framework 1.1,
            'differentiate here. Otherwise treat it as 2.0 (most syntax from 2.0 is backward 
            'compatible to 1.1 and up
            IsDotNetFramework20 = True
        End If

    End Sub

    'Determine whether a project file has the VS 2005 format
    Public Function IsVS2005ProjectFile(ByVal projectFileName As String) As Boolean

        ' Reads the whole project file and uses the InStr position as the condition, so any
        ' <ProductVersion> tag anywhere in the text gives True. A missing file gives False without
        ' logging.
        Try
            If Not System.IO.File.Exists(projectFileName) Then Return False

            Dim sr As New System.IO.StreamReader(projectFileName)
            Dim files As String = sr.ReadToEnd
            sr.Close()

            If InStr(files, "<ProductVersion>") Then
                Return True
            End If

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    'Helper function for finding a file throughout a directory.
    Public Function SearchSubDirectoriesForFile(ByVal dirName As String, ByVal fileName As String) As String

        ' A depth-first search that returns the full path of the first match. The folder itself is
        ' checked before its subfolders, which are visited in the order GetDirectories returns
        ' them. A trailing backslash is added when missing, so "C:\src" and "C:\src\" behave
        ' alike. Empty or missing folders give an empty string, and exceptions such as an
        ' inaccessible subfolder are not caught here.
        Dim subDir As String
        Dim result As String

        If dirName = "" Then Return ""

        Dim dn As String = dirName

        If Right(dn, 1) <> "\" Then dn = dn & "\"

        ' First check if the file exists in this directory 
        If Not IO.Directory.Exists(dn) Then Return ""
        If IO.File.Exists(dn & fileName) Then Return dn & fileName

        'Next check if it exists in any subdirectory
        Dim dirNames() As String
        dirNames = System.IO.Directory.GetDirectories(dn)
        For Each subDir In dirNames
            result = SearchSubDirectoriesForFile(subDir, fileName)
            If result <> "" Then Return result
        Next

        'If we get here then the fileName was not found in this subTree
        Return ""

    End Function

    ''' <summary>
    ''' Removes one outer pair only when the ( at the start matches the ) at the end. "(a + b)"
    ''' becomes "a + b", "(a) + (b)" is unchanged because the first ( closes early, and "((a))"
    ''' loses only one layer.
    ''' </summary>
    Public Function RemoveOutsideParenthesis(ByVal s As String) As String
        'Return the string with any outerside parenthesis removed
        Dim p As Integer
        Dim lineToSearch As String

        lineToSearch = s

        ' The Like test is a cheap check of the first and last characters before the matching scan
        ' runs.
        If lineToSearch Like "(*)" Then
            p = FindMatchingRightParen(lineToSearch, 0)
            If p = lineToSearch.Length - 1 Then
                lineToSearch = Mid(lineToSearch, 2, lineToSearch.Length - 2)
            End If
        End If

        RemoveOutsideParenthesis = lineToSearch

    End Function

    'Change any references to the old language to the new target language.
    Public Sub ChangeLanguageReferencesToTargetLanguage(ByVal fileName As String)
        ' Rewrites a web page or project file in place so that it refers to the target language.
        Try
            If IO.File.Exists(fileName) = False Then Exit Sub 'Nothing to do.

            Dim file As String
            Dim streamReader As New System.IO.StreamReader(fileName)
            file = streamReader.ReadToEnd() 'Read the gutted file.
            streamReader.Close()

            Dim codeMatch As Match
            ' For each Codebehind="...vb" attribute, the Mid statement overwrites the two
            ' characters vb before the closing quote with TargetLanguageFileExtension. The Mid
            ' statement keeps the string length unchanged, so positions from the same Matches
            ' result stay valid while the loop edits file. Codebehind="Form1.aspx.vb" becomes
            ' Codebehind="Form1.aspx.cs" when that extension is cs.
            Dim codeRegex As New Regex("Codebehind=""[^""]+\.vb""")
            For Each codeMatch In codeRegex.Matches(file)
                Mid(file, codeMatch.Index + codeMatch.Length - 2, 2) = ModCSharp.TargetLanguageFileExtension
            Next

            ' CodeFile attributes are rewritten the same way as Codebehind attributes.
            codeRegex = New Regex("CodeFile=""[^""]+\.vb""")
            For Each codeMatch In codeRegex.Matches(file)
                Mid(file, codeMatch.Index + codeMatch.Length - 2, 2) = ModCSharp.TargetLanguageFileExtension
            Next

            ' The remaining changes are exact, case-sensitive text replacements for the page
            ' language attribute and designer meta tags; text in any other form is left as it is.
            file = Replace(file, "defaultLanguage=""vb""", "defaultLanguage=""" & ModCSharp.TargetLanguageName.ToLower & """")

            'Change code behind pages as well.
            file = Replace(file, " Language=""VB""", " Language=""" & ModCSharp.TargetLanguageName & """")
            file = Replace(file, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.1"">", "<meta name=""CODE_LANGUAGE"" Content=""" & ModCSharp.TargetLanguageName & """>")
            file = Replace(file, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.0"">", "<meta name=""CODE_LANGUAGE"" Content=""" & ModCSharp.TargetLanguageName & """>")
            file = Replace(file, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7"">", "<meta name=""CODE_LANGUAGE"" Content=""" & ModCSharp.TargetLanguageName & """>")

            ' The file is written back whether or not anything changed.
            Dim streamWriter As New System.IO.StreamWriter(fileName)
            streamWriter.Write(file)
            streamWriter.Close()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Plus signs, which reflection uses between nested type names, become dots first. A few
    ''' lower-case type keywords then map to VB names, so "int" gives "Integer", and anything else
    ''' is returned unchanged.
    ''' </summary>
    Public Function ConvertTargetLanguageTypeToVB(ByVal csType As String) As String
        'conver a word that represents a type into its VB equivelant
        'no type specific formating information is used, i.e. name spaces are left
        'in darot notation

        Dim nType As String

        nType = Replace(csType, "+", ".")

        'This conversion assumes native types with other namespaces remain the same
        'This conversion does not assume the word is a type and hence converts the following
        'into types in the relevent language
        Select Case nType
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
                'This is currently unknown, leave it as it is
                Return nType
        End Select

    End Function

    ''' <summary>
    ''' Checks a short fixed list plus the configured boolean type and Me keyword, so words not
    ''' listed, such as "class", give False.
    ''' </summary>
    Public Function IsTargetLanguageReserveWord(ByVal s As String) As Boolean

        Try
            Select Case s

                Case ModCSharp.TargetBooleanType : Return True
                Case "int" : Return True
                Case "fixed" : Return True
                Case "continue" : Return True
                Case "params" : Return True
                Case "switch" : Return True
                Case "void" : Return True
                Case "checked" : Return True
                Case "unchecked" : Return True
                Case "ref" : Return True
                Case ModCSharp.TargetMeKeyword : Return True
                Case "operator" : Return True

                Case Else : Return False

            End Select

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    'Returns an if statement that represents the sent case statement
    'switchExp : expression used by the switch statement
    'caseExp : case value of the case statement
    Public Function MakeIfStatementFromCase(ByVal switchExp As String, ByVal caseExp As String) As String

        ' Builds an if statement from a Case expression split on spaces.
        Try

            'VB does not use the cases sepertaing the goto with comma
            Dim cases() As String = Split(caseExp, " ")

            ' A single token becomes an equality test: ("x", "5") gives "if (x == 5)".
            If UBound(cases) = 0 Then
                Return "if (" & switchExp & " == " & caseExp & ")"
            End If

            'check if this is a range case 
            Dim lowRange As String
            Dim highRange As String
            Dim isRange As Boolean

            highRange = ""
            lowRange = ""

            isRange = False

            ' A "To" that is neither the first nor the last token switches collection: tokens
            ' before it go into highRange and tokens after it into lowRange, each rejoined with
            ' spaces.
            For i As Integer = 0 To UBound(cases)

                If cases(i).ToUpper() = "TO" AndAlso i < UBound(cases) AndAlso i > 0 Then
                    isRange = True

                ElseIf isRange Then 'Note: This is after "To" was processed
                    If lowRange = "" Then
                        lowRange = cases(i)
                    Else
                        lowRange = lowRange & " " & cases(i)
                    End If

                Else
                    If highRange = "" Then
                        highRange = cases(i)
                    Else
                        highRange = highRange & " " & cases(i)
                    End If
                End If

            Next

            If isRange Then
                ' The text before "To" becomes the >= bound and the text after it the <= bound:
                ' ("x", "1 To 10") gives "if (x >= 1 & x <= 10)".
                Return "if (" & switchExp & " >= " & highRange & " & " & switchExp & " <= " & lowRange & ")"
            Else
                ' Several tokens without a To are appended directly after switchExp, with no
                ' separator added.
                Return "if (" & switchExp & caseExp & ")"
            End If

        Catch ex As Exception
            HandleException(ex)
            Return "if (" & switchExp & caseExp & ")"
        End Try


    End Function

#End Region

End Module
