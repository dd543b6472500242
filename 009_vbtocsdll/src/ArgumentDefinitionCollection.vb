' Holds a declaration's arguments as ArgumentDefinition items, filled either from a range of a
' parsed logical line or from reflected ParameterInfo values. The CreateDefinition and
' AddDefinition overrides turn each parsed range into an ArgumentDefinition, and the other methods
' cast items back to that type. The queries serve call sites: whether a number of passed arguments
' fits, the C# default text for the arguments left out, unsigned types that break CLS compliance,
' and a trailing ParamArray.
Imports System.Reflection

Public NotInheritable Class ArgumentDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Public Sub New(ByVal parameters() As ParameterInfo)
        Me.New()

        For Each pi As ParameterInfo In parameters
            Me.Add(New ArgumentDefinition(pi))
        Next
    End Sub

    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
        Return New ArgumentDefinition(line, startIndex, endIndex)
    End Function

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.Add(New ArgumentDefinition(line, startIndex, endIndex))
    End Sub

    Public Function DefaultValueForArgumentNbr(ByVal nbr As Integer) As String
        Return DirectCast(Contents(nbr), ArgumentDefinition).DefaultValue()
    End Function

    ''' <summary>
    ''' True only when argCount does not exceed the list and every argument from index argCount on
    ''' is optional; with three arguments where only the last is optional, 2 gives True and 1 gives
    ''' False.
    ''' </summary>
    Public Function CompatibleWithCount(ByVal argCount As Integer) As Boolean
        If Me.ContentsCount < argCount Then Return False
        For i As Integer = argCount To Me.ContentsCount - 1
            If Not DirectCast(Contents(i), ArgumentDefinition).IsOptional Then Return False
        Next
        Return True
    End Function

    Public Function DefaultValuesFromArgumentNumber(ByVal argumentNumber As Integer) As String

        Dim d As String = ""
        For i As Integer = argumentNumber To Me.ContentsCount - 1
            Dim ad As ArgumentDefinition = DirectCast(Contents(i), ArgumentDefinition)
            ' Stops at the first required argument and keeps what was gathered so far; an optional
            ' argument whose Value is Nothing contributes null.
            If Not ad.IsOptional Then Return d
            If ad.Value Is Nothing Then
                d &= ", null"
            Else
                d &= ", " & ad.Value.ToTargetLanguage
            End If
        Next i

        If d = "" Then Return d
        ' Drops the leading separator, so ", 5, null" becomes "5, null".
        If d.Length > 2 Then d = Microsoft.VisualBasic.Right(d, d.Length - 2)

        Return d
    End Function

    Public Function IsClsCompliant() As Boolean

        For Each arg As ArgumentDefinition In Contents
            ' Any argument whose C# type is an unsigned integer type makes the list non-compliant.
            If Not arg.Type Is Nothing AndAlso IsUnsignedIntegerTypeName(DirectCast(arg.Type, IVBConverterObject).ToTargetLanguage) Then Return False
        Next

        Return True

    End Function

    Private Shared Function IsUnsignedIntegerTypeName(ByVal typeName As String) As Boolean
        ' Uppercases, drops a System. prefix and cuts at [ or ?, so "uint[]" and "System.UInt32?"
        ' both reach a listed name.
        Dim t As String = typeName.Trim.ToUpperInvariant
        If t.StartsWith("SYSTEM.") Then t = t.Substring(7)
        Dim cut As Integer = t.IndexOfAny(New Char() {"["c, "?"c})
        If cut >= 0 Then t = t.Substring(0, cut).TrimEnd
        Select Case t
            Case "USHORT", "UINT", "ULONG", "UINT16", "UINT32", "UINT64", "UINTPTR"
                Return True
        End Select
        Return False
    End Function

    Public Function HasParamArrayArgument() As Boolean
        If Me.ContentsCount = 0 Then Return False
        ' Only the last argument is checked for ParamArray.
        Dim ad As ArgumentDefinition = DirectCast(Me.Last, ArgumentDefinition)
        Return ad.IsParamArray
    End Function

End Class
