''' <summary>
''' Compiler error classes for a set of error numbers; each one reports its code through ErrorNumber
''' and passes both constructors straight to CompilerError. The CS3001, CS3002, CS3003, CS3008 and
''' CS3009 classes fix their line by putting a CLSCompliant(false) attribute in front of it. The
''' attribute target depends on the error: method for argument and return types, field for
''' variables, property for properties, and type for base types. Each of these fixes sets Fixed and
''' inserts the matching conversion note. The CS2008 and CS1548 classes have no FixLine override and
''' only return True from ShouldIgnore.
''' </summary>
Public NotInheritable Class CompilerErrorCS3001
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        ' The attribute is joined to the line with no separator. For example, "public void F(uint
        ' x)" becomes "[method:System.CLSCompliant(false)]public void F(uint x)".
        FixLine = "[method:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_argument_type)

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3001"
    End Function
End Class

Public Class CompilerErrorCS2008
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS2008"
    End Function
    ''' <summary>
    ''' This class supplies no FixLine; returning True here is its only behavior beyond the error
    ''' number.
    ''' </summary>
    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function
End Class

Public Class CompilerErrorCS1548
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS1548"
    End Function
    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function
End Class
Public NotInheritable Class CompilerErrorCS3002
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        ' Uses the same method target as CS3001; only the note type differs, naming the return
        ' type.
        FixLine = "[method:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_return_type)

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3002"
    End Function
End Class


Public NotInheritable Class CompilerErrorCS3003
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        ' The field target puts the attribute on the declared variable, so "public uint count;"
        ' becomes "[field:System.CLSCompliant(false)]public uint count;".
        FixLine = "[field:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_variable_type)

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3003"
    End Function
End Class


Public NotInheritable Class CompilerErrorCS3008
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        ' Uses the property target, and the note records a property type change.
        FixLine = "[property:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_property_type)

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3008"
    End Function
End Class
Public NotInheritable Class CompilerErrorCS3009
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        ' Uses the type target, and the note names the base type.
        FixLine = "[type:System.CLSCompliant(false)]" & LineText()
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_base_type)

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3009"
    End Function
End Class
