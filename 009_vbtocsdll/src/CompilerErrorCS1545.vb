''' <summary>
''' Rewrites a property use rejected with CS1545 into a direct call of the accessor named in the
''' error text. A property called Value is instead renamed to Value2. Otherwise the square brackets
''' after the column become parentheses, and the last dot before them marks the member. An
''' assignment turns into a set_ call that takes the assigned value as an extra argument, and a read
''' turns into a call of the accessor name as given.
''' </summary>
Public NotInheritable Class CompilerErrorCS1545
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lac As String = LineAfterColumn()
        If NotSupportedMethodName() = "Value" Then
            Dim s As String = LineBeforeColumn() & Replace(lac, ".Value", ".Value2")
            Fixed = True
            Return s
        End If
        Dim ParamStart As Integer = InStr(lac, "[")
        ' With no "[", ParamStart points at a "(" instead, and no bracket conversion is needed.
        If ParamStart = 0 Then
            ParamStart = InStr(lac, "(")
            If ParamStart = 0 Then
                'Property with no params, and value is not handled
                Return MyBase.FixLine()
            End If
        Else
            ' The scan starts one character past the opening bracket, so the first unmatched "]"
            ' is its partner, e.g. "obj.Item[1] = 5;" becomes "obj.Item(1) = 5;".
            Mid(lac, ParamStart, 1) = "("
            Dim ParenBalance As Integer = 0
            Dim i As Integer
            For i = ParamStart To lac.Length - 1
                Dim c As Char = lac.Chars(i)
                If c = "["c Then ParenBalance += 1
                If c = "]"c Then
                    ParenBalance -= 1
                    If ParenBalance = -1 Then
                        Mid(lac, i + 1, 1) = ")"
                        Exit For
                    End If
                End If
            Next
        End If
        ' DotStart ends as the 1-based position of the last "." before the argument list, or -1
        ' when there is none.
        Dim DotStart As Integer = -1
        Dim i2 As Integer
        For i2 = 0 To ParamStart - 1
            Dim c As Char = lac.Chars(i2)
            If c = "."c Then DotStart = i2 + 1
        Next
        If DotStart = -1 Then
            'constants do not have dots
            Return MyBase.FixLine()
        End If
        ' For "obj.Item(1) = 5;" with accessor get_Item, this builds "obj.set_Item(" and then
        ' parameters "1, 5);". The parameter step assumes the statement ends in one trailing
        ' character, the ";", which is replaced by ");".
        Dim EqStart As Integer = InStr(Right(lac, lac.Length - ParamStart), ") = ")
        If EqStart > 0 Then
            'assignment
            Dim NewAccessor As String = Replace(GetAccessorMethodName(), "get_", "set_")
            Dim s As String = LineBeforeColumn() & Left(lac, DotStart - 1) _
                                  & "." & NewAccessor & "("
            Dim Params As String = Right(lac, lac.Length - ParamStart)
            Params = Replace(Params, ") = ", ", ")
            Params = Trim(Params)
            Params = Left(Params, Params.Length - 1)
            Params &= ");"
            s &= Params
            AddAvailableLine(Left(lac, ParamStart - 1) & "." & NewAccessor & Params)
            Fixed = True
            Return s
        Else
            'no assignment
            AddAvailableLine(Left(lac, ParamStart - 1) & "." & GetAccessorMethodName() & Mid(lac, ParamStart))
            ' A read such as "obj.Item(1).Foo" becomes "obj.get_Item(1).Foo", keeping everything
            ' after the opening parenthesis.
            Dim s As String = LineBeforeColumn() & Left(lac, DotStart - 1) _
                                  & "." & GetAccessorMethodName() & "("
            s &= Right(lac, lac.Length - ParamStart)
            Fixed = True
            Return s
        End If
    End Function

    ''' <summary>
    ''' Takes the text after "accessor methods '", cuts it at its first "(" and strips through each
    ''' ".", e.g. "Ns.Cls.get_Item(int)'" gives "get_Item". Returns an empty string when the phrase
    ''' is absent.
    ''' </summary>
    Private Function GetAccessorMethodName() As String
        Dim s As String
        Dim Start As Integer
        s = ErrorText()
        Start = InStr(s, "accessor methods '")
        If Start = 0 Then
            'shouldn't happen
            Return ""
        End If
        s = Mid(s, Start + 18)
        Start = InStr(s, "(")
        If Start > 0 Then
            s = Left(s, Start - 1)
        End If
        Do
            Start = InStr(s, ".")
            If Start > 0 Then
                s = Right(s, s.Length - Start)
            Else
                Exit Do
            End If
        Loop
        Return s
    End Function

    Public Function NotSupportedMethodName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1545"
    End Function

End Class
