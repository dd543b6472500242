Imports System.CodeDom.Compiler

''' <summary>
''' Wraps compiler output as a list of project-aware errors, keeping only those whose ShouldIgnore
''' is False.
''' </summary>
Public NotInheritable Class CompilerResults
    Inherits VBConverterObject

#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each CodeDom error goes through CreateCompilerErrorClass, the same path the text-based
    ''' constructor uses.
    ''' </summary>
    Public Sub New(ByVal compilerResults As CodeDom.Compiler.CompilerResults, _
                   ByVal project As VBProjectFile)

        Me.New()
        UnderlyingResults = compilerResults
        Me.Project = project


        Dim ce As CompilerError

        For Each cerr As System.CodeDom.Compiler.CompilerError In UnderlyingResults.Errors
            ' Mono's compiler quotes names as `x'; the fixes read csc's quoting, 'x'.
            cerr.ErrorText = Replace(cerr.ErrorText, "`", "'")
            ce = CompilerError.CreateCompilerErrorClass(cerr, project)
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses raw compiler text such as "file.ext(line,col): kind code: message" into errors.
    ''' </summary>
    Public Sub New(ByVal errorStrings As ArrayList, _
                   ByVal project As VBProjectFile)

        Me.New()

        Me.Project = project
        Me.CompilerErrors = New CompilerErrorCollection

        Dim ce As CompilerError
        Dim line As Integer
        Dim col As Integer
        Dim stype As String
        Dim err As String
        Dim s As String
        Dim lineNumPos As Integer
        Dim signPos As Integer
        Dim signPos2 As Integer
        Dim filename As String

        ' filename, line, col, stype and err keep their values across iterations, so a string
        ' lacking a part reuses the value from an earlier string.
        For Each es As String In errorStrings

            lineNumPos = InStr(es, "." & TargetLanguageFileExtension & "(")
            If lineNumPos > 0 Then
                ' Keeps the dot and extension: for "a.cs(3,5): ..." with extension "cs", this
                ' gives "a.cs".
                filename = Left(es, lineNumPos + TargetLanguageFileExtension.Length)
            End If

            signPos = InStr(es, ")" & ":")

            If lineNumPos > 0 AndAlso signPos > 0 AndAlso signPos > lineNumPos Then
                '  Should now get the line number, which is between these positions
                s = Mid(es, lineNumPos + 4 + 1, signPos - lineNumPos - 4 - 1)
                Dim s2() As String = s.Split(CChar(","))
                ' Both line and column are set only when a comma is present; a non-numeric part
                ' leaves the earlier value.
                If UBound(s2) > 0 Then
                    If IsNumeric(s2(0)) Then
                        line = CInt(s2(0))
                    End If
                    If IsNumeric(s2(1)) Then
                        col = CInt(s2(1))
                    End If
                End If
            End If

            ' The rest of the text starts after "):"; without that marker the whole string is
            ' parsed.
            If signPos > 0 Then
                s = Mid(es, signPos + 2)
            Else
                s = es

            End If

            signPos2 = InStr(s, ":")

            If signPos2 > 0 Then
                Dim s3 As String = s.Trim

                Dim s4() As String = s3.Split(CChar(" "))

                ' The second space-separated word, with colons removed, becomes stype; for "error
                ' BC30451: x" that is "BC30451".
                If UBound(s4) > 0 Then
                    stype = Replace(s4(1), ":", "")
                End If

                err = Mid(s, signPos2 + 1).Trim
            End If

            Dim indexer As New System.CodeDom.Compiler.CompilerError(filename, line, col, stype, err)

            ce = CompilerError.CreateCompilerErrorClass(indexer, project)
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next


    End Sub

#End Region


#Region "Properties"

    Private m_CompilerResults As CodeDom.Compiler.CompilerResults

    Public Property Project() As VBProjectFile

    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing, even after Nothing is assigned.
    ''' </summary>
    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection

            End If

            Return m_CompilerErrors
        End Get
        Set(ByVal value As CompilerErrorCollection)
            m_CompilerErrors = value
        End Set
    End Property

    Private m_CompilerErrors As CompilerErrorCollection

#End Region

    ''' <summary>
    ''' Underlying .NET compiler results class
    ''' </summary>
    Private Property UnderlyingResults() As CodeDom.Compiler.CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal value As CodeDom.Compiler.CompilerResults)
            m_CompilerResults = value

        End Set
    End Property

    Public Function NumberErrors() As Integer
        Return Me.CompilerErrors.NumberErrors()
    End Function

    Public Function NumberWarnings() As Integer
        Return Me.CompilerErrors.NumberWarnings()
    End Function

    Public Function Signature() As Integer
        Dim s As Integer = 0
        Dim t As Integer = 1
        Dim sign As Integer = 1

        Dim d As Integer
        For Each ce As CompilerError In Me.CompilerErrors.Contents
            d = t * (ce.cError.Column + _
                      2 * ce.cError.Line + _
                      3 * ExtractNumber(ce.cError.ErrorNumber))

            Try
                s += d * sign
            Catch e As System.OverflowException
                sign *= -1
                s += d * sign
            End Try

            t += 2
        Next

        Return s
    End Function

    ''' <summary>
    ''' Keeps each character that IsNumeric accepts; "BC30451" gives 30451. If there are no digits,
    ''' CInt("") throws.
    ''' </summary>
    Private Function ExtractNumber(ByVal s As String) As Integer
        Dim r As String = ""

        For i As Integer = 1 To s.Length
            If IsNumeric(Mid(s, i, 1)) Then
                r &= Mid(s, i, 1)
            End If
        Next

        ExtractNumber = CInt(r)

    End Function

End Class
