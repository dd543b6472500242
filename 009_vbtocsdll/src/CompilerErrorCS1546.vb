''' <summary>
''' Rewrites a property access rejected with CS1546 into a call of the accessor named in the error
''' text. With no argument list after the column, the identifier becomes an empty-argument call. A
''' bare member with arguments has its name replaced, and a dotted member gets the accessor call
''' added after it. If the line's last fix was a CS1546 for the same accessor, the base fix is used,
''' so the same rewrite is not applied again.
''' </summary>
Public NotInheritable Class CompilerErrorCS1546
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lac As String = LineAfterColumn()
        Dim ParamStart As Integer = InStr(lac, "[")
        If ParamStart = 0 Then
            ParamStart = InStr(lac, "(")
            ' No argument list: the identifier at the start of lac is replaced, e.g. "Count;" with
            ' accessor get_Count becomes "get_Count();".
            If ParamStart = 0 Then
                Dim s1 As String = LineBeforeColumn() _
                      & AccessorMethodName() _
                      & "()" _
                      & Mid(lac, IdentifierLength(lac) + 1)
                Fixed = True
                Return s1
            End If
        Else
            ' Brackets become parentheses; the scan starts just past the "[", so the first
            ' unmatched "]" closes it.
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
        Dim DotStart As Integer = -1
        Dim i2 As Integer
        For i2 = 0 To ParamStart - 1
            Dim c As Char = lac.Chars(i2)
            If c = "."c Then DotStart = i2 + 1
        Next
        ' Example: lac "Item(1)" with accessor get_Item gives "get_Item(1)".
        If DotStart = -1 Then
            'properties on object do not have dots
            Dim s1 As String = LineBeforeColumn() _
                  & AccessorMethodName() _
                  & Mid(lac, ParamStart)
            Fixed = True
            Return s1
        End If
        ' The variant with the member name between the last dot and the argument list replaced by
        ' the accessor is offered through AddAvailableLine.
        AddAvailableLine(LineBeforeColumn() _
              & Left(lac, DotStart - 1) _
              & "." _
              & AccessorMethodName() _
              & "(" _
              & Right(lac, lac.Length - ParamStart))
        ' If the last fix is not a CompilerErrorFix for a CS1546, the cast throws and the empty
        ' Catch lets the rewrite go ahead.
        Try
            Dim CESource As CompilerErrorCS1546
            CESource = CType(CType(TargetLine.Fixes.Last, CompilerErrorFix).CompilerError, CompilerErrorCS1546)
            If AccessorMethodName() = CESource.AccessorMethodName Then
                Fixed = False
                Return MyBase.FixLine()
            End If
        Catch
            'is not compiler error fix
        End Try
        Dim s As String
        s = LineBeforeColumn() _
                      & Left(lac, ParamStart - 1) _
                      & "." _
                      & AccessorMethodName() _
                      & "("
        s &= Right(lac, lac.Length - ParamStart)
        Fixed = True
        Return s
    End Function

    ''' <summary>
    ''' Uses error-text word 16, cut at its first "(" and stripped through each ".", e.g.
    ''' "Ns.Cls.get_Item(int)" gives "get_Item".
    ''' </summary>
    Private Function AccessorMethodName() As String
        Dim s As String = ErrorTextWord(16)
        Dim Start As Integer = InStr(s, "(")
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

    Public Overrides Function ErrorNumber() As String
        Return "CS1546"
    End Function

End Class
