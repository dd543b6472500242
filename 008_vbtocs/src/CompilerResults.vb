' Turns compiler output into a collection of the converter's CompilerError objects for one VB
' project. The output comes either from a CodeDom CompilerResults or from raw text lines. Both
' paths pass each error through CompilerError.CreateCompilerErrorClass and keep only those whose
' ShouldIgnore is false. The text path first parses each line into a file name, line, column,
' error number and message and wraps them in a CodeDom CompilerError. Counts come from the
' collection, and Signature folds positions and error numbers into one integer.
Imports System.CodeDom.Compiler

'The CompilerResults class encapsulates the results of a compilation
Public NotInheritable Class CompilerResults
    Inherits VBConverterObject

    'Our Exported CompilerResults object
    Private m_CompilerResults As System.CodeDom.Compiler.CompilerResults
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_Project As VBProjectFile

    Public Sub New()
    End Sub

    Public Sub New( _
        ByVal compilerResults As System.CodeDom.Compiler.CompilerResults, _
        ByVal project As VBProjectFile)
        Me.New()
        Me.Results = compilerResults
        Me.Project = project

        ' Adds go through the CompilerErrors getter, which creates the collection on first use.
        For Each ce As System.CodeDom.Compiler.CompilerError In Results.Errors
            'Create our new CompilerError object
            Dim newError As CompilerError = CompilerError.CreateCompilerErrorClass(ce, project)
            If Not newError.ShouldIgnore Then
                Me.CompilerErrors.Add(newError)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Worked trace with an extension of cs: "C:\x.cs(5852,35): warning CS0169: text" gives
    ''' fileName "C:\x.cs", LineNum 5852, ColPos 35, errorNum "CS0169" and errorText "text".
    ''' </summary>
    Public Sub New( _
        ByVal errorStrings As ArrayList, _
        ByVal project As VBProjectFile)
        Me.New()
        'errors are of the form:
        '
        'C:\vbtocs_68ab185457d34b3b90cf.cs(5852,35): warning CS0169: The private field 'SelroNex.CodeComparison.sngtwips' is never used
        Me.Project = project
        Me.CompilerErrors = New CompilerErrorCollection

        For Each errorString As String In errorStrings
            Dim errorText As String = ""
            Dim errorDetail As String
            Dim ColPos As Integer = 0
            Dim LineNum As Integer = 0
            Dim errorNums As String
            Dim fileName As String = ""
            Dim firstComma As Integer
            Dim lastParen As Integer
            Dim colonPosition As Integer
            Dim errorTokens() As String
            Dim errorNumTokens() As String

            'Parse for fileName
            firstComma = InStr(errorString, "." & TargetLanguageFileExtension & "(")
            If firstComma > 0 Then
                ' Left keeps everything up to the end of the extension, dropping the "(".
                fileName = Left(errorString, firstComma + TargetLanguageFileExtension.Length)
            End If
            lastParen = InStr(errorString, "):")
            ' The start of the numbers is skipped past the dot, the extension and "(", and the
            ' length stops just before "):", so "(5852,35)" yields "5852,35".
            If firstComma > 0 AndAlso lastParen > 0 AndAlso lastParen > firstComma Then
                errorNums = Mid(errorString, firstComma + TargetLanguageFileExtension.Length + 2, lastParen - firstComma - TargetLanguageFileExtension.Length - 2)
                errorNumTokens = errorNums.Split(","c)
                ' Needs at least two tokens; a token that isn't numeric leaves its value at 0.
                If UBound(errorNumTokens) > 0 Then
                    If IsNumeric(errorNumTokens(0)) Then
                        LineNum = CInt(errorNumTokens(0))
                    End If
                    If IsNumeric(errorNumTokens(1)) Then
                        ColPos = CInt(errorNumTokens(1))
                    End If
                End If
            End If

            'Parse for Error Text
            If lastParen > 0 Then
                errorDetail = Mid(errorString, lastParen + 2)
            Else
                'macro errors and errors without line/col numbers
                'begin with file name
                errorDetail = errorString
                ' Matches a line that starts with a drive path, and searches from the fourth
                ' character so the drive's colon is skipped. "C:\p\f.vb: error X: msg" leaves "
                ' error X: msg".
                If errorDetail Like "[A-Za-z]:\*" AndAlso InStr(4, errorDetail, ":") > 0 Then
                    errorDetail = Mid(errorDetail, InStr(4, errorDetail, ":") + 1)
                End If
            End If

            'Parse for Error Num
            Dim errorNum As String = ""

            ' With no colon, errorNum and errorText both stay empty.
            colonPosition = InStr(errorDetail, ":")
            If colonPosition > 0 Then
                errorTokens = errorDetail.Trim.Split(" "c)
                If UBound(errorTokens) > 0 Then
                    ' The number is the second word, after "warning" or "error", with its trailing
                    ' colon removed.
                    errorNum = Replace(errorTokens(1), ":", "")
                End If
                errorText = Mid(errorDetail, colonPosition + 1).Trim
            End If

            Dim ce As CompilerError
            ' Wrapping the parsed parts in a CodeDom error lets this path share the factory used
            ' by the other constructor.
            Dim codeDomError As New CodeDom.Compiler.CompilerError( _
                fileName, LineNum, ColPos, errorNum, errorText)

            ce = CompilerError.CreateCompilerErrorClass(codeDomError, project)

            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(Me.m_CompilerErrors) Then
                Me.m_CompilerErrors = New CompilerErrorCollection
            End If
            Return Me.m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only by the CodeDom constructor; it stays Nothing on the text path.
    ''' </summary>
    Private Property Results() As System.CodeDom.Compiler.CompilerResults
        Get
            Return Me.m_CompilerResults
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerResults)
            Me.m_CompilerResults = Value
        End Set
    End Property

    Public Function NumberErrors() As Integer
        Return CompilerErrors.NumberErrors()
    End Function

    Public Function NumberWarnings() As Integer
        Return CompilerErrors.NumberWarnings()
    End Function

    Public Function Signature() As Integer
        Dim sig As Integer
        Dim val As Integer
        Dim mult As Integer
        Dim negOne As Integer

        sig = 0
        mult = 1
        negOne = 1

        For Each c As CompilerError In CompilerErrors.Contents
            val = mult * ((c.CompilerError.Column) + (2 * c.CompilerError.Line) + _
                (3 * ExtractNumber(c.CompilerError.ErrorNumber)))
            Try
                sig = sig + (val * negOne)
            Catch o As OverflowException
                ' On overflow the sign flips and the term is subtracted instead, and every later
                ' term keeps the flipped sign.
                negOne = negOne * -1
                sig = sig + (val * negOne)
            End Try
            mult = mult + 2
        Next
        Return sig
    End Function

    ''' <summary>
    ''' Keeps only digit characters: "CS0169" gives "0169", which is 169. A string with no digits
    ''' leaves "", which gives 0.
    ''' </summary>
    Private Function ExtractNumber(ByVal s As String) As Integer
        Dim ns As String = ""
        For i As Integer = 1 To Len(s)
            If IsNumeric(Mid(s, i, 1)) Then
                ns = ns & Mid(s, i, 1)
            End If
        Next
        Return CInt(Val(ns))
    End Function
End Class
